/*
 * Declares the structure-mount handler signature: sender plus its event arguments.
 */
namespace AxSolriVel
{
    public delegate void _IFtpServerEvents_StructureMountEventHandler(object sender, _IFtpServerEvents_StructureMountEvent e);
}
