/*
 * Declares the store handler signature: sender object plus store event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_StoreEventHandler(object sender, _IFtpServerEvents_StoreEvent e);
}
