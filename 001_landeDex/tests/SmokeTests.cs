using System.IO;
using Xunit;

namespace landeDex.Tests
{
    public class SmokeTests : IClassFixture<FtpServer>
    {
        private readonly FtpServer m_Server;
        public SmokeTests(FtpServer server) { m_Server = server; }

        [Fact]
        public void Smoke()
        {
            File.WriteAllText(Path.Combine(m_Server.Root, "a.txt"), "hello");
            clsFTP ftp = m_Server.Connect();
            var log = new System.Collections.Generic.List<string>();
            ftp.FTPEvent += (ref int n, ref string d) => log.Add(n + " " + d);
            ftp.FTPError += (ref int n, ref string d) => log.Add("ERR " + n + " " + d);
            string f = "*.*";
            Assert.True(ftp.GetDirectoryListing(ref f));
            Assert.Equal(1, ftp.Directory.Count());
            object i = 1;
            Assert.Equal("a.txt", ftp.Directory.Item(ref i).FileName);
            string l = Path.Combine(m_Server.Root, "b.txt"), r = "a.txt";
            Assert.True(ftp.GetFileProgress(ref l, ref r));
            Assert.Equal("hello", File.ReadAllText(l));
            System.Console.WriteLine(string.Join("\n", log));
            Assert.True(ftp.Disconnect());
        }
    }
}
