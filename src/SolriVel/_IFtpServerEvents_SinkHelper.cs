/*
 * Receives FTP server event callbacks through the _IFtpServerEvents interface and forwards each
 * one to a matching delegate field. Each interface method checks its own delegate and, if one is
 * set, calls it with the same arguments in the same order. If a delegate is unset, that event is
 * dropped and nothing is thrown. The delegate fields are public, so code outside the class decides
 * which events reach handlers by assigning them. The constructor is internal, so only code in this
 * assembly can create an instance.
 */
namespace SolriVel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;


/// <summary>
/// ClassInterfaceType.None keeps COM from generating a class interface, so COM callers see this
/// object only through the interfaces it implements, such as _IFtpServerEvents. FHidden marks the
/// type as hidden in type library browsers.
/// </summary>
[ClassInterface(ClassInterfaceType.None)]
[TypeLibType(TypeLibTypeFlags.FHidden)]
public sealed class _IFtpServerEvents_SinkHelper : _IFtpServerEvents {
	/// <summary>
	/// There is one delegate per event method. A null field means no handler is attached, and that
	/// event is ignored.
	/// </summary>
	public _IFtpServerEvents_CommandEventHandler m_CommandDelegate;
	public _IFtpServerEvents_ChangeDirectoryUpEventHandler m_ChangeDirectoryUpDelegate;
	public _IFtpServerEvents_ChangeWorkingDirectoryEventHandler m_ChangeWorkingDirectoryDelegate;
	public _IFtpServerEvents_DeleteEventHandler m_DeleteDelegate;
	public _IFtpServerEvents_HelpEventHandler m_HelpDelegate;
	public _IFtpServerEvents_ListEventHandler m_ListDelegate;
	public _IFtpServerEvents_LoginEventHandler m_LoginDelegate;
	public _IFtpServerEvents_LogoutEventHandler m_LogoutDelegate;
	public _IFtpServerEvents_MakeDirectoryEventHandler m_MakeDirectoryDelegate;
	public _IFtpServerEvents_NameListEventHandler m_NameListDelegate;
	public _IFtpServerEvents_RemoveDirectoryEventHandler m_RemoveDirectoryDelegate;
	public _IFtpServerEvents_RenameEventHandler m_RenameDelegate;
	public _IFtpServerEvents_RetrieveEventHandler m_RetrieveDelegate;
	public _IFtpServerEvents_SessionInitEventHandler m_SessionInitDelegate;
	public _IFtpServerEvents_SessionEndEventHandler m_SessionEndDelegate;
	public _IFtpServerEvents_SiteEventHandler m_SiteDelegate;
	public _IFtpServerEvents_StatusEventHandler m_StatusDelegate;
	public _IFtpServerEvents_StoreEventHandler m_StoreDelegate;
	public _IFtpServerEvents_StructureMountEventHandler m_StructureMountDelegate;
	public _IFtpServerEvents_AppendEventHandler m_AppendDelegate;
	public _IFtpServerEvents_ErrorEventHandler m_ErrorDelegate;
	/// <summary>
	/// This integer starts at 0 in the constructor, and nothing else in this class reads or changes
	/// it.
	/// </summary>
	public int m_dwCookie;

	// Methods
	public void Command(string a, Request b, Response c)
	{
		// The null check is what allows an event with no handler. Without it, invoking a null
		// delegate would throw NullReferenceException back into the caller of this interface
		// method.
		if (this.m_CommandDelegate != null)
		{
			this.m_CommandDelegate(a, b, c);
		}
	}

	public void ChangeDirectoryUp(Request a, Response b)
	{
		if (this.m_ChangeDirectoryUpDelegate != null)
		{
			this.m_ChangeDirectoryUpDelegate(a, b);
		}
	}

	public void ChangeWorkingDirectory(Request a, Response b)
	{
		if (this.m_ChangeWorkingDirectoryDelegate != null)
		{
			this.m_ChangeWorkingDirectoryDelegate(a, b);
		}
	}

	public void Delete(Request a, Response b)
	{
		if (this.m_DeleteDelegate != null)
		{
			this.m_DeleteDelegate(a, b);
		}
	}

	public void Help(Request a, Response b)
	{
		if (this.m_HelpDelegate != null)
		{
			this.m_HelpDelegate(a, b);
		}
	}

	public void List(Request a, Response b)
	{
		if (this.m_ListDelegate != null)
		{
			this.m_ListDelegate(a, b);
		}
	}

	public void Login(Request a, Response b)
	{
		if (this.m_LoginDelegate != null)
		{
			this.m_LoginDelegate(a, b);
		}
	}

	public void Logout(Request a, Response b)
	{
		if (this.m_LogoutDelegate != null)
		{
			this.m_LogoutDelegate(a, b);
		}
	}

	public void MakeDirectory(Request a, Response b)
	{
		if (this.m_MakeDirectoryDelegate != null)
		{
			this.m_MakeDirectoryDelegate(a, b);
		}
	}

	public void NameList(Request a, Response b)
	{
		if (this.m_NameListDelegate != null)
		{
			this.m_NameListDelegate(a, b);
		}
	}

	public void RemoveDirectory(Request a, Response b)
	{
		if (this.m_RemoveDirectoryDelegate != null)
		{
			this.m_RemoveDirectoryDelegate(a, b);
		}
	}

	public void Rename(Request a, Response b)
	{
		if (this.m_RenameDelegate != null)
		{
			this.m_RenameDelegate(a, b);
		}
	}

	public void Retrieve(Request a, Response b)
	{
		if (this.m_RetrieveDelegate != null)
		{
			this.m_RetrieveDelegate(a, b);
		}
	}

	/// <summary>
	/// SessionInit and SessionEnd pass only the Session, because these events carry no Request or
	/// Response pair.
	/// </summary>
	public void SessionInit(Session a)
	{
		if (this.m_SessionInitDelegate != null)
		{
			this.m_SessionInitDelegate(a);
		}
	}

	public void SessionEnd(Session a)
	{
		if (this.m_SessionEndDelegate != null)
		{
			this.m_SessionEndDelegate(a);
		}
	}

	public void Site(Request a, Response b)
	{
		if (this.m_SiteDelegate != null)
		{
			this.m_SiteDelegate(a, b);
		}
	}

	public void Status(Request a, Response b)
	{
		if (this.m_StatusDelegate != null)
		{
			this.m_StatusDelegate(a, b);
		}
	}

	/// <summary>
	/// Store is the only request event with a third argument. The bool c is forwarded unchanged to
	/// the handler, and this code gives it no meaning.
	/// </summary>
	public void Store(Request a, Response b, bool c)
	{
		if (this.m_StoreDelegate != null)
		{
			this.m_StoreDelegate(a, b, c);
		}
	}

	public void StructureMount(Request a, Response b)
	{
		if (this.m_StructureMountDelegate != null)
		{
			this.m_StructureMountDelegate(a, b);
		}
	}

	public void Append(Request a, Response b)
	{
		if (this.m_AppendDelegate != null)
		{
			this.m_AppendDelegate(a, b);
		}
	}

	/// <summary>
	/// Error reports a Session, an ErrorConstants value and a string. All three go to the handler
	/// unchanged, and no value comes back.
	/// </summary>
	public void Error(Session a, ErrorConstants b, string c)
	{
		if (this.m_ErrorDelegate != null)
		{
			this.m_ErrorDelegate(a, b, c);
		}
	}

	// Constructors
	internal _IFtpServerEvents_SinkHelper()
	{
		// These explicit assignments match the defaults the runtime already gives fields. Every
		// handler therefore starts unset, and every event is ignored until a delegate is assigned.
		this.m_dwCookie = 0;
		this.m_CommandDelegate = null;
		this.m_ChangeDirectoryUpDelegate = null;
		this.m_ChangeWorkingDirectoryDelegate = null;
		this.m_DeleteDelegate = null;
		this.m_HelpDelegate = null;
		this.m_ListDelegate = null;
		this.m_LoginDelegate = null;
		this.m_LogoutDelegate = null;
		this.m_MakeDirectoryDelegate = null;
		this.m_NameListDelegate = null;
		this.m_RemoveDirectoryDelegate = null;
		this.m_RenameDelegate = null;
		this.m_RetrieveDelegate = null;
		this.m_SessionInitDelegate = null;
		this.m_SessionEndDelegate = null;
		this.m_SiteDelegate = null;
		this.m_StatusDelegate = null;
		this.m_StoreDelegate = null;
		this.m_StructureMountDelegate = null;
		this.m_AppendDelegate = null;
		this.m_ErrorDelegate = null;
	}
}
