/*
 * Checks the FTP component end to end against the pyftpdlib server of the FtpServer fixture, which
 * xUnit creates once for the class while making a new ComponentTests, and so a new error list, for
 * each test. Most tests write files straight into the server's root through Remote, connect
 * through the fixture, call one member and compare its result, the events it raises or the files
 * it leaves. FTPError calls collect in m_Errors as "number text", so tests can check the server's
 * reply code.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using Xunit;

namespace landeDex.Tests
{
    public class ComponentTests : IClassFixture<FtpServer>
    {
        private readonly FtpServer m_Server;
        /// <summary>
        /// Each entry starts with the reply number and a space, such as "550 ...", which the
        /// StartsWith checks rely on.
        /// </summary>
        private readonly List<string> m_Errors = new List<string>();

        public ComponentTests(FtpServer server)
        {
            m_Server = server;
        }

        private clsFTP Connect(bool passive = true)
        {
            clsFTP ftp = m_Server.Connect(passive);
            ftp.FTPError += (ref int number, ref string text) => m_Errors.Add(number + " " + text);
            return ftp;
        }

        /// <summary>
        /// Maps a name to its path in the server's root, so a test can prepare or inspect what the
        /// server sees; with text given, the file is written first, replacing any older one.
        /// </summary>
        private string Remote(string name, string text = null)
        {
            string path = Path.Combine(m_Server.Root, name);
            if (text != null)
            {
                File.WriteAllText(path, text);
            }
            return path;
        }

        /// <summary>
        /// The collection is indexed from 1, so a Count of 3 gives Item(1), Item(2), Item(3); Item
        /// takes its key by ref as object, so each int is boxed into a local first.
        /// </summary>
        private static List<clsDirectoryItem> List(clsFTP ftp, string filter)
        {
            Assert.True(ftp.GetDirectoryListing(ref filter));
            return Enumerable.Range(1, ftp.Directory.Count()).Select(i => { object index = i; return ftp.Directory.Item(ref index); }).ToList();
        }

        [Fact]
        public void HandlersAreCalledOncePerAddUntilRemoved()
        {
            clsFTP ftp = m_Server.Connect();
            int calls = 0;
            __clsFTP_FTPEventEventHandler handler = (ref int number, ref string text) => calls++;
            ftp.FTPEvent += handler;
            // The same delegate added twice runs twice for one NOOP; each removal takes away one
            // copy, and adding it again brings back a single call.
            ftp.FTPEvent += handler;
            string command = "NOOP";
            ftp.RFCCommand(ref command);
            Assert.Equal(2, calls);
            ftp.FTPEvent -= handler;
            ftp.FTPEvent -= handler;
            ftp.RFCCommand(ref command);
            Assert.Equal(2, calls);
            ftp.FTPEvent += handler;
            ftp.RFCCommand(ref command);
            Assert.Equal(3, calls);
        }

        [Fact]
        public void SetCurrDirectoryChangesWhatGetCurrDirectoryReports()
        {
            Directory.CreateDirectory(Remote("cwd dir"));
            clsFTP ftp = Connect();
            string dir = "cwd dir", missing = "no such dir";
            Assert.True(ftp.SetCurrDirectory(ref dir));
            // Expects the path from the server's root, with a leading slash.
            Assert.Equal("/cwd dir", ftp.GetCurrDirectory());
            Assert.False(ftp.SetCurrDirectory(ref missing));
            // The failed change must raise exactly one FTPError, carrying the 550 reply.
            Assert.StartsWith("550 ", m_Errors.Single());
        }

        [Fact]
        public void GetRemoteFileSizeGivesBytesOrMinusOne()
        {
            Remote("size.txt", "12345");
            clsFTP ftp = Connect();
            string name = "size.txt", missing = "missing.txt";
            // Five characters written as text give 5 bytes; a missing file gives -1 rather than an
            // error.
            Assert.Equal(5m, ftp.GetRemoteFileSize(ref name));
            Assert.Equal(-1m, ftp.GetRemoteFileSize(ref missing));
        }

        [Fact]
        public void RFCCommandReturnsTheWholeMultiLineReply()
        {
            clsFTP ftp = Connect();
            string command = "HELP";
            // A multi-line reply opens with the code and a hyphen and closes with the code and a
            // space; all lines must come back joined by CRLF, so splitting gives more than two.
            string[] lines = ftp.RFCCommand(ref command).Split(new[] { "\r\n" }, StringSplitOptions.None);
            Assert.StartsWith("214-", lines.First());
            Assert.StartsWith("214 ", lines.Last());
            Assert.True(lines.Length > 2);
        }

        [Fact]
        public void PingHostGivesTheRoundTripOrFalse()
        {
            // Not connected; an empty host argument must still give a long round trip with only
            // HostName set, while an unresolvable host gives false.
            clsFTP ftp = new clsFTP { HostName = "localhost" };
            string empty = "", unknown = "no-such-host.invalid";
            int timeout = 1000;
            Assert.IsType<long>(ftp.PingHost(ref empty, ref timeout));
            Assert.Equal(false, ftp.PingHost(ref unknown, ref timeout));
        }

        [Fact]
        public void ProxyServerLogsInAsUserAtHost()
        {
            using (FtpServer proxy = new FtpServer(FtpServer.User + "@origin.invalid"))
            {
                clsFTP ftp = new clsFTP { HostName = "origin.invalid", UserName = FtpServer.User, Password = FtpServer.Password };
                string proxyServer = "127.0.0.1";
                int port = proxy.Port;
                ftp.set_ProxyServer(ref proxyServer);
                ftp.set_FTPPort(ref port);
                Assert.True(ftp.connect());
                Assert.True(ftp.IsConnected());
            }
        }

        [Fact]
        public void UseLocalMachineTimeTurnsListedUtcIntoLocalTime()
        {
            // Midnight UTC under Asia/Kolkata, UTC+5:30, must list as 05:30; ClearCachedData makes
            // TimeZoneInfo.Local read the changed TZ, and the finally block restores the old zone
            // for other tests.
            DateTime utc = new DateTime(2020, 3, 4, 0, 0, 0, DateTimeKind.Utc);
            File.SetLastWriteTimeUtc(Remote("zone.txt", "z"), utc);
            string zone = Environment.GetEnvironmentVariable("TZ");
            Environment.SetEnvironmentVariable("TZ", "Asia/Kolkata");
            TimeZoneInfo.ClearCachedData();
            try
            {
                clsFTP ftp = Connect();
                bool local = true;
                ftp.set_UseLocalMachineTime(ref local);
                Assert.Equal(new DateTime(2020, 3, 4, 5, 30, 0), List(ftp, "zone.txt").Single().LastWriteTime);
            }
            finally
            {
                Environment.SetEnvironmentVariable("TZ", zone);
                TimeZoneInfo.ClearCachedData();
            }
        }

        [Fact]
        public void AsciiTypeSendsLineEndsAsCrLfAndBinaryAsTheyAre()
        {
            Remote("lines.txt", "a\nb\n");
            // A new connection per type; the LF-only file must come back with CRLF under ASCII and
            // unchanged under binary.
            foreach (nb_TransferType type in new[] { nb_TransferType.nb_ASCII, nb_TransferType.nb_Binary })
            {
                clsFTP ftp = Connect();
                ftp.TransferType = type;
                string local = Path.GetTempFileName(), remote = "lines.txt";
                Assert.True(ftp.GetFileProgress(ref local, ref remote));
                Assert.Equal(type == nb_TransferType.nb_ASCII ? "a\r\nb\r\n" : "a\nb\n", File.ReadAllText(local));
            }
        }

        [Fact]
        public void ListingParsesFoldersFilesWithATimeAndFilesWithAYear()
        {
            Directory.CreateDirectory(Remote("list dir"));
            // A 2019 file is listed with a year instead of a time, so only its date is expected;
            // the new file's time is checked within a minute of now.
            File.SetLastWriteTimeUtc(Remote("old file.txt", "old"), new DateTime(2019, 7, 8, 0, 0, 0, DateTimeKind.Utc));
            DateTime now = DateTime.UtcNow;
            Remote("new.txt", "newer");
            List<clsDirectoryItem> items = List(Connect(), "*");
            clsDirectoryItem dir = items.Single(i => i.FileName == "list dir"), old = items.Single(i => i.FileName == "old file.txt"), recent = items.Single(i => i.FileName == "new.txt");
            Assert.True(dir.Directory);
            Assert.False(old.Directory);
            Assert.Equal(3m, old.FileSize);
            Assert.Equal(new DateTime(2019, 7, 8), old.LastWriteTime);
            Assert.Equal(5m, recent.FileSize);
            Assert.InRange(recent.LastWriteTime, now.AddMinutes(-1), now.AddMinutes(1));
        }

        [Fact]
        public void FiltersFollowWindowsWildcards()
        {
            Directory.CreateDirectory(Remote("wild"));
            Remote("wild/NODOT", "x");
            Remote("wild/keep.txt", "x");
            Remote("wild/keep.TXT2", "x");
            clsFTP ftp = Connect();
            string dir = "wild";
            ftp.SetCurrDirectory(ref dir);
            // *.* must also match a name without a dot, *.txt must not match the extension TXT2,
            // and k??p.txt? must match keep.TXT2 regardless of case while its final ? keeps
            // keep.txt out.
            Assert.Contains(List(ftp, "*.*"), i => i.FileName == "NODOT");
            Assert.Equal(new[] { "keep.txt" }, List(ftp, "*.txt").Select(i => i.FileName).ToArray());
            Assert.Equal(new[] { "keep.TXT2" }, List(ftp, "k??p.txt?").Select(i => i.FileName).ToArray());
        }

        [Fact]
        public void ItemFindsAnEntryByPositionOrByName()
        {
            Remote("item.txt", "x");
            clsFTP ftp = Connect();
            List(ftp, "item.txt");
            object first = 1, name = "item.txt", missing = "other.txt";
            // Position and name must give the very same object; an unknown name gives null.
            Assert.Same(ftp.Directory.Item(ref first), ftp.Directory.Item(ref name));
            Assert.Null(ftp.Directory.Item(ref missing));
        }

        [Theory]
        [InlineData(true)]
        [InlineData(false)]
        public void TransfersAreByteExact(bool passive)
        {
            byte[] data = new byte[10000];
            new Random(1).NextBytes(data);
            // The fixed seed gives both cases the same 10000 bytes, and the mode in the remote
            // name (exactTrue, exactFalse) keeps their files apart; the put takes remote first,
            // the get local first.
            string local = Path.GetTempFileName(), back = Path.GetTempFileName(), remote = "exact" + passive;
            File.WriteAllBytes(local, data);
            clsFTP ftp = Connect(passive);
            ftp.TransferType = nb_TransferType.nb_Binary;
            int successes = 0;
            ftp.GetPutSuccess += () => successes++;
            Assert.True(ftp.PutFileProgress(ref remote, ref local));
            Assert.Equal(data, File.ReadAllBytes(Remote(remote)));
            Assert.True(ftp.GetFileProgress(ref back, ref remote));
            Assert.Equal(data, File.ReadAllBytes(back));
            Assert.Equal(2, successes);
        }

        [Fact]
        public void ProgressComesPerBlockAndEndsAtTheTotal()
        {
            Remote("progress.bin", new string('p', 10000));
            clsFTP ftp = Connect();
            List<decimal> done = new List<decimal>();
            ftp.TransferProgress += (ref decimal current, ref decimal total) =>
            {
                Assert.Equal(10000m, total);
                done.Add(current);
            };
            // With 4000-byte blocks the 10000 bytes arrive as 4000, 8000 and 10000, so at least
            // three events, the last equal to the total.
            int block = 4000;
            ftp.set_FTPReceiveBufferSize(ref block);
            string local = Path.GetTempFileName(), remote = "progress.bin";
            Assert.True(ftp.GetFileProgress(ref local, ref remote));
            Assert.True(done.Count >= 3);
            Assert.Equal(10000m, done.Last());
        }

        [Fact]
        public void CancelTransferStopsAfterTheCurrentBlock()
        {
            Remote("cancel.bin", new string('c', 1000000));
            clsFTP ftp = Connect();
            int blocks = 0, cancelled = 0, successes = 0;
            ftp.TransferProgress += (ref decimal current, ref decimal total) =>
            {
                blocks++;
                ftp.CancelTransfer();
            };
            ftp.Cancelled += () => cancelled++;
            ftp.GetPutSuccess += () => successes++;
            string local = Path.GetTempFileName(), remote = "cancel.bin";
            // Cancelling inside the first progress event must stop before a second block, raise
            // Cancelled once and no success, and leave the connection usable for a NOOP.
            Assert.False(ftp.GetFileProgress(ref local, ref remote));
            Assert.Equal(1, blocks);
            Assert.Equal(1, cancelled);
            Assert.Equal(0, successes);
            Assert.True(ftp.IsConnected());
            string command = "NOOP";
            Assert.StartsWith("200", ftp.RFCCommand(ref command));
        }

        [Fact]
        public void FailuresRaiseFTPErrorAndReturnFalse()
        {
            // Wrong password: connect fails with 530, and Disconnect while not connected returns
            // false and raises the second error.
            clsFTP ftp = new clsFTP { HostName = "127.0.0.1", UserName = FtpServer.User, Password = "wrong" };
            ftp.FTPError += (ref int number, ref string text) => m_Errors.Add(number + " " + text);
            int port = m_Server.Port;
            ftp.set_FTPPort(ref port);
            Assert.False(ftp.connect());
            Assert.False(ftp.IsConnected());
            Assert.StartsWith("530 ", m_Errors.Last());
            Assert.False(ftp.Disconnect());
            Assert.Equal(2, m_Errors.Count);

            // Connect adds another handler to the same list, so the missing file's 550 is its last
            // entry.
            ftp = Connect();
            string local = Path.GetTempFileName(), remote = "missing.bin";
            Assert.False(ftp.GetFileProgress(ref local, ref remote));
            Assert.StartsWith("550 ", m_Errors.Last());
            Assert.True(ftp.Disconnect());
            Assert.False(ftp.IsConnected());
        }
    }
}
