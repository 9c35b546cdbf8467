/*
 * Declares the change-directory-up handler signature: sender plus its event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_ChangeDirectoryUpEventHandler(object sender, _IFtpServerEvents_ChangeDirectoryUpEvent e);
}
