/*
 * Declares the COM dual interface through which COM clients drive the FTP client implemented by
 * clsFTPClass: connection settings, session commands, file transfers and the directory listing.
 * Each method is a runtime-implemented stub dispatched by its DispId. Because the interface is
 * dual, the member order fixes the vtable layout, so reordering members or changing DispIds
 * changes the contract for existing COM callers. Properties appear in two forms: get_/set_ method
 * pairs that share one DispId, with setters taking the value by ref, and plain C# properties at
 * the end.
 */
namespace landeDex
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("1C8CA57B-B3FD-4CDB-A94D-128167D8D8B1"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _clsFTP
    {
        /// <summary>
        /// Sends Command as a raw control line and returns the server's whole reply, code included;
        /// clsFTPClass returns an empty string on an error reply or any failure.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070011)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string RFCCommand([MarshalAs(UnmanagedType.BStr)] ref string Command);
        /// <summary>
        /// Returns a Variant: the round-trip time in milliseconds on success, otherwise false. An
        /// empty HostName falls back to the HostName property, and Timeout defaults to 100
        /// milliseconds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070015)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object PingHost([Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string HostName, [Optional, DefaultParameterValue(100)] ref int Timeout);
        [DispId(0x60070016), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsConnected();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070017)]
        void CancelTransfer();
        /// <summary>
        /// When true, listing times are taken as UTC and converted to local time before they are
        /// stored in Directory.
        /// </summary>
        [DispId(0x6803000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_UseLocalMachineTime(ref bool value);
        [DispId(0x6803000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        bool get_UseLocalMachineTime();
        /// <summary>
        /// The port for the control connection, default 21; with a proxy set, it is the port
        /// dialled on the proxy.
        /// </summary>
        [DispId(0x6803000c), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_FTPPort();
        [DispId(0x6803000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_FTPPort(ref int value);
        /// <summary>
        /// The block size in bytes for uploads; the receive size below is the block size for
        /// downloads.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000b)]
        int get_FTPTransmitBufferSize();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000b), SpecialName]
        void set_FTPTransmitBufferSize(ref int value);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000a)]
        int get_FTPReceiveBufferSize();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x6803000a)]
        void set_FTPReceiveBufferSize(ref int value);
        /// <summary>
        /// Replaces Directory's entries with those whose names match the wildcard sFilter, compared
        /// case-insensitively; returns false if the listing fails.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6007001a)]
        bool GetDirectoryListing([MarshalAs(UnmanagedType.BStr)] ref string sFilter);
        [DispId(0x6007001b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Disconnect();
        /// <summary>
        /// Marshaled as a COM Currency; clsFTPClass returns -1 when the size cannot be read.
        /// </summary>
        [DispId(0x6007001d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Currency)]
        decimal GetRemoteFileSize([MarshalAs(UnmanagedType.BStr)] ref string sFile);
        /// <summary>
        /// Downloads sRemote into sLocal, local path first, while PutFileProgress takes the remote
        /// path first; both raise TransferProgress and return false when cancelled.
        /// </summary>
        [DispId(0x6007001f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetFileProgress([MarshalAs(UnmanagedType.BStr)] ref string sLocal, [MarshalAs(UnmanagedType.BStr)] ref string sRemote);
        [DispId(0x60070020), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool PutFileProgress([MarshalAs(UnmanagedType.BStr)] ref string sRemote, [MarshalAs(UnmanagedType.BStr)] ref string sLocal);
        /// <summary>
        /// A non-empty ProxyServer makes connect dial the proxy instead of HostName and log in as
        /// UserName@HostName.
        /// </summary>
        [SpecialName, DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_ProxyServer([MarshalAs(UnmanagedType.BStr)] ref string value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030008), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ProxyServer();
        /// <summary>
        /// Must succeed before the session commands below, which otherwise fail and raise FTPError.
        /// </summary>
        [DispId(0x60070021), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool connect();
        [DispId(0x60070022), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCurrDirectory();
        [DispId(0x60070023), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetCurrDirectory([MarshalAs(UnmanagedType.BStr)] ref string sDir);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60070024)]
        bool DeleteFile([MarshalAs(UnmanagedType.BStr)] ref string sRemote);
        [DispId(0x60070025), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CreateDirectory([MarshalAs(UnmanagedType.BStr)] ref string sDirectory);
        [DispId(0x60070026), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool RemoveDirectory([MarshalAs(UnmanagedType.BStr)] ref string sDirectory);
        [DispId(0x60070027), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool RenameFile([MarshalAs(UnmanagedType.BStr)] ref string sExisting, [MarshalAs(UnmanagedType.BStr)] ref string sNewName);
        /// <summary>
        /// HostName, UserName and Password are read by connect and sent unchanged in the USER and
        /// PASS commands.
        /// </summary>
        string HostName { get; set; }
        string UserName { get; set; }
        string Password { get; set; }
        bool PassiveMode { get; set; }
        nb_TransferType TransferType { get; set; }
        /// <summary>
        /// Holds the entries from the most recent GetDirectoryListing.
        /// </summary>
        clsDirectoryList Directory { get; }
    }
}
