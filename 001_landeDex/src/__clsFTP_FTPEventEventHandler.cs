/*
 * Handler type for FTPEvent: an event number and a BSTR description, both by reference.
 */
namespace landeDex
{
    using System.Runtime.InteropServices;
    using System.Security;

    [ComVisible(false)]
    public delegate void __clsFTP_FTPEventEventHandler([In, Out] ref int EventNumber, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Description);
}
