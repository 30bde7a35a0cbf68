/*
 * Declares the component's seven events as .NET events. The event provider maps adding and
 * removing a handler onto the component's connection point for the __clsFTP sink interface.
 */
namespace landeDex
{
    using System.Runtime.InteropServices;

    [ComVisible(false), ComEventInterface(typeof(__clsFTP), typeof(__clsFTP_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsFTP_Event
    {
        event __clsFTP_TransferProgressEventHandler TransferProgress;
        event __clsFTP_CancelledEventHandler Cancelled;
        event __clsFTP_FTPErrorEventHandler FTPError;
        event __clsFTP_ConnectedEventHandler Connected;
        event __clsFTP_DisconnectedEventHandler Disconnected;
        event __clsFTP_GetPutSuccessEventHandler GetPutSuccess;
        event __clsFTP_FTPEventEventHandler FTPEvent;
    }
}
