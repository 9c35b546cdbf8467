/*
 * Declares the login handler signature: sender object plus login event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_LoginEventHandler(object sender, _IFtpServerEvents_LoginEvent e);
}
