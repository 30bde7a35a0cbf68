using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace landeDex.Tests
{
    /// <summary>
    /// A pyftpdlib server on a free port of 127.0.0.1, serving a new temporary folder with write
    /// access; it is ended by its process id when the tests are done.
    /// </summary>
    public sealed class FtpServer : IDisposable
    {
        public const string User = "tester", Password = "secret";
        public readonly string Root = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        public readonly int Port;
        /// <summary>
        /// Held for the life of the fixture, so that its reader keeps draining the server's log.
        /// </summary>
        private readonly Process m_Process;

        public FtpServer() : this(User)
        {
        }

        internal FtpServer(string user)
        {
            Directory.CreateDirectory(Root);
            TcpListener free = new TcpListener(IPAddress.Loopback, 0);
            free.Start();
            Port = ((IPEndPoint) free.LocalEndpoint).Port;
            free.Stop();
            m_Process = Process.Start(new ProcessStartInfo("/usr/bin/python3",
                $"-m pyftpdlib -i 127.0.0.1 -p {Port} -w -d {Root} -u {user} -P {Password}")
                { UseShellExecute = false, RedirectStandardError = true });
            m_Process.BeginErrorReadLine();
            for (int tries = 0; ; tries++)
            {
                try
                {
                    new TcpClient("127.0.0.1", Port).Close();
                    return;
                }
                catch (SocketException) when (tries < 100)
                {
                    Thread.Sleep(100);
                }
            }
        }

        /// <summary>
        /// A component with the server's address and login, connected.
        /// </summary>
        public clsFTP Connect(bool passive = true)
        {
            clsFTP ftp = new clsFTP { HostName = "127.0.0.1", UserName = User, Password = Password, PassiveMode = passive };
            int port = Port;
            ftp.set_FTPPort(ref port);
            if (!ftp.connect())
            {
                throw new InvalidOperationException("connect failed");
            }
            return ftp;
        }

        public void Dispose()
        {
            Process.GetProcessById(m_Process.Id).Kill();
            Directory.Delete(Root, true);
        }
    }
}
