/*
 * Declares the session-end handler signature: sender plus session-end event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_SessionEndEventHandler(object sender, _IFtpServerEvents_SessionEndEvent e);
}
