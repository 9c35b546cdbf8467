/*
 * Declares the rename handler signature: sender object plus rename event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_RenameEventHandler(object sender, _IFtpServerEvents_RenameEvent e);
}
