/*
 * Handler type for FTPError: an error number and a BSTR description, both by reference.
 */
namespace landeDex
{
    using System.Runtime.InteropServices;
    using System.Security;

    [ComVisible(false)]
    public delegate void __clsFTP_FTPErrorEventHandler([In, Out] ref int ErrorNumber, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Description);
}
