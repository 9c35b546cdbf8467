// STAND-IN, not the vendor's code: a small FTP server (TcpListener) in place of the SolriVel FTP
// server ActiveX control, which cannot be had here. It raises the _IFtpServerEvents events one at a
// time (on the host control's thread when it has one), before each command (Request.Completed False)
// and, with EndEvent set, again after a transfer or login (Completed True). A handler's
// Status/StatusText become the reply, Cancel() refuses the command, RETR/STOR use the file named in
// Response.Data.FileName and LIST/NLST send the text written to Response.Data.
// Port: 21, or the value of the environment variable SOLRIVEL_FTP_PORT. Passive (PASV, EPSV) and
// active (PORT) data connections.
namespace SolriVel
{
    using System;
    using System.ComponentModel;
    using System.IO;
    using System.Net;
    using System.Net.Sockets;
    using System.Text;
    using System.Threading;

    public class FtpServerClass
    {
        public string LogDirectory { get; set; } = "";
        public string SystemName { get; set; } = "";
        public string WelcomeMessage { get; set; } = "FTP server ready.";
        public string QuitMessage { get; set; } = "Goodbye.";
        /// <summary>Minutes without a command before a session is closed; 0 keeps it open.</summary>
        public int MaxIdleTime { get; set; }
        /// <summary>Raise Login, List, NameList, Retrieve, Store and Append again once the command is done.</summary>
        public bool EndEvent { get; set; }
        /// <summary>Answer PASV/EPSV with the address the client reached the control connection on.</summary>
        public bool UseControlAddressForPassive { get; set; }
        public Sessions Sessions => sessions;
        public _IFtpServerEvents Sink { get; set; }
        public ISynchronizeInvoke Synchronizer { get; set; }

        internal readonly SessionList sessions = new SessionList();
        internal string Root = "";
        readonly object gate = new object();
        TcpListener listener;
        int lastId;

        public void Start(string Root)
        {
            this.Root = Root;
            string port = Environment.GetEnvironmentVariable("SOLRIVEL_FTP_PORT");
            listener = new TcpListener(IPAddress.Any, string.IsNullOrEmpty(port) ? 21 : int.Parse(port));
            listener.Start();
            TcpListener l = listener;
            new Thread(() =>
            {
                try
                {
                    while (true)
                    {
                        Session s = new Session(this, l.AcceptTcpClient(), Interlocked.Increment(ref lastId));
                        new Thread(s.Run) { IsBackground = true }.Start();
                    }
                }
                catch (Exception) { }
            }) { IsBackground = true }.Start();
        }

        public void Stop()
        {
            listener?.Stop();
            listener = null;
            sessions.Clear();
        }

        internal void Raise(Action<_IFtpServerEvents> raise)
        {
            _IFtpServerEvents sink = Sink;
            if (sink == null) return;
            Action run = () => { lock (gate) raise(sink); };
            ISynchronizeInvoke sync = Synchronizer;
            if (sync != null && sync.InvokeRequired) sync.Invoke(run, null); else run();
        }

        internal void Log(Session s, string line)
        {
            if (string.IsNullOrEmpty(LogDirectory)) return;
            try { File.AppendAllText(Path.Combine(LogDirectory, "FtpServer.log"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + s.RemoteAddress + " " + line + "\r\n"); }
            catch (Exception) { }
        }
    }

    public class Session
    {
        readonly FtpServerClass server;
        readonly TcpClient control;
        readonly StreamReader reader;
        readonly StreamWriter writer;
        TcpListener passive;
        IPEndPoint active;
        string renameFrom;
        bool loggedIn;
        DateTime lastCommand = DateTime.Now;

        internal Session(FtpServerClass server, TcpClient control, int id)
        {
            this.server = server;
            this.control = control;
            Id = id;
            RemoteAddress = ((IPEndPoint)control.Client.RemoteEndPoint).Address.ToString();
            NetworkStream ns = control.GetStream();
            reader = new StreamReader(ns, new UTF8Encoding(false));
            writer = new StreamWriter(ns, new UTF8Encoding(false)) { NewLine = "\r\n", AutoFlush = true };
            if (server.MaxIdleTime > 0) control.ReceiveTimeout = server.MaxIdleTime * 60000;
        }

        public int Id { get; }
        public string RemoteAddress { get; }
        public User User { get; set; } = new User();
        /// <summary>Seconds since the last command.</summary>
        public int IdleTime => (int)(DateTime.Now - lastCommand).TotalSeconds;

        internal void Close()
        {
            try { control.Close(); } catch (Exception) { }
        }

        void Reply(int code, string text) => writer.WriteLine(code + " " + text);

        /// <summary>The handler's final reply when it set one (2xx and up), else the given one.</summary>
        void Reply(ServerResponse r, int code, string text)
        {
            if (r.Status >= 200) Reply(r.Status, r.StatusText ?? text); else Reply(code, text);
        }

        internal void Run()
        {
            server.sessions.Add(this);
            try
            {
                server.Raise(s => s.SessionInit(this));
                Reply(220, (server.SystemName + " " + server.WelcomeMessage).Trim());
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    lastCommand = DateTime.Now;
                    int sp = line.IndexOf(' ');
                    string cmd = (sp < 0 ? line : line.Substring(0, sp)).ToUpperInvariant();
                    string arg = sp < 0 ? "" : line.Substring(sp + 1);
                    server.Log(this, cmd == "PASS" ? "PASS ***" : line);
                    try
                    {
                        if (!Execute(cmd, arg)) break;
                    }
                    catch (Exception ex) when (!(ex is IOException))
                    {
                        Reply(451, ex.Message);
                        RaiseError(ErrorConstants.CommandError, ex.Message);
                    }
                }
            }
            catch (Exception ex)
            {
                try { Reply(421, "Closing connection."); } catch (Exception) { }
                RaiseError(ErrorConstants.NetworkError, ex.Message);
            }
            finally
            {
                Close();
                passive?.Stop();
                server.sessions.Remove(this);
                try { server.Raise(s => s.SessionEnd(this)); } catch (Exception) { }
            }
        }

        void RaiseError(ErrorConstants number, string description)
        {
            try { server.Raise(s => s.Error(this, number, description)); } catch (Exception) { }
        }

        bool Execute(string cmd, string arg)
        {
            Request q = new Request(this, arg);
            ServerResponse r = new ServerResponse();
            switch (cmd)
            {
                case "USER":
                    User = new User { Name = arg };
                    loggedIn = false;
                    Reply(331, "Password required for " + arg + ".");
                    return true;
                case "PASS":
                    if (User == null) User = new User();
                    User.Password = arg;
                    q = new Request(this);
                    server.Raise(s => s.Login(q, r));
                    if (r.Cancelled || User == null) { Reply(530, "Login incorrect."); return true; }
                    loggedIn = true;
                    if (server.EndEvent) { q.Completed = true; server.Raise(s => s.Login(q, r)); }
                    Reply(r, 230, "User logged in.");
                    return true;
                case "QUIT":
                    server.Raise(s => s.Logout(q, r));
                    Reply(221, server.QuitMessage);
                    return false;
                case "NOOP": Reply(200, "NOOP command successful."); return true;
                case "SYST": Reply(215, "UNIX Type: L8"); return true;
            }
            if (!loggedIn) { Reply(530, "Please login with USER and PASS."); return true; }
            switch (cmd)
            {
                case "TYPE": Reply(200, "Type set to " + arg + "."); break;
                case "MODE": Reply(200, "Mode set to " + arg + "."); break;
                case "PWD": case "XPWD": Reply(257, "\"" + VirtualPath("") + "\" is current directory."); break;
                case "CWD": case "XCWD":
                    server.Raise(s => s.ChangeWorkingDirectory(q, r));
                    ChangeDirectory(q, r, arg);
                    break;
                case "CDUP": case "XCUP":
                    q = new Request(this);
                    server.Raise(s => s.ChangeDirectoryUp(q, r));
                    ChangeDirectory(q, r, "..");
                    break;
                case "PASV": case "EPSV":
                    passive?.Stop();
                    IPAddress ip = ((IPEndPoint)control.Client.LocalEndPoint).Address;
                    if (!server.UseControlAddressForPassive) ip = Array.Find(Dns.GetHostAddresses(Dns.GetHostName()), a => a.AddressFamily == AddressFamily.InterNetwork) ?? ip;
                    passive = new TcpListener(IPAddress.Any, 0);
                    passive.Start();
                    active = null;
                    int port = ((IPEndPoint)passive.LocalEndpoint).Port;
                    if (cmd == "EPSV") Reply(229, "Entering Extended Passive Mode (|||" + port + "|)");
                    else Reply(227, "Entering Passive Mode (" + ip.ToString().Replace('.', ',') + "," + (port >> 8) + "," + (port & 255) + ")");
                    break;
                case "PORT":
                    string[] p = arg.Split(',');
                    active = new IPEndPoint(IPAddress.Parse(string.Join(".", p, 0, 4)), int.Parse(p[4]) * 256 + int.Parse(p[5]));
                    passive?.Stop();
                    passive = null;
                    Reply(200, "PORT command successful.");
                    break;
                case "LIST": case "NLST":
                    if (arg.StartsWith("-")) q = new Request(this, arg.IndexOf(' ') < 0 ? "" : arg.Substring(arg.IndexOf(' ') + 1));
                    Transfer(q, r, cmd == "LIST" ? (Action<Request, Response>)((a, b) => server.Raise(s => s.List(a, b))) : (a, b) => server.Raise(s => s.NameList(a, b)), null, true);
                    break;
                case "RETR": Transfer(q, r, (a, b) => server.Raise(s => s.Retrieve(a, b)), null, false); break;
                case "STOR": case "STOU": Transfer(q, r, (a, b) => server.Raise(s => s.Store(a, b, cmd == "STOU")), FileMode.Create, false); break;
                case "APPE": Transfer(q, r, (a, b) => server.Raise(s => s.Append(a, b)), FileMode.Append, false); break;
                case "DELE": FileCommand(q, r, s => s.Delete(q, r), () => File.Delete(LocalPath(arg))); break;
                case "MKD": case "XMKD": FileCommand(q, r, s => s.MakeDirectory(q, r), () => Directory.CreateDirectory(LocalPath(arg))); break;
                case "RMD": case "XRMD": FileCommand(q, r, s => s.RemoveDirectory(q, r), () => Directory.Delete(LocalPath(arg))); break;
                case "RNFR": renameFrom = arg; Reply(350, "Ready for RNTO."); break;
                case "RNTO":
                    q = new Request(this, renameFrom, arg);
                    FileCommand(q, r, s => s.Rename(q, r), () => File.Move(LocalPath(renameFrom), LocalPath(arg)));
                    break;
                case "STRU": FileCommand(q, r, s => s.StructureMount(q, r), null); break;
                case "HELP": FileCommand(q, r, s => s.Help(q, r), null); break;
                case "SITE": FileCommand(q, r, s => s.Site(q, r), null); break;
                case "STAT": FileCommand(q, r, s => s.Status(q, r), null); break;
                default:
                    server.Raise(s => s.Command(cmd, q, r));
                    Reply(r, 502, cmd + " command not implemented.");
                    break;
            }
            return true;
        }

        /// <summary>Runs a command that needs no data connection; without a handler's reply the default action runs.</summary>
        void FileCommand(Request q, ServerResponse r, Action<_IFtpServerEvents> raise, Action action)
        {
            server.Raise(raise);
            if (r.Cancelled && r.Status < 200) { Reply(550, "Permission denied."); return; }
            if (r.Status < 200 && action != null) action();
            Reply(r, 200, "Command successful.");
        }

        void ChangeDirectory(Request q, ServerResponse r, string arg)
        {
            if (r.Cancelled && r.Status < 200) { Reply(550, "Failed to change directory."); return; }
            if (r.Status < 200)
            {
                if (!Directory.Exists(LocalPath(arg))) { Reply(550, "Failed to change directory."); return; }
                User.CurrentPath = VirtualPath(arg);
            }
            else if (r.Status < 300 && q.Parameters.All.StartsWith("/")) User.CurrentPath = q.Parameters.All;
            Reply(r, 250, "CWD command successful.");
        }

        /// <summary>Absolute virtual path of arg (a path relative to the current one, or from "/").</summary>
        string VirtualPath(string arg)
        {
            string cur = (User?.CurrentPath ?? "/").Replace('\\', '/');
            string path = arg.StartsWith("/") ? arg : cur.TrimEnd('/') + "/" + arg;
            var parts = new System.Collections.Generic.List<string>();
            foreach (string part in path.Split('/'))
            {
                if (part == "..") { if (parts.Count > 0) parts.RemoveAt(parts.Count - 1); }
                else if (part != "" && part != ".") parts.Add(part);
            }
            return "/" + string.Join("/", parts);
        }

        string LocalPath(string arg) => Path.Combine(server.Root, VirtualPath(arg).Substring(1));

        /// <summary>Raises the event, moves the data (upload when mode is set, a listing from the text written
        /// to Data, else Data's file) and raises it again when done.</summary>
        void Transfer(Request q, ServerResponse r, Action<Request, Response> raise, FileMode? mode, bool listing)
        {
            raise(q, r);
            if (r.Cancelled || r.Status >= 200)
            {
                Reply(r, 550, "Request denied.");
                return;
            }
            MemoryStream text = (r.Data as DartStreamClass)?.Buffer ?? new MemoryStream();
            string file = listing ? null : string.IsNullOrEmpty(r.Data?.FileName) ? LocalPath(q.Parameters.All) : r.Data.FileName;
            bool ok = false;
            try
            {
                using (Stream source = mode != null ? new FileStream(file, mode.Value, FileAccess.Write)
                    : file != null ? File.OpenRead(file) : (Stream)new MemoryStream(text.ToArray(), (int)text.Position, (int)(text.Length - text.Position)))
                {
                    Reply(r.Status > 0 ? r.Status : 150, r.StatusText ?? "Opening data connection.");
                    using (TcpClient dc = OpenData())
                    {
                        if (mode != null) dc.GetStream().CopyTo(source); else source.CopyTo(dc.GetStream());
                    }
                }
                ok = true;
            }
            catch (Exception ex) when (!(ex is IOException) || ex is FileNotFoundException || ex is DirectoryNotFoundException)
            {
                Reply(550, ex.Message);
            }
            catch (IOException ex)
            {
                Reply(426, "Transfer aborted: " + ex.Message);
            }
            finally
            {
                passive?.Stop();
                passive = null;
                if (server.EndEvent) { q.Completed = true; raise(q, r); }
            }
            if (ok) Reply(226, "Transfer complete.");
        }

        TcpClient OpenData()
        {
            if (active != null)
            {
                TcpClient c = new TcpClient(active.AddressFamily);
                c.Connect(active);
                return c;
            }
            if (passive == null) throw new IOException("Use PASV, EPSV or PORT first.");
            if (!passive.Server.Poll(30000000, SelectMode.SelectRead)) throw new IOException("No data connection.");
            return passive.AcceptTcpClient();
        }
    }
}
