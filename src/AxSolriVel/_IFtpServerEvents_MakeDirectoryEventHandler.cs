/*
 * Declares the make-directory handler signature: sender plus its event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_MakeDirectoryEventHandler(object sender, _IFtpServerEvents_MakeDirectoryEvent e);
}
