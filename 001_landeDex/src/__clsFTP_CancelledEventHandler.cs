/*
 * Handler type for the parameterless Cancelled event, held in m_CancelledDelegate.
 */
namespace landeDex
{
    using System.Runtime.InteropServices;
    using System.Security;

    [ComVisible(false)]
    public delegate void __clsFTP_CancelledEventHandler();
}
