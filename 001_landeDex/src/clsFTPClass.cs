/*
 * Implements an FTP client as a COM-creatable object: a TcpClient control connection carries
 * commands and replies, and each listing or file transfer opens a separate data connection,
 * passive or active. Every public operation goes through Run, which turns exceptions into the
 * member's failure value and an FTPError event. ReadReply raises FTPEvent or FTPError for each
 * reply and throws on 4xx and 5xx codes. Events reach COM clients through a connection point that
 * this object implements itself, with sinks kept by cookie and called in cookie order. connect
 * must succeed first, since Send refuses to write without a control connection.
 */
namespace landeDex
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.IO;
    using System.Net;
    using System.Net.NetworkInformation;
    using System.Net.Sockets;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Text;
    using System.Text.RegularExpressions;

    /// <summary>
    /// ComSourceInterfaces names __clsFTP as the event source interface; FindConnectionPoint below
    /// accepts only that interface's GUID.
    /// </summary>
    [Guid("E28D2080-FA36-41AC-8D8B-35AA9DC9DB8B"), ComSourceInterfaces("landeDex.__clsFTP\0\0"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FAppObject | TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FPreDeclId)]
    public class clsFTPClass : _clsFTP, clsFTP, __clsFTP_Event, IConnectionPointContainer, IConnectionPoint
    {
        /// <summary>
        /// Built with this object as its source and used only by the event accessors; Raise calls
        /// the sinks in m_Sinks instead.
        /// </summary>
        private readonly __clsFTP_EventProvider m_EventProvider;
        /// <summary>
        /// The advised __clsFTP sinks by cookie; cookies only grow, so this is the order advised.
        /// </summary>
        private readonly SortedDictionary<int, __clsFTP> m_Sinks = new SortedDictionary<int, __clsFTP>();
        /// <summary>
        /// The last cookie handed out by Advise. It is incremented before use, so the first cookie
        /// is 1 and a removed cookie is not handed out again.
        /// </summary>
        private int m_LastCookie;
        private readonly clsDirectoryListClass m_Directory = new clsDirectoryListClass();
        /// <summary>
        /// Null whenever no session is open: Close clears it, and Send checks it before writing.
        /// </summary>
        private TcpClient m_Control;
        private StreamReader m_Reader;
        /// <summary>
        /// Set only after the login replies succeed and cleared by Close; IsConnected reports it.
        /// </summary>
        private bool m_Connected;
        /// <summary>
        /// Set by CancelTransfer and cleared at the start of each Transfer; the copy loop checks it
        /// before each block.
        /// </summary>
        private bool m_Cancel;
        private bool m_UseLocalMachineTime;
        private int m_FTPPort = 21;
        /// <summary>
        /// Each transfer allocates one buffer of this many bytes.
        /// </summary>
        private int m_FTPTransmitBufferSize = 4096;
        private int m_FTPReceiveBufferSize = 4096;
        /// <summary>
        /// An empty string means connect dials HostName directly.
        /// </summary>
        private string m_ProxyServer = "";

        public clsFTPClass()
        {
            m_EventProvider = new __clsFTP_EventProvider(this);
        }

        [DispId(0x60070011)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual string RFCCommand([MarshalAs(UnmanagedType.BStr)] ref string Command)
        {
            // Copied to a local because a lambda cannot capture a ref parameter; the members below
            // copy their arguments for the same reason.
            string command = Command;
            return Run("", () => Send(command));
        }
        [DispId(0x60070015)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual object PingHost([Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string HostName, [Optional, DefaultParameterValue(100)] ref int Timeout)
        {
            // An empty or omitted host argument falls back to the HostName property.
            string host = string.IsNullOrEmpty(HostName) ? this.HostName : HostName;
            int timeout = Timeout;
            return Run<object>(false, () =>
            {
                PingReply reply = new Ping().Send(host, timeout);
                // RoundtripTime is a long count of milliseconds, boxed into the Variant. Any other
                // status, including a timeout, gives false, and a Ping exception gives false
                // through Run with FTPError raised.
                return reply.Status == IPStatus.Success ? (object) reply.RoundtripTime : false;
            });
        }
        [DispId(0x60070016)]
        public virtual bool IsConnected() => m_Connected;
        /// <summary>
        /// Only sets a flag. The copy loop in Transfer stops at its next check, and its DoEvents
        /// call is what lets this call arrive during a transfer.
        /// </summary>
        [DispId(0x60070017)]
        public virtual void CancelTransfer() => m_Cancel = true;
        [DispId(0x6803000f), SpecialName]
        public virtual void set_UseLocalMachineTime(ref bool value) => m_UseLocalMachineTime = value;
        [DispId(0x6803000f), SpecialName]
        public virtual bool get_UseLocalMachineTime() => m_UseLocalMachineTime;
        [DispId(0x6803000c), SpecialName]
        public virtual int get_FTPPort() => m_FTPPort;
        [DispId(0x6803000c), SpecialName]
        public virtual void set_FTPPort(ref int value) => m_FTPPort = value;
        [DispId(0x6803000b), SpecialName]
        public virtual int get_FTPTransmitBufferSize() => m_FTPTransmitBufferSize;
        [DispId(0x6803000b), SpecialName]
        public virtual void set_FTPTransmitBufferSize(ref int value) => m_FTPTransmitBufferSize = value;
        [DispId(0x6803000a), SpecialName]
        public virtual int get_FTPReceiveBufferSize() => m_FTPReceiveBufferSize;
        [DispId(0x6803000a), SpecialName]
        public virtual void set_FTPReceiveBufferSize(ref int value) => m_FTPReceiveBufferSize = value;
        [DispId(0x6007001a)]
        public virtual bool GetDirectoryListing([MarshalAs(UnmanagedType.BStr)] ref string sFilter)
        {
            // Windows wildcards: a name that has no dot still matches a filter ending in ".*".
            string pattern = "^" + Regex.Escape(sFilter).Replace(@"\*", ".*").Replace(@"\?", ".") + "$";
            // Only filters ending in ".*" are rewritten.
            if (sFilter.EndsWith(".*"))
            {
                // The last five characters here are always \..*$, which is the escaped dot, the
                // star's .* and the anchor. For "*.*", the pattern goes from ^.*\..*$ to
                // ^.*(\..*)?$, so a name such as README matches too.
                pattern = pattern.Substring(0, pattern.Length - 5) + @"(\..*)?$";
            }
            // IgnoreCase makes "*.TXT" match "a.txt".
            Regex filter = new Regex(pattern, RegexOptions.IgnoreCase);
            return Run(false, () =>
            {
                // Cleared first, so a failed listing leaves Directory without the previous
                // entries.
                m_Directory.m_Items.Clear();
                // The listing is requested in ASCII type because it is read as text lines.
                Send("TYPE A");
                string listing = null;
                // OpenData returns only after the data stream is read and the closing reply has
                // arrived, so listing is complete here.
                OpenData("LIST", data => listing = new StreamReader(data, Encoding.UTF8).ReadToEnd());
                // Unix "ls -l" lines: type and permissions, links, owner, group, size, month, day,
                // then a time in this year or a year, and the name to the end of the line.
                foreach (Match m in Regex.Matches(listing, @"^(\S)\S*\s+\S+\s+\S+\s+\S+\s+(\d+)\s+(\w{3})\s+(\d+)\s+(\d+:\d+|\d{4})\s(.*?)\r?$", RegexOptions.Multiline))
                {
                    // Group 6 is the name. Entries that fail the filter are skipped and never
                    // reach Directory.
                    if (!filter.IsMatch(m.Groups[6].Value))
                    {
                        continue;
                    }
                    // A time field such as 14:05 marks a recent entry whose year is left out; a
                    // four-digit field is the year and comes with no time.
                    bool thisYear = m.Groups[5].Value.Contains(":");
                    // Builds month, day and either the current UTC year with the listed time, or
                    // the listed year with midnight, then parses with the invariant culture so
                    // English month abbreviations parse whatever the machine's locale.
                    DateTime time = DateTime.ParseExact(m.Groups[3] + " " + m.Groups[4] + " " + (thisYear ? DateTime.UtcNow.Year + " " + m.Groups[5] : m.Groups[5] + " 0:00"), "MMM d yyyy H:mm", CultureInfo.InvariantCulture);
                    // A recent entry carries no year, so a result more than a day ahead of now
                    // must belong to the previous year; the one-day margin keeps entries from
                    // servers whose clock runs ahead of UTC in the current year.
                    if (thisYear && time > DateTime.UtcNow.AddDays(1))
                    {
                        time = time.AddYears(-1);
                    }
                    // Only a type character of d marks a directory, so links and other types count
                    // as files. With UseLocalMachineTime, the parsed time is treated as UTC and
                    // converted to local; otherwise it is stored as parsed, with an unspecified
                    // kind.
                    m_Directory.m_Items.Add(new clsDirectoryItemClass
                    {
                        FileName = m.Groups[6].Value,
                        Directory = m.Groups[1].Value == "d",
                        FileSize = decimal.Parse(m.Groups[2].Value),
                        LastWriteTime = m_UseLocalMachineTime ? DateTime.SpecifyKind(time, DateTimeKind.Utc).ToLocalTime() : time
                    });
                }
                return true;
            });
        }
        [DispId(0x6007001b)]
        public virtual bool Disconnect()
        {
            return Run(false, () =>
            {
                // Disconnecting without a session fails through Run, which raises FTPError with
                // the socket error code and returns false.
                if (!m_Connected)
                {
                    throw new SocketException((int) SocketError.NotConnected);
                }
                try
                {
                    Send("QUIT");
                }
                finally
                {
                    // Close runs even when QUIT fails or gets an error reply, so m_Connected ends
                    // false either way; Disconnected is raised only after a positive reply to
                    // QUIT.
                    Close();
                }
                Raise(sink => sink.Disconnected());
                return true;
            });
        }
        [DispId(0x6007001d)]
        [return: MarshalAs(UnmanagedType.Currency)]
        public virtual decimal GetRemoteFileSize([MarshalAs(UnmanagedType.BStr)] ref string sFile)
        {
            string file = sFile;
            // -1 is returned when TYPE or SIZE fails.
            return Run(-1m, () => RemoteSize(file));
        }
        [DispId(0x6007001f)]
        public virtual bool GetFileProgress([MarshalAs(UnmanagedType.BStr)] ref string sLocal, [MarshalAs(UnmanagedType.BStr)] ref string sRemote)
        {
            string local = sLocal, remote = sRemote;
            return Run(false, () =>
            {
                // The size is fetched first to give TransferProgress its total, so a failed SIZE
                // ends the download before the local file is created.
                decimal total = RemoteSize(remote);
                // File.Create truncates an existing local file; the using block closes it even
                // after a cancel.
                using (FileStream file = File.Create(local))
                {
                    return Transfer("RETR " + remote, file, false, total, m_FTPReceiveBufferSize);
                }
            });
        }
        [DispId(0x60070020)]
        public virtual bool PutFileProgress([MarshalAs(UnmanagedType.BStr)] ref string sRemote, [MarshalAs(UnmanagedType.BStr)] ref string sLocal)
        {
            string local = sLocal, remote = sRemote;
            return Run(false, () =>
            {
                using (FileStream file = File.OpenRead(local))
                {
                    // The local file's length is the total reported in TransferProgress.
                    return Transfer("STOR " + remote, file, true, file.Length, m_FTPTransmitBufferSize);
                }
            });
        }
        [DispId(0x68030008), SpecialName]
        public virtual void set_ProxyServer([MarshalAs(UnmanagedType.BStr)] ref string value) => m_ProxyServer = value;
        [DispId(0x68030008), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual string get_ProxyServer() => m_ProxyServer;
        [DispId(0x60070021)]
        public virtual bool connect()
        {
            return Run(false, () =>
            {
                // Any earlier session is closed first, so a second connect replaces the connection
                // instead of adding one.
                Close();
                bool proxy = !string.IsNullOrEmpty(m_ProxyServer);
                // With a proxy, the TCP connection goes to ProxyServer on FTPPort, and HostName
                // travels inside the USER command.
                m_Control = new TcpClient(proxy ? m_ProxyServer : HostName, m_FTPPort);
                m_Reader = new StreamReader(m_Control.GetStream(), Encoding.UTF8);
                try
                {
                    // The server's greeting must be read before the first command; a 4xx or 5xx
                    // greeting throws here.
                    ReadReply();
                    // A 331 reply asks for a password. Any other positive reply, such as 230,
                    // means the login is complete without PASS.
                    if (Send("USER " + (proxy ? UserName + "@" + HostName : UserName)).StartsWith("331"))
                    {
                        Send("PASS " + Password);
                    }
                }
                catch
                {
                    // On a failed login, the socket is closed and m_Control is set to null, so
                    // later commands fail in Send instead of writing to a half-open session.
                    Close();
                    throw;
                }
                m_Connected = true;
                Raise(sink => sink.Connected());
                return true;
            });
        }
        [DispId(0x60070022)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual string GetCurrDirectory()
        {
            // For a reply of 257 "/a""b", the greedy match takes everything between the first and
            // last quote, and undoubling the quotes gives /a"b. A reply without quotes gives an
            // empty string.
            return Run("", () => Regex.Match(Send("PWD"), "\"(.*)\"").Groups[1].Value.Replace("\"\"", "\""));
        }
        /// <summary>
        /// This and the three members below return true on a positive reply, and false after an
        /// error reply or failure, both of which raise FTPError.
        /// </summary>
        [DispId(0x60070023)]
        public virtual bool SetCurrDirectory([MarshalAs(UnmanagedType.BStr)] ref string sDir) => Command("CWD " + sDir);
        [DispId(0x60070024)]
        public virtual bool DeleteFile([MarshalAs(UnmanagedType.BStr)] ref string sRemote) => Command("DELE " + sRemote);
        [DispId(0x60070025)]
        public virtual bool CreateDirectory([MarshalAs(UnmanagedType.BStr)] ref string sDirectory) => Command("MKD " + sDirectory);
        [DispId(0x60070026)]
        public virtual bool RemoveDirectory([MarshalAs(UnmanagedType.BStr)] ref string sDirectory) => Command("RMD " + sDirectory);
        [DispId(0x60070027)]
        public virtual bool RenameFile([MarshalAs(UnmanagedType.BStr)] ref string sExisting, [MarshalAs(UnmanagedType.BStr)] ref string sNewName)
        {
            // RNTO is sent only when RNFR got a positive reply, because && short-circuits.
            return Command("RNFR " + sExisting) && Command("RNTO " + sNewName);
        }

        public virtual string HostName { get; set; } = "";
        public virtual string UserName { get; set; } = "";
        public virtual string Password { get; set; } = "";
        public virtual bool PassiveMode { get; set; }
        public virtual nb_TransferType TransferType { get; set; }
        public virtual clsDirectoryList Directory => m_Directory;

        public virtual event __clsFTP_TransferProgressEventHandler TransferProgress
        {
            add => m_EventProvider.add_TransferProgress(value);
            remove => m_EventProvider.remove_TransferProgress(value);
        }
        public virtual event __clsFTP_CancelledEventHandler Cancelled
        {
            add => m_EventProvider.add_Cancelled(value);
            remove => m_EventProvider.remove_Cancelled(value);
        }
        public virtual event __clsFTP_FTPErrorEventHandler FTPError
        {
            add => m_EventProvider.add_FTPError(value);
            remove => m_EventProvider.remove_FTPError(value);
        }
        public virtual event __clsFTP_ConnectedEventHandler Connected
        {
            add => m_EventProvider.add_Connected(value);
            remove => m_EventProvider.remove_Connected(value);
        }
        public virtual event __clsFTP_DisconnectedEventHandler Disconnected
        {
            add => m_EventProvider.add_Disconnected(value);
            remove => m_EventProvider.remove_Disconnected(value);
        }
        public virtual event __clsFTP_GetPutSuccessEventHandler GetPutSuccess
        {
            add => m_EventProvider.add_GetPutSuccess(value);
            remove => m_EventProvider.remove_GetPutSuccess(value);
        }
        public virtual event __clsFTP_FTPEventEventHandler FTPEvent
        {
            add => m_EventProvider.add_FTPEvent(value);
            remove => m_EventProvider.remove_FTPEvent(value);
        }

        /// <summary>
        /// Only __clsFTP has a connection point, and that point is this object, so Advise and
        /// Unadvise below manage m_Sinks.
        /// </summary>
        void IConnectionPointContainer.FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(__clsFTP).GUID)
            {
                throw new COMException("No connection point for this interface", unchecked((int) 0x80040200));
            }
            ppCP = this;
        }
        void IConnectionPointContainer.EnumConnectionPoints(out IEnumConnectionPoints ppEnum) => throw new NotImplementedException();
        void IConnectionPoint.GetConnectionInterface(out Guid pIID) => throw new NotImplementedException();
        void IConnectionPoint.GetConnectionPointContainer(out IConnectionPointContainer ppCPC) => throw new NotImplementedException();
        /// <summary>
        /// The sink is cast to __clsFTP when advised, so an object that does not implement it fails
        /// here.
        /// </summary>
        void IConnectionPoint.Advise(object pUnkSink, out int pdwCookie) => m_Sinks.Add(pdwCookie = ++m_LastCookie, (__clsFTP) pUnkSink);
        /// <summary>
        /// Removing a cookie that is not present does nothing.
        /// </summary>
        void IConnectionPoint.Unadvise(int dwCookie) => m_Sinks.Remove(dwCookie);
        void IConnectionPoint.EnumConnections(out IEnumConnections ppEnum) => throw new NotImplementedException();

        /// <summary>
        /// Calls one __clsFTP method on each advised sink, in the order advised; a handler may
        /// add or remove handlers meanwhile.
        /// </summary>
        private void Raise(Action<__clsFTP> call)
        {
            foreach (__clsFTP sink in new List<__clsFTP>(m_Sinks.Values))
            {
                call(sink);
            }
        }

        /// <summary>
        /// Runs one member's work. An error reply has raised FTPError already; any other failure
        /// raises FTPError with its number and message. Either way the member returns failed.
        /// </summary>
        private T Run<T>(T failed, Func<T> work)
        {
            try
            {
                return work();
            }
            catch (ErrorReplyException)
            {
                return failed;
            }
            catch (Exception ex)
            {
                // A socket error reports its socket error code; anything else reports its HRESULT.
                int number = ex is SocketException socketError ? socketError.ErrorCode : ex.HResult;
                string message = ex.Message;
                // The sinks receive number and message by ref, but any change they make is
                // discarded.
                Raise(sink => sink.FTPError(ref number, ref message));
                return failed;
            }
        }

        /// <summary>
        /// Marks an error reply already reported through FTPError, so Run returns the failure value
        /// without reporting it again.
        /// </summary>
        private sealed class ErrorReplyException : Exception
        {
        }

        /// <summary>
        /// Reads one reply, a line "nnn text" or the lines from "nnn-" up to "nnn text", and raises
        /// FTPEvent with its code and text, or FTPError for a 4xx or 5xx code, which then throws.
        /// Returns the whole reply, code included.
        /// </summary>
        private string ReadReply()
        {
            // ReadLine returns null when the server has closed the connection; that becomes a
            // socket error, which Run reports.
            string line = m_Reader.ReadLine() ?? throw new SocketException((int) SocketError.ConnectionReset);
            string reply = line;
            if (line.Length > 3 && line[3] == '-')
            {
                // For a reply that starts "211-", lines are read until one starts with "211 ". The
                // appended space also ends the reply on a bare "211" line.
                while (!(line + " ").StartsWith(reply.Substring(0, 3) + " "))
                {
                    line = m_Reader.ReadLine() ?? throw new SocketException((int) SocketError.ConnectionReset);
                    reply += "\r\n" + line;
                }
            }
            int code = int.Parse(reply.Substring(0, 3));
            // The text drops the code and its separator. For a multi-line reply, it keeps the
            // later lines with their codes.
            string text = reply.Length > 4 ? reply.Substring(4) : "";
            // Codes 1xx to 3xx count as positive, including replies that ask for more, such as
            // 331.
            if (code >= 400)
            {
                Raise(sink => sink.FTPError(ref code, ref text));
                throw new ErrorReplyException();
            }
            Raise(sink => sink.FTPEvent(ref code, ref text));
            return reply;
        }

        private string Send(string command)
        {
            if (m_Control == null)
            {
                throw new SocketException((int) SocketError.NotConnected);
            }
            // Each command is sent as UTF-8 ending in CRLF, and its reply is read at once, so
            // every command waits for its own reply.
            byte[] line = Encoding.UTF8.GetBytes(command + "\r\n");
            m_Control.GetStream().Write(line, 0, line.Length);
            return ReadReply();
        }

        /// <summary>
        /// Sends one command whose positive reply is all the caller needs.
        /// </summary>
        private bool Command(string command)
        {
            return Run(false, () =>
            {
                Send(command);
                return true;
            });
        }

        private void Close()
        {
            m_Connected = false;
            // m_Reader stays on the closed stream until connect replaces it.
            m_Control?.Close();
            m_Control = null;
        }

        private decimal RemoteSize(string file)
        {
            Send("TYPE I");
            // Substring(4) drops the code and space, so "213 1024" gives 1024.
            return decimal.Parse(Send("SIZE " + file).Substring(4));
        }

        /// <summary>
        /// Opens a data connection, by PASV or else by PORT with a listener on the control
        /// connection's local address, sends command, hands the connected stream to work, closes
        /// it and reads the closing reply.
        /// </summary>
        private void OpenData(string command, Action<NetworkStream> work)
        {
            TcpListener listener = null;
            TcpClient data = null;
            try
            {
                if (PassiveMode)
                {
                    // The six numbers are the four address bytes and the port as two bytes; for
                    // example, 19,33 gives port 19*256+33 = 4897.
                    GroupCollection g = Regex.Match(Send("PASV"), @"(\d+),(\d+),(\d+),(\d+),(\d+),(\d+)").Groups;
                    data = new TcpClient(g[1] + "." + g[2] + "." + g[3] + "." + g[4], int.Parse(g[5].Value) * 256 + int.Parse(g[6].Value));
                }
                else
                {
                    // The listener binds the control connection's local address on a free port.
                    // PORT sends that port as its high and low bytes, so 4897 goes out as 19,33.
                    IPAddress local = ((IPEndPoint) m_Control.Client.LocalEndPoint).Address;
                    listener = new TcpListener(local, 0);
                    listener.Start();
                    int port = ((IPEndPoint) listener.LocalEndpoint).Port;
                    Send("PORT " + local.ToString().Replace('.', ',') + "," + (port >> 8) + "," + (port & 255));
                }
                // The transfer command goes out only after the data channel is prepared. In active
                // mode the server connects back after this command, so the accept must follow it.
                Send(command);
                if (listener != null)
                {
                    data = listener.AcceptTcpClient();
                }
                work(data.GetStream());
            }
            finally
            {
                // Closing the data connection ends the transfer for the server, which then sends
                // the closing reply read below. The data connection and listener are closed even
                // when work fails.
                data?.Close();
                listener?.Stop();
            }
            // Reached only when work completed without an exception; an error reply here throws
            // ErrorReplyException.
            ReadReply();
        }

        /// <summary>
        /// Copies file to or from the data connection in blocks, raising TransferProgress and
        /// letting the caller's window handle its messages after each block. CancelTransfer stops
        /// it after the current block.
        /// </summary>
        private bool Transfer(string command, FileStream file, bool upload, decimal total, int blockSize)
        {
            // The flag is reset so that a cancel left over from an earlier transfer is ignored.
            m_Cancel = false;
            // Any TransferType other than nb_ASCII, including nb_Unknown, transfers in binary.
            Send(TransferType == nb_TransferType.nb_ASCII ? "TYPE A" : "TYPE I");
            try
            {
                OpenData(command, data =>
                {
                    Stream from = upload ? (Stream) file : data, to = upload ? (Stream) data : file;
                    // One buffer of blockSize bytes serves the whole transfer.
                    byte[] block = new byte[blockSize];
                    decimal done = 0;
                    int n;
                    // m_Cancel is checked before each read, so at most the current block is
                    // written after CancelTransfer.
                    while (!m_Cancel && (n = from.Read(block, 0, block.Length)) > 0)
                    {
                        to.Write(block, 0, n);
                        // done counts the bytes moved so far. For a 10000-byte file with 4096-byte
                        // blocks, progress reports 4096, 8192 and 10000 against total.
                        done += n;
                        Raise(sink => sink.TransferProgress(ref done, ref total));
                        // DoEvents lets the calling thread process its messages, which is how a
                        // CancelTransfer call can run during the loop.
                        System.Windows.Forms.Application.DoEvents();
                    }
                });
            }
            catch (ErrorReplyException) when (m_Cancel)
            {
                // The server's reply to the closed data connection has raised FTPError already.
            }
            // Exactly one of Cancelled and GetPutSuccess is raised. A cancelled transfer returns
            // false without going through Run's error path.
            if (m_Cancel)
            {
                Raise(sink => sink.Cancelled());
                return false;
            }
            Raise(sink => sink.GetPutSuccess());
            return true;
        }
    }
}
