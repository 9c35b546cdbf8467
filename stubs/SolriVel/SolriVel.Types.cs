// STAND-IN, not the vendor's code: the SolriVel FTP server ActiveX control cannot be had here.
// This file holds the SolriVel types that the interop files (src/SolriVel) use but lack, with only
// the members that the project's code calls: Request, Response/IResponse, Session, Sessions, User,
// Parameters, DartStream/DartStreamClass, ErrorConstants, _IFtpServerEvents_Event and the
// Finalize part of _IFtpServerEvents_EventProvider. The server itself is SolriVel.Server.cs.
namespace SolriVel
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.IO;
    using System.Runtime.InteropServices;
    using System.Text;

    /// <summary>Kinds of failure reported through the Error event.</summary>
    public enum ErrorConstants
    {
        NoError = 0,
        NetworkError = 1,
        CommandError = 2,
    }

    /// <summary>Marks the event-provider side of _IFtpServerEvents; nothing calls it through this type.</summary>
    public interface _IFtpServerEvents_Event
    {
    }

    internal sealed partial class _IFtpServerEvents_EventProvider
    {
        /// <summary>Cleanup called by Dispose: unadvises every helper and releases the connection point.</summary>
        void Finalize()
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null) return;
                foreach (_IFtpServerEvents_SinkHelper h in this.m_aEventSinkHelpers) this.m_ConnectionPoint.Unadvise(h.m_dwCookie);
                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                this.m_ConnectionPoint = null;
                this.m_aEventSinkHelpers = null;
            }
        }
    }

    /// <summary>Reply to a client command: a handler sets Status/StatusText, swaps Data or cancels the command.</summary>
    public interface IResponse
    {
        int Status { get; set; }
        string StatusText { get; set; }
        DartStream Data { get; set; }
        void Cancel();
    }

    public interface Response : IResponse
    {
    }

    public partial class ResponseClass
    {
        public virtual extern int Status { get; set; }
        public virtual extern string StatusText { get; set; }
        public virtual extern DartStream Data { get; set; }
    }

    /// <summary>Connected sessions, indexed from 1.</summary>
    public interface Sessions : ISessions
    {
        int Count { get; }
    }

    public partial class SessionsClass
    {
        public virtual extern int Count { get; }
    }

    /// <summary>Data of a transfer: text written to it (listings) or the file named by FileName.</summary>
    public interface DartStream
    {
        string FileName { get; set; }
        long Position { get; set; }
        void Clear();
        void Write(string Data);
    }

    public class DartStreamClass : DartStream
    {
        internal readonly MemoryStream Buffer = new MemoryStream();
        public string FileName { get; set; } = "";
        public long Position { get => Buffer.Position; set => Buffer.Position = value; }
        public void Clear() => Buffer.SetLength(0);
        public void Write(string Data)
        {
            byte[] b = Encoding.UTF8.GetBytes(Data ?? "");
            Buffer.Write(b, 0, b.Length);
        }
    }

    /// <summary>The managed Response the stand-in server hands to the event handlers.</summary>
    internal class ServerResponse : Response
    {
        internal bool Cancelled;
        public int Status { get; set; }
        public string StatusText { get; set; }
        public DartStream Data { get; set; } = new DartStreamClass();
        public void Cancel() => Cancelled = true;
    }

    public class User
    {
        public string Name { get; set; } = "";
        public string Password { get; set; } = "";
        /// <summary>The client's virtual path as shown by PWD.</summary>
        public string CurrentPath { get; set; } = "/";
    }

    /// <summary>Arguments of a command; All joins them with a space.</summary>
    public class Parameters
    {
        readonly List<string> items = new List<string>();
        public string All => string.Join(" ", items);
        public void Clear() => items.Clear();
        public void Add(string Value, int Index) => items.Insert(Math.Max(0, Math.Min(Index, items.Count)), Value);
    }

    public class Request
    {
        internal Request(Session session, params string[] args)
        {
            Session = session;
            foreach (string a in args) if (!string.IsNullOrEmpty(a)) Parameters.Add(a, int.MaxValue);
        }
        /// <summary>False when raised before the command runs, True when raised after it has run.</summary>
        public bool Completed { get; internal set; }
        public Parameters Parameters { get; } = new Parameters();
        public Session Session { get; }
    }

    internal class SessionList : Sessions
    {
        readonly List<Session> items = new List<Session>();
        public int Count { get { lock (items) return items.Count; } }
        public Session Item(object Index) { lock (items) return items[Convert.ToInt32(Index) - 1]; }
        public void Add(Session pSession) { lock (items) items.Add(pSession); }
        public Session Remove(object Index)
        {
            lock (items)
            {
                Session s = Index as Session ?? items[Convert.ToInt32(Index) - 1];
                items.Remove(s);
                return s;
            }
        }
        public void Clear()
        {
            foreach (Session s in (IEnumerable)this) s.Close();
        }
        public IEnumerator GetEnumerator() { lock (items) return items.ToArray().GetEnumerator(); }
    }
}
