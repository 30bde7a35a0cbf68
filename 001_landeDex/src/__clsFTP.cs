/*
 * Declares the dispatch interface through which the component raises its seven events; the sink
 * helper implements it. Calls arrive through IDispatch, matched by DispId rather than by name or
 * declaration order, so the DispIds must stay as they are. All parameters are by-ref [In, Out], so
 * a handler's assignments travel back to the caller.
 */
namespace landeDex
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;

    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("AAAAA8A7-516D-46E6-8DD6-0E3C6C60F757")]
    public interface __clsFTP
    {
        /// <summary>
        /// Currency marshaling turns the component's COM currency values into Decimal. Example: a
        /// count of 1500 bytes arrives as 1500 in lCurrentBytes.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void TransferProgress([In, Out, MarshalAs(UnmanagedType.Currency)] ref Decimal lCurrentBytes, [In, Out, MarshalAs(UnmanagedType.Currency)] ref Decimal lTotalBytes);
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Cancelled();
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FTPError([In, Out] ref int ErrorNumber, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Description);
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Connected();
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Disconnected();
        [DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GetPutSuccess();
        [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FTPEvent([In, Out] ref int EventNumber, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Description);
    }
}
