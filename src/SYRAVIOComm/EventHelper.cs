using System;
using System.Runtime.InteropServices;
namespace SYRAVIO.Comm
{
	/// <summary>
	/// Hook helper class to intercept the message loop which is installed by the
	/// SuperCom.dll
	/// </summary>
	public class EventHelper
	{
		/// <summary>
		/// Index passed to Get/SetWindowLong to read or replace the window procedure.
		/// </summary>
		private const int GWL_WNDPROC   = ( -4 );
		/// <summary>
		/// All hook state is static, so only one window per process is subclassed.
		/// </summary>
		private static IntPtr stm_SuperComWndProc;
		private static WNDPROC stm_SubWndProc;
		private static IntPtr stm_hWindowHandle;

		/// <summary>
		/// Class constructor
		/// </summary>
		/// <param name="hWindowHandle"></param>
		public EventHelper(IntPtr hWindowHandle)
		{
			// The first non-zero handle wins; later instances with another handle leave the hook
			// unchanged.
			if ((stm_hWindowHandle == IntPtr.Zero) && (hWindowHandle != IntPtr.Zero))
			{
				stm_hWindowHandle = hWindowHandle;
				// The current procedure is saved before it is replaced, so every message can be
				// forwarded and the procedure restored later.
				stm_SuperComWndProc = (IntPtr) GetWindowLong(hWindowHandle, GWL_WNDPROC);
				// Held in a static field so the GC cannot collect the delegate while Windows holds
				// the thunk pointer to it.
				stm_SubWndProc = new WNDPROC(SubWindowProc);
				// This overload marshals the delegate to a native function pointer.
				SetWindowLong(hWindowHandle, GWL_WNDPROC, stm_SubWndProc);
			}
		}

		/// <summary>
		/// Function to call the WndProc of the SuperCom.dll, read the 
		/// hWnd with ComGet PP_MESSAGEHWND property from Parameter Port 0
		/// </summary>
		/// <param name="msg"></param>
		/// <param name="wParam"></param>
		/// <param name="lParam"></param>
		/// <returns></returns>
		private static int CallSuperComWndProc(int msg, int wParam, int lParam)
		{
			int l_Ret = 0;
			// With no saved procedure the message gets 0.
			if (stm_SuperComWndProc != IntPtr.Zero)
			{
				// Forwarding continues after unhooking, so WM_DESTROY still reaches the dll's
				// procedure.
				l_Ret = CallWindowProc(stm_SuperComWndProc, stm_hWindowHandle, msg, wParam, lParam);
			}
			return l_Ret;
		}


		/// <summary>
		/// Dedelegations of the callback proc
		/// </summary>
		public delegate int WNDPROC( IntPtr hwnd, int msg, int wParam, int lParam);

		#region Destructor

		/// <summary>
		/// Class destructor
		/// </summary>
		~EventHelper()
		{
			// deinstall the subclassing

			if ((stm_SubWndProc != null) && (stm_SubWndProc == GetWindowProc(stm_hWindowHandle, GWL_WNDPROC)))
			{
				// reactivate the previously attached window procedule
				SetWindowLong(stm_hWindowHandle, GWL_WNDPROC, stm_SuperComWndProc);
			}

		}
		#endregion
		#region "Pinvokes"
		
		/// <summary>
		/// Pinvoke definitions
		/// </summary>
		/// <param name="hwnd"></param>
		/// <param name="nIndex"></param>
		/// <returns></returns>
		[DllImport("user32", EntryPoint="GetWindowLong", CallingConvention=CallingConvention.StdCall)]
		private static extern int GetWindowLong( IntPtr hwnd, int nIndex );
		
		/// <summary>
		/// Pinvoke definitions
		/// </summary>
		/// <param name="hwnd"></param>
		/// <param name="nIndex"></param>
		/// <param name="dwNewLong"></param>
		/// <returns></returns>
		[DllImport("user32", EntryPoint="SetWindowLong", CallingConvention=CallingConvention.StdCall)]
		private static extern int SetWindowLong( IntPtr hwnd, int nIndex, IntPtr dwNewLong );

		/// <summary>
		/// Pinvoke definitions
		/// </summary>
		/// <param name="hwnd"></param>
		/// <param name="nIndex"></param>
		/// <param name="pWndProc"></param>
		/// <returns></returns>
		[DllImport("user32", EntryPoint="SetWindowLong", CallingConvention=CallingConvention.StdCall)]
		private static extern int SetWindowLong(IntPtr hwnd, int nIndex, WNDPROC pWndProc );
		
		/// <summary>
		/// Pinvoke definitions
		/// </summary>
		/// <param name="hwnd"></param>
		/// <param name="nIndex"></param>
		/// <returns></returns>
		[DllImport("user32",EntryPoint="GetWindowLongW", ExactSpelling=true, CallingConvention=CallingConvention.StdCall)]
		private static extern WNDPROC GetWindowProc(IntPtr hwnd, int nIndex);

		/// <summary>
		/// Pinvoke definitions
		/// </summary>
		/// <param name="WndProc"></param>
		/// <param name="hwnd"></param>
		/// <param name="msg"></param>
		/// <param name="wParam"></param>
		/// <param name="lParam"></param>
		/// <returns></returns>
		[DllImport("user32", EntryPoint="CallWindowProc", CallingConvention=CallingConvention.StdCall)]
		private static extern int CallWindowProc( IntPtr WndProc, IntPtr hwnd, int msg, int wParam, int lParam);
		#endregion

		/// <summary>
		/// SubWindowProc
		/// </summary>
		/// <param name="hwnd"></param>
		/// <param name="msg"></param>
		/// <param name="wParam"></param>
		/// <param name="lParam"></param>
		/// <returns></returns>
		protected static int SubWindowProc(IntPtr hwnd, int msg, int wParam, int lParam)
		{
			// On destroy the window procedure has to be unhooked, otherwise it is not ensured that
			// SuperCom.Dll can still reach its window procedure once the window and its memory are gone.

			// get the message WM_DESTROY
			if (msg == 0x0002)
			{
				// only if attach = detach otherwiese another process could be destroyed the other process
				if (stm_SubWndProc != null)
				{
					// The original procedure is restored only while this hook is still the current
					// one. If another subclass was installed on top, restoring here would remove
					// it.
					if (stm_SubWndProc == GetWindowProc(stm_hWindowHandle, GWL_WNDPROC))
					{
						// reactivate the previously attached window procedule
						SetWindowLong(stm_hWindowHandle, GWL_WNDPROC, stm_SuperComWndProc);
						// Clearing the delegate stops the finalizer from restoring a second time.
						stm_SubWndProc = null;
					}
				}
			}

			// Call the window procedure of SuperCom.dll
			return CallSuperComWndProc(msg, wParam, lParam);
		}

	}
}
