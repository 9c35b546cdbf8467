/*
 * Declares the change-working-directory handler signature: sender plus its event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_ChangeWorkingDirectoryEventHandler(object sender, _IFtpServerEvents_ChangeWorkingDirectoryEvent e);
}
