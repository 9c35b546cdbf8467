namespace SolriVel
{
	using System;
	using System.Reflection;
	using System.Runtime.InteropServices;
	
	/// <summary>
	/// ISessions
	/// </summary>
	[Guid("456450D2-9C04-492F-BCB6-92E4106341E3")]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
	[DefaultMember("Item")]
	[ComImport]
	public interface ISessions : System.Collections.IEnumerable
	{
		/// <summary>
		/// Implements GetEnumerator().
		/// </summary>
		[DispId(-4)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		System.Collections.IEnumerator GetEnumerator();
		
		/// <summary>
		/// Disconnects all users.
		/// </summary>
		[DispId(3)]
		void Clear();
		
		/// <summary>
		/// Returns Session object.
		/// </summary>
		/// <param name="Index">Index of session.</param>
		/// <returns>Session object.</returns>
		[DispId(0)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Session Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
		
		/// <summary>
		/// Use this method to remove Session object from collection.
		/// </summary>
		/// <param name="Index">Index of session.</param>
		/// <returns>Session object that will be removed.</returns>
		[DispId(5)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Session Remove([In, MarshalAs(UnmanagedType.Struct)] object Index);
		
		/// <summary>
		/// Use this method to add Session object to collection.
		/// </summary>
		/// <param name="pSession">Session object to add.</param>
		[DispId(6)]
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		void Add([MarshalAs(UnmanagedType.Interface)] Session pSession);
	}
	
	/// <summary>
	/// ResponseClass
	/// </summary>
	[Guid("F005A9DF-8E70-407B-903E-CFDC5A8F348E")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	public partial class ResponseClass : IResponse, Response
	{
		/// <summary>
		/// Cancels currently running command.
		/// </summary>
		[DispId(5)]
		public virtual extern void Cancel();
	}
	
	/// <summary>
	/// SessionsClass
	/// </summary>
	[Guid("A1DF4D74-66F5-4277-9470-982C6FC4218C")]
	[ClassInterface(ClassInterfaceType.None)]
	[DefaultMember("Item")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ComImport]
	public partial class SessionsClass : ISessions, Sessions, System.Collections.IEnumerable
	{
		/// <summary>
		/// Implements GetEnumerator().
		/// </summary>
		[DispId(-4)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		public virtual extern System.Collections.IEnumerator GetEnumerator();
		
		/// <summary>
		/// Disconnects all users.
		/// </summary>
		[DispId(3)]
		public virtual extern void Clear();
		
		/// <summary>
		/// Returns Session object.
		/// </summary>
		/// <param name="Index">Index of session.</param>
		/// <returns>Session object.</returns>
		[DispId(0)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern Session Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
		
		/// <summary>
		/// Use this method to remove Session object from collection.
		/// </summary>
		/// <param name="Index">Index of session.</param>
		/// <returns>Session object that will be removed.</returns>
		[DispId(5)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern Session Remove([In, MarshalAs(UnmanagedType.Struct)] object Index);
		
		/// <summary>
		/// Use this method to add Session object to collection.
		/// </summary>
		/// <param name="pSession">Session object to add.</param>
		[DispId(6)]
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		public virtual extern void Add([MarshalAs(UnmanagedType.Interface)] Session pSession);
	}
	
	/// <summary>
	/// _IFtpServerEvents
	/// </summary>
	[Guid("B160D7A3-0DAA-4576-8B0A-6F295A093457")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[ComImport]
	public interface _IFtpServerEvents
	{
		/// <summary>
		/// Called when client sends command that was not recognized by server.
		/// </summary>
		[DispId(1)]
		void Command([MarshalAs(UnmanagedType.BStr)] string Cmd, [MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Fired on CDUP command.
		/// </summary>
		[DispId(2)]
		void ChangeDirectoryUp([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Fired on CWD command.
		/// </summary>
		[DispId(3)]
		void ChangeWorkingDirectory([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Fired on DELE command.
		/// </summary>
		[DispId(4)]
		void Delete([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Fired on HELP command.
		/// </summary>
		[DispId(5)]
		void Help([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Fired on LIST command. 
		/// </summary>
		[DispId(6)]
		void List([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Called on PASS and USER commands.
		/// </summary>
		[DispId(7)]
		void Login([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Called on QUIT command.
		/// </summary>
		[DispId(8)]
		void Logout([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Called on MKD command.
		/// </summary>
		[DispId(9)]
		void MakeDirectory([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Called on NLST command.
		/// </summary>
		[DispId(10)]
		void NameList([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Called on RMD command.
		/// </summary>
		[DispId(11)]
		void RemoveDirectory([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Called on RNTO command.
		/// </summary>
		[DispId(12)]
		void Rename([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Called on RETR command.
		/// </summary>
		[DispId(13)]
		void Retrieve([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Called when new user connects to server.
		/// </summary>
		[DispId(14)]
		void SessionInit([MarshalAs(UnmanagedType.Interface)] Session Session);
		
		/// <summary>
		/// Called when user disconnects.
		/// </summary>
		[DispId(15)]
		void SessionEnd([MarshalAs(UnmanagedType.Interface)] Session Session);
		
		/// <summary>
		/// Fired on SITE command.
		/// </summary>
		[DispId(16)]
		void Site([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Fired on STAT command.
		/// </summary>
		[DispId(17)]
		void Status([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Fired on STOR command.
		/// </summary>
		[DispId(18)]
		void Store([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response, bool Unique);
		
		/// <summary>
		/// Fired when client sends STRU command.
		/// </summary>
		[DispId(19)]
		void StructureMount([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Fired on APPE command.
		/// </summary>
		[DispId(20)]
		void Append([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
		
		/// <summary>
		/// Fired in case of network error, etc.
		/// </summary>
		[DispId(21)]
		void Error([MarshalAs(UnmanagedType.Interface)] Session Session, ErrorConstants Number, [MarshalAs(UnmanagedType.BStr)] string Description);
	}
	
	/// <summary>
	/// _IFtpServerEvents_AppendEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_AppendEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_ChangeDirectoryUpEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_ChangeDirectoryUpEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_ChangeWorkingDirectoryEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_ChangeWorkingDirectoryEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_CommandEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_CommandEventHandler([MarshalAs(UnmanagedType.BStr)] string Cmd, [MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_DeleteEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_DeleteEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_ErrorEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_ErrorEventHandler([MarshalAs(UnmanagedType.Interface)] Session Session, ErrorConstants Number, [MarshalAs(UnmanagedType.BStr)] string Description);
	
	/// <summary>
	/// _IFtpServerEvents_HelpEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_HelpEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_ListEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_ListEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_LoginEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_LoginEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_LogoutEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_LogoutEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_MakeDirectoryEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_MakeDirectoryEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_NameListEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_NameListEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_RemoveDirectoryEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_RemoveDirectoryEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_RenameEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_RenameEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_RetrieveEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_RetrieveEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_SessionEndEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_SessionEndEventHandler([MarshalAs(UnmanagedType.Interface)] Session Session);
	
	/// <summary>
	/// _IFtpServerEvents_SessionInitEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_SessionInitEventHandler([MarshalAs(UnmanagedType.Interface)] Session Session);
	
	/// <summary>
	/// _IFtpServerEvents_SiteEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_SiteEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_StatusEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_StatusEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
	
	/// <summary>
	/// _IFtpServerEvents_StoreEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_StoreEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response, bool Unique);
	
	/// <summary>
	/// _IFtpServerEvents_StructureMountEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void _IFtpServerEvents_StructureMountEventHandler([MarshalAs(UnmanagedType.Interface)] Request Request, [MarshalAs(UnmanagedType.Interface)] Response Response);
}
