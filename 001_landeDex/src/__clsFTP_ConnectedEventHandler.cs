/*
 * Handler type for the parameterless Connected event, held in m_ConnectedDelegate.
 */
namespace landeDex
{
    using System.Runtime.InteropServices;
    using System.Security;

    [ComVisible(false)]
    public delegate void __clsFTP_ConnectedEventHandler();
}
