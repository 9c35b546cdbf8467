/*
 * Declares the delete handler signature: sender object plus delete event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_DeleteEventHandler(object sender, _IFtpServerEvents_DeleteEvent e);
}
