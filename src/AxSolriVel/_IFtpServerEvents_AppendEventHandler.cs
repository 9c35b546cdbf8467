/*
 * Declares the append handler signature: sender object plus append event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_AppendEventHandler(object sender, _IFtpServerEvents_AppendEvent e);
}
