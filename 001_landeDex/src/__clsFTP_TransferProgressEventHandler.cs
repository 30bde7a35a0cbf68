/*
 * Handler type for TransferProgress: current and total byte counts, both by reference, marshaled
 * between COM currency and Decimal.
 */
namespace landeDex
{
    using System;
    using System.Runtime.InteropServices;
    using System.Security;

    [ComVisible(false)]
    public delegate void __clsFTP_TransferProgressEventHandler([In, Out, MarshalAs(UnmanagedType.Currency)] ref Decimal lCurrentBytes, [In, Out, MarshalAs(UnmanagedType.Currency)] ref Decimal lTotalBytes);
}
