/*
 * Declares the status handler signature: sender object plus status event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_StatusEventHandler(object sender, _IFtpServerEvents_StatusEvent e);
}
