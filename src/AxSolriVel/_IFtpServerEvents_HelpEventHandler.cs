/*
 * Declares the help handler signature: sender object plus help event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_HelpEventHandler(object sender, _IFtpServerEvents_HelpEvent e);
}
