/*
 * Declares the name-list handler signature: sender object plus name-list event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_NameListEventHandler(object sender, _IFtpServerEvents_NameListEvent e);
}
