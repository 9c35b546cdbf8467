/*
 * Declares the remove-directory handler signature: sender plus its event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_RemoveDirectoryEventHandler(object sender, _IFtpServerEvents_RemoveDirectoryEvent e);
}
