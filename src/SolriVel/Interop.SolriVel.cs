/*
 * Connects managed delegates to a COM connection point, so that a COM event source can call back
 * into .NET code for each event of one source interface. The provider wraps a container object and
 * looks up a single connection point lazily, when the first handler is added, using a fixed
 * interface ID. Each add_ method wraps its handler in a fresh sink helper, advises that helper on
 * the connection point, and keeps it with its cookie in a shared list. Each remove_ method finds
 * the first helper holding an equal delegate for its event, unadvises it by cookie and drops it
 * from the list. When the last helper of any event is removed, the connection point is released
 * and both fields are reset, so the next add repeats the lookup. Every add and remove locks the
 * provider instance, which serializes the list changes, the cookie bookkeeping and the lazy
 * lookup.
 */
namespace SolriVel
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Security.Permissions;
    using System.Collections;

    #pragma warning disable 618

    internal sealed partial class _IFtpServerEvents_EventProvider : 
        _IFtpServerEvents_Event , System.IDisposable
    {
        /// <summary>
        /// The COM object passed to the constructor, held through its connection point container
        /// interface. Init queries it for the event connection point whenever the provider has no
        /// live connection point.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Holds one sink helper per successful add, in the order added. Each helper carries the
        /// cookie from its Advise call and the delegate assigned by the add_ method that created
        /// it. The field is null until Init runs and becomes null again when the last helper is
        /// removed; the remove_ methods treat null as nothing registered.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Obtained lazily by Init. It is null before the first add and again after the last helper
        /// is removed, and every add_ method uses that null state to decide whether to run Init.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Only stores the container; the connection point is not looked up here. The cast throws
        /// InvalidCastException if the object does not expose IConnectionPointContainer, so an
        /// unsuitable container fails at construction rather than at the first add.
        /// </summary>
        public _IFtpServerEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = 
                ((IConnectionPointContainer)(container));
        }
        

        /// <summary>
        /// Calls this object's Finalize method directly, then tells the garbage collector not to
        /// finalize it, so the collector does not run that cleanup a second time.
        /// </summary>
        public void Dispose()
        {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
        
        #pragma warning restore 618
        

        #region _IFtpServerEvents_Event Members
        
        #pragma warning disable 618
        /// <summary>
        /// Looks up the connection point for the event interface identified by the GUID below and
        /// starts an empty helper list. Callers run it only while holding the instance lock and
        /// only when m_ConnectionPoint is null, so it runs on first use and again after a full
        /// reset.
        /// </summary>
        private void Init()
        {
            IConnectionPoint pCP = null;
            // The interface ID is built from a 16-byte array in the Guid(byte[]) layout. The bytes
            // must stay exactly as they are, or the lookup targets a different interface.
            Guid tmp = new Guid(
                new byte[] 
                { 
                    0xa3, 0xd7, 0x60, 0xb1, 
                    0xaa, 0xd, 0x76, 0x45, 
                    0x8b, 0xa, 0x6f, 0x29, 
                    0x5a, 0x9, 0x34, 0x57});
            // FindConnectionPoint takes the ID by ref and returns the connection point through
            // pCP. The result becomes the shared point that every add_ method advises on.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pCP);
            this.m_ConnectionPoint = ((IConnectionPoint)(pCP));
            // A new, empty list pairs with the new connection point. After a full reset, the
            // remove_ method has already set the old list to null.
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Registers one handler for the Command event. Under the instance lock it runs the lazy
        /// Init if needed, creates a new sink helper, advises it on the connection point and
        /// records it with its cookie. Adding the same handler twice creates two helpers and two
        /// connections, so the handler must also be removed twice.
        /// </summary>
        public void add_Command(_IFtpServerEvents_CommandEventHandler handler)
        {
            // Locking the instance serializes this method with every other add_ and remove_
            // method. Two first-time callers therefore cannot both run Init, and these methods
            // never change the shared list at the same time.
            lock (this)
            {
                // The connection point is null both before the first add and after the last
                // removal has reset it, so this check covers a fresh provider and a reused one.
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                // Advise connects the helper to the COM source and returns the cookie that later
                // identifies this connection in Unadvise. If Advise throws, the helper never
                // reaches the list.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                // The cookie is stored on the helper because remove_Command finds helpers by
                // delegate, not by cookie, and then needs the cookie to unadvise.
                eventSinkHelper.m_dwCookie = dwCookie;
                // Only the Command field is assigned here, and remove_Command looks for the
                // handler in that field alone.
                eventSinkHelper.m_CommandDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes the first registered helper whose Command delegate equals the handler and
        /// unadvises its connection. If that helper was the only one left for any event, it also
        /// releases the connection point. A handler that was never added, or a call made before any
        /// add, changes nothing.
        /// </summary>
        public void remove_Command(_IFtpServerEvents_CommandEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    // count is read once, before the loop. This works because the loop breaks
                    // right after RemoveAt, so the shortened list is never indexed with the old
                    // count. Afterwards, count still gives the list size before the removal.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        // Delegate.Equals matches delegates that have the same target object and
                        // method, so a new delegate built from the same method on the same
                        // instance still finds the helper. The null check skips helpers created by
                        // other add_ methods, whose Command field was not assigned.
                        if ((null != eventSinkHelper.m_CommandDelegate) && 
                            (eventSinkHelper.m_CommandDelegate.Equals(handler)))
                        {
                            // The helper leaves the list before Unadvise runs. If Unadvise throws,
                            // the helper is already gone and a later remove will not find it.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // A count of 1 means the list held only this helper, so after the
                            // removal no handler of any event remains. Example: after
                            // add_Command(a) and add_Help(h), count is 2 when a is removed, so the
                            // connection point stays for h.
                            if (1 == count)
                            {
                                // ReleaseComObject drops the runtime wrapper's reference to the
                                // connection point. Setting both fields to null returns the
                                // provider to its initial state, so the next add_ method runs Init
                                // and looks the point up again.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Only the first match is removed. The break also keeps the loop from
                            // reading past the end of the shortened list.
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Follows the same registration path as add_Command, but stores the handler in the
        /// ChangeDirectoryUp field. All events share one connection point and one list, so a helper
        /// added here counts toward the total that decides when the connection point is released.
        /// </summary>
        public void add_ChangeDirectoryUp(_IFtpServerEvents_ChangeDirectoryUpEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                // Each call gets its own cookie from Advise, even for an identical handler, so
                // duplicate registrations can still be removed one by one.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_ChangeDirectoryUpDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Searches the shared list from the front. With two equal ChangeDirectoryUp handlers
        /// registered, the older helper is removed first and the newer one stays advised.
        /// </summary>
        public void remove_ChangeDirectoryUp(_IFtpServerEvents_ChangeDirectoryUpEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_ChangeDirectoryUpDelegate) && 
                            (eventSinkHelper.m_ChangeDirectoryUpDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // Worked case: the list holds one ChangeDirectoryUp helper and count
                            // is 1. After RemoveAt and Unadvise, the connection point is released
                            // and both fields become null.
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a ChangeWorkingDirectory handler. A null handler is still advised and listed,
        /// but remove_ChangeWorkingDirectory can never match its helper, because that method skips
        /// null delegates.
        /// </summary>
        public void add_ChangeWorkingDirectory(_IFtpServerEvents_ChangeWorkingDirectoryEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                // The helper passed to Advise is the same object that is kept in the list, so the
                // cookie and delegate set below belong to the connection just made.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_ChangeWorkingDirectoryDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Looks only at the ChangeWorkingDirectory field of each helper. A handler registered for
        /// another event is not removed here, even if it is the same delegate instance.
        /// </summary>
        public void remove_ChangeWorkingDirectory(_IFtpServerEvents_ChangeWorkingDirectoryEventHandler handler)
        {
            lock (this)
            {
                // A null list means nothing is registered: either no add has run yet, or the last
                // helper was removed and the provider was reset.
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_ChangeWorkingDirectoryDelegate) && 
                            (eventSinkHelper.m_ChangeWorkingDirectoryDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a Delete handler by creating and advising a dedicated helper. The helper list
        /// grows by one on each successful call, whichever event the helper serves.
        /// </summary>
        public void add_Delete(_IFtpServerEvents_DeleteEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    // Init runs inside the lock, so when several threads add their first handlers
                    // at once, only the first of them performs the lookup.
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_DeleteDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Worked case: with helpers [Delete d, Command c, Delete d], remove_Delete(d) reads count
        /// 3 and matches index 0. It removes that helper and unadvises its cookie, leaving [Command
        /// c, Delete d]. The connection point is kept because count was not 1.
        /// </summary>
        public void remove_Delete(_IFtpServerEvents_DeleteEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_DeleteDelegate) && 
                            (eventSinkHelper.m_DeleteDelegate.Equals(handler)))
                        {
                            // RemoveAt shifts the later helpers down by one, which does no harm
                            // here because the loop stops immediately afterwards.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a Help handler through the shared lazy-init, advise and record sequence. The
        /// stored cookie is what remove_Help later passes to Unadvise.
        /// </summary>
        public void add_Help(_IFtpServerEvents_HelpEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                // Advising a separate helper for each handler lets each handler be disconnected on
                // its own, without affecting other handlers of the same event or of other events.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_HelpDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes at most one helper per call. Call it once for each time the same Help handler
        /// was added.
        /// </summary>
        public void remove_Help(_IFtpServerEvents_HelpEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_HelpDelegate) && 
                            (eventSinkHelper.m_HelpDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // The reset test uses the size of the whole list, not the number of
                            // Help helpers. Removing the last Help handler therefore keeps the
                            // connection point while other events still have helpers.
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a List handler. The new helper is appended to the end of the shared list,
        /// which fixes its position for the front-to-back search in remove_List.
        /// </summary>
        public void add_List(_IFtpServerEvents_ListEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                // Because Advise is called only after the null check above, a provider reset by an
                // earlier removal is reinitialized first.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_ListDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Compares with Equals on the stored delegate, so a List handler passed as a different
        /// delegate instance for the same method and target is still found.
        /// </summary>
        public void remove_List(_IFtpServerEvents_ListEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_ListDelegate) && 
                            (eventSinkHelper.m_ListDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // When this was the only remaining helper, the provider drops the
                            // connection point, so it holds no connection point while no handlers
                            // are registered.
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a Login handler. The lazy Init, the Advise and the list append all happen
        /// under one lock, so a concurrent remove_ call cannot reset the provider between Init and
        /// Advise.
        /// </summary>
        public void add_Login(_IFtpServerEvents_LoginEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                // The cookie returned here belongs to this one advise call, and it is what
                // remove_Login uses to reach the COM-side connection.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_LoginDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Does nothing when the provider has been reset or never used, because m_aEventSinkHelpers
        /// is then null and the loop is skipped.
        /// </summary>
        public void remove_Login(_IFtpServerEvents_LoginEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_LoginDelegate) && 
                            (eventSinkHelper.m_LoginDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise uses the cookie saved at add time. The connection point is
                            // the one that issued that cookie, because the field is replaced only
                            // by Init, which runs only after a full reset.
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a Logout handler in a fresh helper. Registrations for different events never
        /// share a helper, since each add_ method creates its own.
        /// </summary>
        public void add_Logout(_IFtpServerEvents_LogoutEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                // Worked case: on a new provider, the first add_Logout runs Init, advises helper
                // one, and the list size becomes 1. A second add_Logout with the same handler adds
                // helper two with its own cookie, making the size 2.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_LogoutDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Undoes one add_Logout. It removes the first helper whose Logout delegate equals the
        /// handler and disconnects it by its cookie.
        /// </summary>
        public void remove_Logout(_IFtpServerEvents_LogoutEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_LogoutDelegate) && 
                            (eventSinkHelper.m_LogoutDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // Continuing the case of two Logout helpers: the first removal sees
                            // count 2 and keeps the connection point. The second sees count 1 and
                            // releases it, leaving both fields null.
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a MakeDirectory handler. The helper is added to the list only after Advise
        /// returns, so the list holds only helpers whose Advise call succeeded.
        /// </summary>
        public void add_MakeDirectory(_IFtpServerEvents_MakeDirectoryEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                // Only the MakeDirectory field is filled, and that is the field
                // remove_MakeDirectory compares against.
                eventSinkHelper.m_MakeDirectoryDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Searches linearly, so the cost grows with the total number of helpers for all events,
        /// not just the MakeDirectory ones.
        /// </summary>
        public void remove_MakeDirectory(_IFtpServerEvents_MakeDirectoryEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_MakeDirectoryDelegate) && 
                            (eventSinkHelper.m_MakeDirectoryDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                // After ReleaseComObject, the old connection point is not used
                                // again: setting the field to null sends the next add through Init
                                // for a new one.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a NameList handler through the same steps as the other add_ methods. Each
        /// listed helper keeps the cookie it received from the connection point it was advised on.
        /// </summary>
        public void add_NameList(_IFtpServerEvents_NameListEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_NameListDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// The lock makes the search, the removal, the Unadvise and any reset a single step with
        /// respect to the other add_ and remove_ calls. An add therefore cannot advise on a
        /// connection point that is being released.
        /// </summary>
        public void remove_NameList(_IFtpServerEvents_NameListEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_NameListDelegate) && 
                            (eventSinkHelper.m_NameListDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // count still holds the size from before RemoveAt, so a value of 1
                            // here means the list is now empty.
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a RemoveDirectory handler. After an earlier full reset, this call creates a
        /// new list and connection point through Init before advising.
        /// </summary>
        public void add_RemoveDirectory(_IFtpServerEvents_RemoveDirectoryEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                // dwCookie starts at 0 and is overwritten by Advise. The stored value is what
                // Unadvise later receives.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_RemoveDirectoryDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// A RemoveDirectory handler that matches no helper leaves the list, the connections and
        /// the connection point unchanged.
        /// </summary>
        public void remove_RemoveDirectory(_IFtpServerEvents_RemoveDirectoryEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_RemoveDirectoryDelegate) && 
                            (eventSinkHelper.m_RemoveDirectoryDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Disconnects only this helper's connection. Helpers for other
                            // handlers keep their own cookies and stay advised.
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a Rename handler by advising a dedicated helper and appending it, with its
        /// cookie, to the shared list.
        /// </summary>
        public void add_Rename(_IFtpServerEvents_RenameEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_RenameDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Finds the Rename handler by delegate equality and removes only that helper. Rename
        /// helpers registered later stay advised.
        /// </summary>
        public void remove_Rename(_IFtpServerEvents_RenameEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_RenameDelegate) && 
                            (eventSinkHelper.m_RenameDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // If this Rename helper was the last one of any event, the connection
                            // point is released and the provider returns to the state it had right
                            // after construction.
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a Retrieve handler. Handlers registered here and through every other add_
        /// method share one connection point, obtained once and again only after a reset.
        /// </summary>
        public void add_Retrieve(_IFtpServerEvents_RetrieveEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_RetrieveDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Worked case: with the list [Retrieve r], calling remove_Retrieve(x) with x not equal to
        /// r scans one helper, finds no match and returns, leaving r advised.
        /// </summary>
        public void remove_Retrieve(_IFtpServerEvents_RetrieveEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_RetrieveDelegate) && 
                            (eventSinkHelper.m_RetrieveDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a SessionInit handler. Exceptions from Init or Advise reach the caller after
        /// the lock is released, and no helper is added.
        /// </summary>
        public void add_SessionInit(_IFtpServerEvents_SessionInitEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_SessionInitDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes one SessionInit registration. Helpers whose SessionInit field was never set are
        /// skipped by the null check before Equals is called.
        /// </summary>
        public void remove_SessionInit(_IFtpServerEvents_SessionInitEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_SessionInitDelegate) && 
                            (eventSinkHelper.m_SessionInitDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a SessionEnd handler. The ArrayList stores its helpers as object, so the
        /// remove_ methods cast each entry back to the sink helper type.
        /// </summary>
        public void add_SessionEnd(_IFtpServerEvents_SessionEndEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_SessionEndDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// The cast on each entry relies on every list entry being a sink helper, since each add_
        /// method appends only the helper it created.
        /// </summary>
        public void remove_SessionEnd(_IFtpServerEvents_SessionEndEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_SessionEndDelegate) && 
                            (eventSinkHelper.m_SessionEndDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a Site handler with its own helper and cookie, so it can later be disconnected
        /// independently of other Site handlers.
        /// </summary>
        public void add_Site(_IFtpServerEvents_SiteEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_SiteDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes the earliest matching Site helper and unadvises it. When it was the last helper
        /// overall, the connection point is also released.
        /// </summary>
        public void remove_Site(_IFtpServerEvents_SiteEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_SiteDelegate) && 
                            (eventSinkHelper.m_SiteDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a Status handler. On a provider with no connection point yet, this call may be
        /// the one that runs Init.
        /// </summary>
        public void add_Status(_IFtpServerEvents_StatusEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_StatusDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Calling this after the provider was reset does no harm: the null list check ends the
        /// method before any connection point access.
        /// </summary>
        public void remove_Status(_IFtpServerEvents_StatusEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_StatusDelegate) && 
                            (eventSinkHelper.m_StatusDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a Store handler through the shared lazy-init, advise and record sequence,
        /// under the instance lock.
        /// </summary>
        public void add_Store(_IFtpServerEvents_StoreEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_StoreDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Worked case: with the list [Store s, Status t], remove_Store(s) reads count 2, removes
        /// index 0 and unadvises s's cookie. The connection point is kept for t.
        /// </summary>
        public void remove_Store(_IFtpServerEvents_StoreEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_StoreDelegate) && 
                            (eventSinkHelper.m_StoreDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers a StructureMount handler in a new helper and appends it. The connection it
        /// makes stays until remove_StructureMount is called with an equal delegate.
        /// </summary>
        public void add_StructureMount(_IFtpServerEvents_StructureMountEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_StructureMountDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Matches on the StructureMount field only and stops at the first equal delegate.
        /// </summary>
        public void remove_StructureMount(_IFtpServerEvents_StructureMountEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_StructureMountDelegate) && 
                            (eventSinkHelper.m_StructureMountDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers an Append handler. The helper's cookie ties it to the connection point that is
        /// current at the time of this call.
        /// </summary>
        public void add_Append(_IFtpServerEvents_AppendEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_AppendDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes the first Append helper holding an equal delegate and disconnects it before any
        /// reset of the whole provider.
        /// </summary>
        public void remove_Append(_IFtpServerEvents_AppendEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_AppendDelegate) && 
                            (eventSinkHelper.m_AppendDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers an Error handler through the same per-handler helper and cookie scheme used
        /// for every other event here.
        /// </summary>
        public void add_Error(_IFtpServerEvents_ErrorEventHandler handler)
        {
            lock (this)
            {
                if (null == this.m_ConnectionPoint)
                {
                    Init();
                }
            
                _IFtpServerEvents_SinkHelper eventSinkHelper = new 
                    _IFtpServerEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out dwCookie);
                eventSinkHelper.m_dwCookie = dwCookie;
                eventSinkHelper.m_ErrorDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Undoes one add_Error. Once the list becomes empty through any remove_ method, the next
        /// add_ of any event starts a new connection point.
        /// </summary>
        public void remove_Error(_IFtpServerEvents_ErrorEventHandler handler)
        {
            lock (this)
            {
                if (null != this.m_aEventSinkHelpers)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _IFtpServerEvents_SinkHelper eventSinkHelper = 
                            ((_IFtpServerEvents_SinkHelper)
                            (this.m_aEventSinkHelpers[i]));
                        if ((null != eventSinkHelper.m_ErrorDelegate) && 
                            (eventSinkHelper.m_ErrorDelegate.Equals(handler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (1 == count)
                            {
                                // The release and reset happen inside the lock, so no add_ call
                                // can see the released connection point before the field is
                                // cleared.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        #pragma warning restore 618

        #endregion
    }
}
