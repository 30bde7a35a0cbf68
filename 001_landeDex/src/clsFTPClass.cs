namespace landeDex
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("E28D2080-FA36-41AC-8D8B-35AA9DC9DB8B"), ComSourceInterfaces("landeDex.__clsFTP\0\0"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FAppObject | TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FPreDeclId)]
    public class clsFTPClass : _clsFTP, clsFTP, __clsFTP_Event
    {
        [DispId(0x60070011), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string RFCCommand([MarshalAs(UnmanagedType.BStr)] ref string Command);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070015)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object PingHost([Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string HostName, [Optional, DefaultParameterValue(100)] ref int Timeout);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070016)]
        public virtual extern bool IsConnected();
        [DispId(0x60070017), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void CancelTransfer();
        [DispId(0x6803000f), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_UseLocalMachineTime(ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000f), SpecialName]
        public virtual extern bool get_UseLocalMachineTime();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000c), SpecialName]
        public virtual extern int get_FTPPort();
        [DispId(0x6803000c), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_FTPPort(ref int p0);
        [DispId(0x6803000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern int get_FTPTransmitBufferSize();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000b), SpecialName]
        public virtual extern void set_FTPTransmitBufferSize(ref int p0);
        [DispId(0x6803000a), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int get_FTPReceiveBufferSize();
        [DispId(0x6803000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_FTPReceiveBufferSize(ref int p0);
        [DispId(0x6007001a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool GetDirectoryListing([MarshalAs(UnmanagedType.BStr)] ref string sFilter);
        [DispId(0x6007001b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool Disconnect();
        [DispId(0x6007001d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Currency)]
        public virtual extern decimal GetRemoteFileSize([MarshalAs(UnmanagedType.BStr)] ref string sFile);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6007001f)]
        public virtual extern bool GetFileProgress([MarshalAs(UnmanagedType.BStr)] ref string sLocal, [MarshalAs(UnmanagedType.BStr)] ref string sRemote);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070020)]
        public virtual extern bool PutFileProgress([MarshalAs(UnmanagedType.BStr)] ref string sRemote, [MarshalAs(UnmanagedType.BStr)] ref string sLocal);
        [DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_ProxyServer([MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ProxyServer();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070021)]
        public virtual extern bool connect();
        [DispId(0x60070022), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetCurrDirectory();
        [DispId(0x60070023), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool SetCurrDirectory([MarshalAs(UnmanagedType.BStr)] ref string sDir);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070024)]
        public virtual extern bool DeleteFile([MarshalAs(UnmanagedType.BStr)] ref string sRemote);
        [DispId(0x60070025), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool CreateDirectory([MarshalAs(UnmanagedType.BStr)] ref string sDirectory);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070026)]
        public virtual extern bool RemoveDirectory([MarshalAs(UnmanagedType.BStr)] ref string sDirectory);
        [DispId(0x60070027), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool RenameFile([MarshalAs(UnmanagedType.BStr)] ref string sExisting, [MarshalAs(UnmanagedType.BStr)] ref string sNewName);
    }
}
