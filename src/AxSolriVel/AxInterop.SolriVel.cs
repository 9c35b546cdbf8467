/*
 * Receives server event callbacks through the _IFtpServerEvents interface and hands each one to
 * its owning AxFtpServer. Every callback packs its arguments into a matching event-argument object
 * and passes that object to the parent's corresponding RaiseOn method. The parent itself is passed
 * as the sender, so subscribers see the control rather than this forwarding object. The only state
 * is the parent reference set in the constructor, and nothing is kept between calls. Construction
 * with a valid parent must come before any callback arrives.
 */
namespace AxSolriVel
{
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using SolriVel;
    
    
    /// <summary>
    /// With ClassInterfaceType.None, COM generates no class interface for this type. COM clients
    /// reach it only through the interfaces it implements, here _IFtpServerEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxFtpServerEventMulticaster : _IFtpServerEvents
    {
        
        /// <summary>
        /// Owning control that receives every forwarded event. It is assigned once and never
        /// checked for null, so a null parent makes each callback throw NullReferenceException when
        /// it is raised.
        /// </summary>
        private AxFtpServer parent;
        
        /// <summary>
        /// Stores the owner and does nothing else. No event flows until the interface methods are
        /// called.
        /// </summary>
        public AxFtpServerEventMulticaster(AxFtpServer parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Unlike most callbacks, this one also carries the command text. It builds the event
        /// object with cmd, request and response in that order and raises it unchanged. Each method
        /// here is virtual, so a subclass can override one callback and leave the others forwarding
        /// as before.
        /// </summary>
        public virtual void Command(string cmd, SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_CommandEvent e = new _IFtpServerEvents_CommandEvent(cmd, request, response);
            this.parent.RaiseOnCommand(this.parent, e);
        }
        
        public virtual void ChangeDirectoryUp(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_ChangeDirectoryUpEvent e = new _IFtpServerEvents_ChangeDirectoryUpEvent(request, response);
            this.parent.RaiseOnChangeDirectoryUp(this.parent, e);
        }
        
        public virtual void ChangeWorkingDirectory(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_ChangeWorkingDirectoryEvent e = new _IFtpServerEvents_ChangeWorkingDirectoryEvent(request, response);
            this.parent.RaiseOnChangeWorkingDirectory(this.parent, e);
        }
        
        public virtual void Delete(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_DeleteEvent e = new _IFtpServerEvents_DeleteEvent(request, response);
            this.parent.RaiseOnDelete(this.parent, e);
        }
        
        public virtual void Help(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_HelpEvent e = new _IFtpServerEvents_HelpEvent(request, response);
            this.parent.RaiseOnHelp(this.parent, e);
        }
        
        public virtual void List(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_ListEvent e = new _IFtpServerEvents_ListEvent(request, response);
            this.parent.RaiseOnList(this.parent, e);
        }
        
        public virtual void Login(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_LoginEvent e = new _IFtpServerEvents_LoginEvent(request, response);
            this.parent.RaiseOnLogin(this.parent, e);
        }
        
        public virtual void Logout(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_LogoutEvent e = new _IFtpServerEvents_LogoutEvent(request, response);
            this.parent.RaiseOnLogout(this.parent, e);
        }
        
        public virtual void MakeDirectory(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_MakeDirectoryEvent e = new _IFtpServerEvents_MakeDirectoryEvent(request, response);
            this.parent.RaiseOnMakeDirectory(this.parent, e);
        }
        
        public virtual void NameList(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_NameListEvent e = new _IFtpServerEvents_NameListEvent(request, response);
            this.parent.RaiseOnNameList(this.parent, e);
        }
        
        public virtual void RemoveDirectory(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_RemoveDirectoryEvent e = new _IFtpServerEvents_RemoveDirectoryEvent(request, response);
            this.parent.RaiseOnRemoveDirectory(this.parent, e);
        }
        
        public virtual void Rename(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_RenameEvent e = new _IFtpServerEvents_RenameEvent(request, response);
            this.parent.RaiseOnRename(this.parent, e);
        }
        
        public virtual void Retrieve(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_RetrieveEvent e = new _IFtpServerEvents_RetrieveEvent(request, response);
            this.parent.RaiseOnRetrieve(this.parent, e);
        }
        
        /// <summary>
        /// Session-level callbacks carry only the session object, not a request and response pair.
        /// Both the start and end callbacks wrap that single argument.
        /// </summary>
        public virtual void SessionInit(SolriVel.Session session)
        {
            _IFtpServerEvents_SessionInitEvent e = new _IFtpServerEvents_SessionInitEvent(session);
            this.parent.RaiseOnSessionInit(this.parent, e);
        }
        
        public virtual void SessionEnd(SolriVel.Session session)
        {
            _IFtpServerEvents_SessionEndEvent e = new _IFtpServerEvents_SessionEndEvent(session);
            this.parent.RaiseOnSessionEnd(this.parent, e);
        }
        
        /// <summary>
        /// This callback and Status are raised through RaiseOnSiteEvent and RaiseOnStatusEvent.
        /// Those names end in Event, unlike the other RaiseOn methods, so a rename on the parent
        /// must match these exact names.
        /// </summary>
        public virtual void Site(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_SiteEvent e = new _IFtpServerEvents_SiteEvent(request, response);
            this.parent.RaiseOnSiteEvent(this.parent, e);
        }
        
        public virtual void Status(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_StatusEvent e = new _IFtpServerEvents_StatusEvent(request, response);
            this.parent.RaiseOnStatusEvent(this.parent, e);
        }
        
        /// <summary>
        /// The unique flag is passed through untouched alongside request and response. It lets one
        /// callback serve both kinds of store, and handlers read it from the event object.
        /// </summary>
        public virtual void Store(SolriVel.Request request, SolriVel.Response response, bool unique)
        {
            _IFtpServerEvents_StoreEvent e = new _IFtpServerEvents_StoreEvent(request, response, unique);
            this.parent.RaiseOnStore(this.parent, e);
        }
        
        public virtual void StructureMount(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_StructureMountEvent e = new _IFtpServerEvents_StructureMountEvent(request, response);
            this.parent.RaiseOnStructureMount(this.parent, e);
        }
        
        public virtual void Append(SolriVel.Request request, SolriVel.Response response)
        {
            _IFtpServerEvents_AppendEvent e = new _IFtpServerEvents_AppendEvent(request, response);
            this.parent.RaiseOnAppend(this.parent, e);
        }
        
        /// <summary>
        /// Error reports use the session, the ErrorConstants value and the description text rather
        /// than a request and response. They are copied into the event object in that order before
        /// being raised on the parent.
        /// </summary>
        public virtual void Error(SolriVel.Session session, SolriVel.ErrorConstants number, string description)
        {
            _IFtpServerEvents_ErrorEvent e = new _IFtpServerEvents_ErrorEvent(session, number, description);
            this.parent.RaiseOnError(this.parent, e);
        }
    }
}
