/*
 * Handler type for the parameterless GetPutSuccess event, held in m_GetPutSuccessDelegate.
 */
namespace landeDex
{
    using System.Runtime.InteropServices;
    using System.Security;

    [ComVisible(false)]
    public delegate void __clsFTP_GetPutSuccessEventHandler();
}
