/*
 * Declares the site handler signature: sender object plus site event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_SiteEventHandler(object sender, _IFtpServerEvents_SiteEvent e);
}
