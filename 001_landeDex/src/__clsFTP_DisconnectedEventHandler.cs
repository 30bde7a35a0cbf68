/*
 * Handler type for the parameterless Disconnected event, held in m_DisconnectedDelegate.
 */
namespace landeDex
{
    using System.Runtime.InteropServices;
    using System.Security;

    [ComVisible(false)]
    public delegate void __clsFTP_DisconnectedEventHandler();
}
