/*
 * Declares the error handler signature: sender object plus error event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_ErrorEventHandler(object sender, _IFtpServerEvents_ErrorEvent e);
}
