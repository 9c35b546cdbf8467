/*
 * Declares the session-init handler signature: sender plus session-init event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_SessionInitEventHandler(object sender, _IFtpServerEvents_SessionInitEvent e);
}
