/*
 * Declares the dual interface of the component's directory listing. Count returns the number of
 * entries, and Item returns one clsDirectoryItem interface for an index.
 */
namespace landeDex
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;

    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("A9C7ADAD-76B0-4B47-B657-14780BE60D94")]
    public interface _clsDirectoryList
    {
        /// <summary>
        /// The index is marshaled by reference as a VARIANT, so any boxed value can be passed.
        /// </summary>
        [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        clsDirectoryItem Item([In, Out, MarshalAs(UnmanagedType.Struct)] ref object Index);
        [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall)]
        int Count();
    }
}
