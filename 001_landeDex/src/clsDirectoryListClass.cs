namespace landeDex
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("B78D633D-0D87-44BF-93B2-409EEA43A9D1"), ClassInterface(ClassInterfaceType.None)]
    public class clsDirectoryListClass : _clsDirectoryList, clsDirectoryList
    {
        [DispId(0x60070002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern clsDirectoryItem Item([MarshalAs(UnmanagedType.Struct)] ref object Index);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070003)]
        public virtual extern int Count();
    }
}
