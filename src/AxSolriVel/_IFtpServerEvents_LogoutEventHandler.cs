/*
 * Declares the logout handler signature: sender object plus logout event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_LogoutEventHandler(object sender, _IFtpServerEvents_LogoutEvent e);
}
