// STAND-IN, not the vendor's code: the ActiveX wrapper AxSolriVel.AxFtpServer for the SolriVel FTP
// server control, which cannot be had here. It hosts the stand-in server SolriVel.FtpServerClass
// (stubs/SolriVel/SolriVel.Server.cs), passes its events on through AxFtpServerEventMulticaster and
// raises them on the form's thread. It makes no window: it is invisible at run time.
// Members: only those the FTP server program (004) uses.
namespace AxSolriVel
{
    using System.Windows.Forms;

    public class AxFtpServer : AxHost
    {
        readonly SolriVel.FtpServerClass ocx = new SolriVel.FtpServerClass();

        public AxFtpServer() : base("00000000-0000-0000-0000-000000000000")
        {
            ocx.Sink = new AxFtpServerEventMulticaster(this);
        }

        /// <summary>The control has no window: nothing is shown or drawn.</summary>
        protected override void CreateHandle()
        {
        }

        public virtual string LogDirectory { get => ocx.LogDirectory; set => ocx.LogDirectory = value; }
        public virtual string SystemName { get => ocx.SystemName; set => ocx.SystemName = value; }
        public virtual string WelcomeMessage { get => ocx.WelcomeMessage; set => ocx.WelcomeMessage = value; }
        public virtual int MaxIdleTime { get => ocx.MaxIdleTime; set => ocx.MaxIdleTime = value; }
        public virtual string QuitMessage { get => ocx.QuitMessage; set => ocx.QuitMessage = value; }
        public virtual bool EndEvent { get => ocx.EndEvent; set => ocx.EndEvent = value; }
        public virtual bool UseControlAddressForPassive { get => ocx.UseControlAddressForPassive; set => ocx.UseControlAddressForPassive = value; }
        public virtual SolriVel.Sessions Sessions => ocx.Sessions;
        public virtual void Start(string Root)
        {
            ocx.Synchronizer = TopLevelControl;
            ocx.Start(Root);
        }
        public virtual void Stop() => ocx.Stop();

        public event _IFtpServerEvents_AppendEventHandler Append;
        public event _IFtpServerEvents_ChangeDirectoryUpEventHandler ChangeDirectoryUp;
        public event _IFtpServerEvents_ChangeWorkingDirectoryEventHandler ChangeWorkingDirectory;
        public event _IFtpServerEvents_CommandEventHandler Command;
        public event _IFtpServerEvents_DeleteEventHandler Delete;
        public event _IFtpServerEvents_ErrorEventHandler Error;
        public event _IFtpServerEvents_HelpEventHandler Help;
        public event _IFtpServerEvents_ListEventHandler List;
        public event _IFtpServerEvents_LoginEventHandler Login;
        public event _IFtpServerEvents_LogoutEventHandler Logout;
        public event _IFtpServerEvents_MakeDirectoryEventHandler MakeDirectory;
        public event _IFtpServerEvents_NameListEventHandler NameList;
        public event _IFtpServerEvents_RemoveDirectoryEventHandler RemoveDirectory;
        public event _IFtpServerEvents_RenameEventHandler Rename;
        public event _IFtpServerEvents_RetrieveEventHandler Retrieve;
        public event _IFtpServerEvents_SessionEndEventHandler SessionEnd;
        public event _IFtpServerEvents_SessionInitEventHandler SessionInit;
        public event _IFtpServerEvents_SiteEventHandler SiteEvent;
        public event _IFtpServerEvents_StatusEventHandler StatusEvent;
        public event _IFtpServerEvents_StoreEventHandler Store;
        public event _IFtpServerEvents_StructureMountEventHandler StructureMount;

        internal void RaiseOnAppend(object sender, _IFtpServerEvents_AppendEvent e) => Append?.Invoke(sender, e);
        internal void RaiseOnChangeDirectoryUp(object sender, _IFtpServerEvents_ChangeDirectoryUpEvent e) => ChangeDirectoryUp?.Invoke(sender, e);
        internal void RaiseOnChangeWorkingDirectory(object sender, _IFtpServerEvents_ChangeWorkingDirectoryEvent e) => ChangeWorkingDirectory?.Invoke(sender, e);
        internal void RaiseOnCommand(object sender, _IFtpServerEvents_CommandEvent e) => Command?.Invoke(sender, e);
        internal void RaiseOnDelete(object sender, _IFtpServerEvents_DeleteEvent e) => Delete?.Invoke(sender, e);
        internal void RaiseOnError(object sender, _IFtpServerEvents_ErrorEvent e) => Error?.Invoke(sender, e);
        internal void RaiseOnHelp(object sender, _IFtpServerEvents_HelpEvent e) => Help?.Invoke(sender, e);
        internal void RaiseOnList(object sender, _IFtpServerEvents_ListEvent e) => List?.Invoke(sender, e);
        internal void RaiseOnLogin(object sender, _IFtpServerEvents_LoginEvent e) => Login?.Invoke(sender, e);
        internal void RaiseOnLogout(object sender, _IFtpServerEvents_LogoutEvent e) => Logout?.Invoke(sender, e);
        internal void RaiseOnMakeDirectory(object sender, _IFtpServerEvents_MakeDirectoryEvent e) => MakeDirectory?.Invoke(sender, e);
        internal void RaiseOnNameList(object sender, _IFtpServerEvents_NameListEvent e) => NameList?.Invoke(sender, e);
        internal void RaiseOnRemoveDirectory(object sender, _IFtpServerEvents_RemoveDirectoryEvent e) => RemoveDirectory?.Invoke(sender, e);
        internal void RaiseOnRename(object sender, _IFtpServerEvents_RenameEvent e) => Rename?.Invoke(sender, e);
        internal void RaiseOnRetrieve(object sender, _IFtpServerEvents_RetrieveEvent e) => Retrieve?.Invoke(sender, e);
        internal void RaiseOnSessionEnd(object sender, _IFtpServerEvents_SessionEndEvent e) => SessionEnd?.Invoke(sender, e);
        internal void RaiseOnSessionInit(object sender, _IFtpServerEvents_SessionInitEvent e) => SessionInit?.Invoke(sender, e);
        internal void RaiseOnSiteEvent(object sender, _IFtpServerEvents_SiteEvent e) => SiteEvent?.Invoke(sender, e);
        internal void RaiseOnStatusEvent(object sender, _IFtpServerEvents_StatusEvent e) => StatusEvent?.Invoke(sender, e);
        internal void RaiseOnStore(object sender, _IFtpServerEvents_StoreEvent e) => Store?.Invoke(sender, e);
        internal void RaiseOnStructureMount(object sender, _IFtpServerEvents_StructureMountEvent e) => StructureMount?.Invoke(sender, e);
    }
}
