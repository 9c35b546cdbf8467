/*
 * Declares the list handler signature: sender object plus list event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_ListEventHandler(object sender, _IFtpServerEvents_ListEvent e);
}
