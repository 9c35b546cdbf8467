/*
 * Declares the command handler signature: sender object plus command event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_CommandEventHandler(object sender, _IFtpServerEvents_CommandEvent e);
}
