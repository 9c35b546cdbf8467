/*
 * Declares the retrieve handler signature: sender object plus retrieve event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_RetrieveEventHandler(object sender, _IFtpServerEvents_RetrieveEvent e);
}
