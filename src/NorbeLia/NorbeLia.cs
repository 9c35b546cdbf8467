/*
 * Declares the COM interop surface for three event sources (TCP, daemon and UDP) and a creatable
 * daemon coclass, and bridges COM connection-point callbacks to .NET delegates. Each source has a
 * delegate type per event, an IUnknown source interface, and an IDispatch event interface tied by
 * ComEventInterface to a sink helper and an event provider. Subscribing through the event
 * interface runs the provider's add accessor. That accessor lazily finds the connection point on
 * the wrapped object, advises one new sink helper per handler and stores the handler in that sink.
 * COM then calls the sink, which forwards to its delegate; removing the handler unadvises that
 * sink, and the provider releases the connection point once no sink remains.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ComTypes = System.Runtime.InteropServices.ComTypes;
namespace NorbeLia
{
    /// <summary>
    /// Each delegate's signature mirrors one method of _ITcpEvents, so the sink helper can pass its
    /// arguments straight through.
    /// </summary>
    [Guid("8AC20D74-5297-11D2-AD06-00105A17B608"), ComVisible(true)]
    public delegate void _ITcpEvents_StateEventHandler();
    [Guid("8AC20D75-5297-11D2-AD06-00105A17B608"), ComVisible(true)]
    public delegate void _ITcpEvents_ErrorEventHandler(ErrorConstants Code, string Description);
    [Guid("8AC20D76-5297-11D2-AD06-00105A17B608"), ComVisible(true)]
    public delegate void _ITcpEvents_ReceiveEventHandler();
    [Guid("8AC20D77-5297-11D2-AD06-00105A17B608"), ComVisible(true)]
    public delegate void _ITcpEvents_SendEventHandler();
    /// <summary>
    /// COM calls this source interface on each advised sink. Its GUID is the one Init passes to
    /// FindConnectionPoint, and its DispIds match _ITcpEvents_Event, so a change to either must be
    /// made in both.
    /// </summary>
    [Guid("0F1D12D5-FA60-11D1-AA98-0020AFFAEFB4"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface _ITcpEvents
    {
        [DispId(100)]
        void State();
        [DispId(101)]
        void Error(ErrorConstants Code, string Description);
        [DispId(102)]
        void Receive();
        [DispId(103)]
        void Send();
    }
    /// <summary>
    /// ComEventInterface links this event interface to _ITcpEvents and _ITcpEvents_EventProvider,
    /// so subscribing to these events on an object cast to this interface runs the provider's add
    /// and remove accessors.
    /// </summary>
    [Guid("8AC20D78-5297-11D2-AD06-00105A17B608"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(true)]
    [ComEventInterface(typeof(_ITcpEvents), typeof(_ITcpEvents_EventProvider))]
    public interface _ITcpEvents_Event
    {
        [DispId(100)]
        event _ITcpEvents_StateEventHandler State;
        [DispId(101)]
        event _ITcpEvents_ErrorEventHandler Error;
        [DispId(102)]
        event _ITcpEvents_ReceiveEventHandler Receive;
        [DispId(103)]
        event _ITcpEvents_SendEventHandler Send;
    }
    /// <summary>
    /// One instance is advised per subscribed handler. It implements the whole source interface but
    /// holds a handler only in the one delegate field its add accessor set; the other fields stay
    /// null.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ITcpEvents_SinkHelper : _ITcpEvents
    {
        /// <summary>
        /// These fields are public so the provider's lambdas can set and read them; a null field
        /// turns the matching callback into a no-op.
        /// </summary>
        public _ITcpEvents_StateEventHandler m_StateDelegate;
        public _ITcpEvents_ErrorEventHandler m_ErrorDelegate;
        public _ITcpEvents_ReceiveEventHandler m_ReceiveDelegate;
        public _ITcpEvents_SendEventHandler m_SendDelegate;
        /// <summary>
        /// Holds the cookie returned by Advise for this sink, which is needed later to Unadvise
        /// exactly this connection; it stays 0 until Advise succeeds.
        /// </summary>
        public int m_dwCookie;

        internal _ITcpEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_StateDelegate = null;
            m_ErrorDelegate = null;
            m_ReceiveDelegate = null;
            m_SendDelegate = null;
        }

        /// <summary>
        /// Every sink is advised for all four methods, so callbacks for events it holds no handler
        /// for still arrive here and are dropped by the null check.
        /// </summary>
        public void State()
        {
            if (m_StateDelegate != null)
            {
                m_StateDelegate();
            }
        }

        public void Error(ErrorConstants code, string description)
        {
            if (m_ErrorDelegate != null)
            {
                m_ErrorDelegate(code, description);
            }
        }

        public void Receive()
        {
            if (m_ReceiveDelegate != null)
            {
                m_ReceiveDelegate();
            }
        }

        public void Send()
        {
            if (m_SendDelegate != null)
            {
                m_SendDelegate();
            }
        }
    }
    /// <summary>
    /// Keeps one lazily found connection point plus the list of sinks currently advised on it.
    /// Every add, remove and Dispose locks this instance, so the list, the connection point and the
    /// cookies change together.
    /// </summary>
    internal sealed class _ITcpEvents_EventProvider : _ITcpEvents_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor and kept for the provider's lifetime, so Init can find the
        /// connection point again after it has been released.
        /// </summary>
        private ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Null until the first add, and null again after the last remove or Dispose. Otherwise it
        /// holds every sink advised on m_ConnectionPoint, in the order they were added.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        private ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// The cast throws InvalidCastException here, at construction, if the object does not
        /// implement IConnectionPointContainer.
        /// </summary>
        public _ITcpEvents_EventProvider(object connectionPointContainer)
        {
            m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer)connectionPointContainer;
        }

        /// <summary>
        /// Runs under the AddSink lock whenever no connection point is held, and starts a fresh,
        /// empty sink list alongside it.
        /// </summary>
        private void Init()
        {
            ComTypes.IConnectionPoint connectionPoint = null;
            Guid eventsId = new Guid("0F1D12D5-FA60-11D1-AA98-0020AFFAEFB4");
            // This GUID equals the one on _ITcpEvents, so the connection point found is the one
            // that calls that interface.
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsId, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Each added handler gets its own sink and its own Advise, so two handlers for the same
        /// event mean two connections and two cookies.
        /// </summary>
        private void AddSink(Action<_ITcpEvents_SinkHelper> attach)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ITcpEvents_SinkHelper sink = new _ITcpEvents_SinkHelper();
                int cookie = 0;
                // Advise runs before the handler is attached, so a callback arriving in between
                // finds a null delegate and is dropped. If Advise throws, the sink is neither
                // attached nor listed.
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                attach(sink);
                // A sink is listed only after a successful Advise, so every listed sink has a
                // cookie that Unadvise can use.
                m_aEventSinkHelpers.Add(sink);
            }
        }

        /// <summary>
        /// Finds the first sink whose field, read through getHandler, equals the handler under
        /// delegate equality. Sinks created for other events read null there and are skipped. A
        /// handler added twice needs two removes, and removing a handler that was never added
        /// changes nothing.
        /// </summary>
        private void RemoveSink(Func<_ITcpEvents_SinkHelper, Delegate> getHandler, Delegate handler)
        {
            lock (this)
            {
                // A null list means nothing was added, or everything was already removed or
                // disposed.
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                // count is taken before the removal, so it includes the sink about to go; for
                // example, it is 1 when that sink is the last one.
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    _ITcpEvents_SinkHelper sink = (_ITcpEvents_SinkHelper)m_aEventSinkHelpers[i];
                    Delegate existing = getHandler(sink);
                    if (existing != null && existing.Equals(handler))
                    {
                        // Removing at the current index is safe only because the loop breaks right
                        // after it.
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        // With count 1 the list is now empty, so the connection point is released
                        // and both fields are reset. The next add then runs Init again.
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Each accessor passes a lambda that picks this event's field, so AddSink and RemoveSink
        /// are shared by all four events.
        /// </summary>
        public event _ITcpEvents_StateEventHandler State
        {
            add { AddSink(sink => sink.m_StateDelegate = value); }
            remove { RemoveSink(sink => sink.m_StateDelegate, value); }
        }

        public event _ITcpEvents_ErrorEventHandler Error
        {
            add { AddSink(sink => sink.m_ErrorDelegate = value); }
            remove { RemoveSink(sink => sink.m_ErrorDelegate, value); }
        }

        public event _ITcpEvents_ReceiveEventHandler Receive
        {
            add { AddSink(sink => sink.m_ReceiveDelegate = value); }
            remove { RemoveSink(sink => sink.m_ReceiveDelegate, value); }
        }

        public event _ITcpEvents_SendEventHandler Send
        {
            add { AddSink(sink => sink.m_SendDelegate = value); }
            remove { RemoveSink(sink => sink.m_SendDelegate, value); }
        }

        /// <summary>
        /// This unadvises every remaining sink, releases the connection point and suppresses
        /// finalization.
        /// </summary>
        public void Dispose()
        {
            // Takes the same lock as AddSink and RemoveSink, so disposal cannot interleave with a
            // subscription change.
            lock (this)
            {
                // A null connection point means nothing is advised, so a repeated Dispose, or one
                // before any add, only suppresses finalization. After Dispose, a new add runs Init
                // and subscribes again.
                if (m_ConnectionPoint != null)
                {
                    // Each remaining sink is unadvised by its own cookie before the connection
                    // point is released, so the source stops calling the sinks.
                    foreach (_ITcpEvents_SinkHelper sink in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            GC.SuppressFinalize(this);
        }
    }
    /// <summary>
    /// An empty dispatch interface; DaemonClass implements it alongside Daemon, which carries the
    /// callable members.
    /// </summary>
    [Guid("19DE7672-618C-11D2-95DF-0060088DA73E"), TypeLibType((short)(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)), ComVisible(true)]
    public interface IDaemon
    {
    }
    [Guid("19DE7671-618C-11D2-95DF-0060088DA73E"), TypeLibType((short)TypeLibTypeFlags.FHidden), ComVisible(true)]
    public interface Daemon
    {
        [DispId(-552)]
        void About();
        /// <summary>
        /// LocalAddress is marshaled as a BSTR, and both it and Backlog are optional, so a caller
        /// may pass only the port.
        /// </summary>
        [DispId(5)]
        void Listen(int LocalPort, [Optional] [MarshalAs(UnmanagedType.BStr)] string LocalAddress, [Optional] int Backlog);
        [DispId(6)]
        void Close();
        [DispId(8)]
        int Accept();
    }
    [Guid("76A0994D-276E-11D2-AD04-00105A17B608"), ComVisible(true)]
    public delegate void _IDaemonEvents_AcceptEventHandler();
    [Guid("76A0994E-276E-11D2-AD04-00105A17B608"), ComVisible(true)]
    public delegate void _IDaemonEvents_ErrorEventHandler(ErrorConstants Code, string Description);
    /// <summary>
    /// Source interface for the daemon's events. Its GUID is the one
    /// _IDaemonEvents_EventProvider.Init requests, and its DispIds 1 and 2 match
    /// _IDaemonEvents_Event.
    /// </summary>
    [Guid("4F99A076-5227-11D2-AD06-00105A17B608"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface _IDaemonEvents
    {
        [DispId(1)]
        void Accept();
        [DispId(2)]
        void Error(ErrorConstants Code, string Description);
    }
    [Guid("76A0994F-276E-11D2-AD04-00105A17B608"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(true)]
    [ComEventInterface(typeof(_IDaemonEvents), typeof(_IDaemonEvents_EventProvider))]
    public interface _IDaemonEvents_Event
    {
        [DispId(1)]
        event _IDaemonEvents_AcceptEventHandler Accept;

        [DispId(2)]
        event _IDaemonEvents_ErrorEventHandler Error;
    }
    /// <summary>
    /// Follows the same forwarding pattern as the TCP sink helper, with only Accept and Error
    /// fields.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IDaemonEvents_SinkHelper : _IDaemonEvents
    {
        public _IDaemonEvents_AcceptEventHandler m_AcceptDelegate;
        public _IDaemonEvents_ErrorEventHandler m_ErrorDelegate;
        public int m_dwCookie;

        internal _IDaemonEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_AcceptDelegate = null;
            m_ErrorDelegate = null;
        }

        public void Accept()
        {
            if (m_AcceptDelegate != null)
            {
                m_AcceptDelegate();
            }
        }

        public void Error(ErrorConstants code, string description)
        {
            if (m_ErrorDelegate != null)
            {
                m_ErrorDelegate(code, description);
            }
        }
    }
    /// <summary>
    /// Works like the TCP event provider: lazy Init, one advised sink per handler, Unadvise on
    /// remove, and release of the connection point when the last sink goes.
    /// </summary>
    internal sealed class _IDaemonEvents_EventProvider : _IDaemonEvents_Event, IDisposable
    {
        private ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private ComTypes.IConnectionPoint m_ConnectionPoint;

        public _IDaemonEvents_EventProvider(object connectionPointContainer)
        {
            m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer)connectionPointContainer;
        }

        private void Init()
        {
            ComTypes.IConnectionPoint connectionPoint = null;
            Guid eventsId = new Guid("4F99A076-5227-11D2-AD06-00105A17B608");
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsId, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            m_aEventSinkHelpers = new ArrayList();
        }

        private void AddSink(Action<_IDaemonEvents_SinkHelper> attach)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDaemonEvents_SinkHelper sink = new _IDaemonEvents_SinkHelper();
                int cookie = 0;
                // The sink is listed only after this Advise succeeds, so Dispose and RemoveSink
                // always have a cookie to Unadvise with.
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                attach(sink);
                m_aEventSinkHelpers.Add(sink);
            }
        }

        private void RemoveSink(Func<_IDaemonEvents_SinkHelper, Delegate> getHandler, Delegate handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    _IDaemonEvents_SinkHelper sink = (_IDaemonEvents_SinkHelper)m_aEventSinkHelpers[i];
                    Delegate existing = getHandler(sink);
                    if (existing != null && existing.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        // count is the list size before the removal, so 1 here means the list has
                        // just become empty.
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        public event _IDaemonEvents_AcceptEventHandler Accept
        {
            // The Accept handler is stored only in Accept's field of a fresh sink, so RemoveSink
            // can tell it apart from Error handlers by reading that field.
            add { AddSink(sink => sink.m_AcceptDelegate = value); }
            remove { RemoveSink(sink => sink.m_AcceptDelegate, value); }
        }

        public event _IDaemonEvents_ErrorEventHandler Error
        {
            add { AddSink(sink => sink.m_ErrorDelegate = value); }
            remove { RemoveSink(sink => sink.m_ErrorDelegate, value); }
        }

        /// <summary>
        /// This unadvises every remaining sink, releases the connection point and suppresses
        /// finalization.
        /// </summary>
        public void Dispose()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    // Each sink still listed is unadvised before the connection point is released,
                    // so no callback reaches a sink after disposal.
                    foreach (_IDaemonEvents_SinkHelper sink in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            GC.SuppressFinalize(this);
        }
    }
    /// <summary>
    /// A ComImport class whose members the runtime implements by calling into the COM object;
    /// creating it activates the coclass identified by this Guid. ComSourceInterfaces names
    /// _IDaemonEvents as its event source, which ties it to the provider above.
    /// </summary>
    [ComImport]
	[Guid("4F99A075-5227-11D2-AD06-00105A17B608"), ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed)]
    [ComSourceInterfaces("NorbeLia._IDaemonEvents\0\0")]
    public class DaemonClass : IDaemon, Daemon
    {
        // Methods
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void About();
        /// <summary>
        /// Extern InternalCall methods have no managed body; each call goes through COM interop
        /// with the same signature and DispId as the matching Daemon member.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void Listen(int LocalPort, [MarshalAs(UnmanagedType.BStr), Optional] string LocalAddress, [Optional] int Backlog);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern void Close();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern int Accept();
    }
    /// <summary>
    /// These delegates mirror the three methods of _IUdpEvents, which, unlike the TCP source, has
    /// no State event.
    /// </summary>
    [Guid("8AC20D82-5297-11D2-AD06-00105A17B608"), ComVisible(true)]
    public delegate void _IUdpEvents_ErrorEventHandler(ErrorConstants Code, string Description);
    [Guid("8AC20D83-5297-11D2-AD06-00105A17B608"), ComVisible(true)]
    public delegate void _IUdpEvents_ReceiveEventHandler();
    [Guid("8AC20D84-5297-11D2-AD06-00105A17B608"), ComVisible(true)]
    public delegate void _IUdpEvents_SendEventHandler();
    /// <summary>
    /// Source interface for UDP events. Its GUID matches the one _IUdpEvents_EventProvider.Init
    /// requests, and Error, Receive and Send use DispIds 100 to 102 here, one lower than the same
    /// events on _ITcpEvents.
    /// </summary>
    [Guid("371D0744-7A57-11D2-AD5A-00105A17B608"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface _IUdpEvents
    {
        [DispId(100)]
        void Error(ErrorConstants Code, string Description);
        [DispId(101)]
        void Receive();
        [DispId(102)]
        void Send();
    }
    [Guid("8AC20D85-5297-11D2-AD06-00105A17B608"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(true)]
    [ComEventInterface(typeof(_IUdpEvents), typeof(_IUdpEvents_EventProvider))]
    public interface _IUdpEvents_Event
    {
        [DispId(100)]
        event _IUdpEvents_ErrorEventHandler Error;
        [DispId(101)]
        event _IUdpEvents_ReceiveEventHandler Receive;
        [DispId(102)]
        event _IUdpEvents_SendEventHandler Send;
    }
    /// <summary>
    /// One instance is advised per subscribed UDP handler, and only the field its accessor set is
    /// non-null.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IUdpEvents_SinkHelper : _IUdpEvents
    {
        public _IUdpEvents_ErrorEventHandler m_ErrorDelegate;
        public _IUdpEvents_ReceiveEventHandler m_ReceiveDelegate;
        public _IUdpEvents_SendEventHandler m_SendDelegate;
        public int m_dwCookie;

        internal _IUdpEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ErrorDelegate = null;
            m_ReceiveDelegate = null;
            m_SendDelegate = null;
        }

        public void Error(ErrorConstants code, string description)
        {
            if (m_ErrorDelegate != null)
            {
                m_ErrorDelegate(code, description);
            }
        }

        public void Receive()
        {
            if (m_ReceiveDelegate != null)
            {
                m_ReceiveDelegate();
            }
        }

        public void Send()
        {
            if (m_SendDelegate != null)
            {
                m_SendDelegate();
            }
        }
    }
    /// <summary>
    /// Uses the same lock, lazy Init, per-handler sink and last-sink release as the TCP provider,
    /// over three events.
    /// </summary>
    internal sealed class _IUdpEvents_EventProvider : _IUdpEvents_Event, IDisposable
    {
        private ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private ComTypes.IConnectionPoint m_ConnectionPoint;

        public _IUdpEvents_EventProvider(object connectionPointContainer)
        {
            m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer)connectionPointContainer;
        }

        private void Init()
        {
            ComTypes.IConnectionPoint connectionPoint = null;
            // This GUID must equal the one on _IUdpEvents, or FindConnectionPoint looks up a
            // different source interface.
            Guid eventsId = new Guid("371D0744-7A57-11D2-AD5A-00105A17B608");
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsId, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            m_aEventSinkHelpers = new ArrayList();
        }

        private void AddSink(Action<_IUdpEvents_SinkHelper> attach)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IUdpEvents_SinkHelper sink = new _IUdpEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                attach(sink);
                m_aEventSinkHelpers.Add(sink);
            }
        }

        /// <summary>
        /// Matches by delegate equality on the field getHandler reads, and removes at most one sink
        /// per call.
        /// </summary>
        private void RemoveSink(Func<_IUdpEvents_SinkHelper, Delegate> getHandler, Delegate handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    _IUdpEvents_SinkHelper sink = (_IUdpEvents_SinkHelper)m_aEventSinkHelpers[i];
                    Delegate existing = getHandler(sink);
                    if (existing != null && existing.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        // Unadvise uses the cookie saved when this sink was advised, which ends
                        // only this handler's connection.
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        public event _IUdpEvents_ErrorEventHandler Error
        {
            add { AddSink(sink => sink.m_ErrorDelegate = value); }
            remove { RemoveSink(sink => sink.m_ErrorDelegate, value); }
        }

        public event _IUdpEvents_ReceiveEventHandler Receive
        {
            add { AddSink(sink => sink.m_ReceiveDelegate = value); }
            remove { RemoveSink(sink => sink.m_ReceiveDelegate, value); }
        }

        public event _IUdpEvents_SendEventHandler Send
        {
            add { AddSink(sink => sink.m_SendDelegate = value); }
            remove { RemoveSink(sink => sink.m_SendDelegate, value); }
        }

        /// <summary>
        /// This unadvises every remaining sink, releases the connection point and suppresses
        /// finalization.
        /// </summary>
        public void Dispose()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    // Unadvises every remaining sink by its cookie before the connection point is
                    // released.
                    foreach (_IUdpEvents_SinkHelper sink in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            GC.SuppressFinalize(this);
        }
    }
}
