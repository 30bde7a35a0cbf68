/*
 * Receives the component's event calls as a COM sink and forwards each call to a delegate field,
 * doing nothing when that field is null. The event provider creates one instance per subscription,
 * sets one delegate and the Advise cookie, and uses the cookie later to unadvise it.
 */
namespace landeDex
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None exposes no generated class interface to COM, so the component
    /// reaches the sink only through the implemented __clsFTP dispatch interface.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsFTP_SinkHelper : __clsFTP
    {
        /// <summary>
        /// Each sink made by the provider's add_ methods carries exactly one non-null delegate
        /// among these seven fields.
        /// </summary>
        public __clsFTP_TransferProgressEventHandler m_TransferProgressDelegate;
        public __clsFTP_CancelledEventHandler m_CancelledDelegate;
        public __clsFTP_FTPErrorEventHandler m_FTPErrorDelegate;
        public __clsFTP_ConnectedEventHandler m_ConnectedDelegate;
        public __clsFTP_DisconnectedEventHandler m_DisconnectedDelegate;
        public __clsFTP_GetPutSuccessEventHandler m_GetPutSuccessDelegate;
        public __clsFTP_FTPEventEventHandler m_FTPEventDelegate;
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise; the provider passes it to Unadvise when this
        /// sink's handler is removed.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Arguments pass through by ref, so a value the handler assigns is written back into the
        /// caller's variables.
        /// </summary>
        public void TransferProgress(ref decimal lCurrentBytes, ref decimal lTotalBytes) => m_TransferProgressDelegate?.Invoke(ref lCurrentBytes, ref lTotalBytes);

        public void Cancelled() => m_CancelledDelegate?.Invoke();

        public void FTPError(ref int ErrorNumber, ref string Description) => m_FTPErrorDelegate?.Invoke(ref ErrorNumber, ref Description);

        public void Connected() => m_ConnectedDelegate?.Invoke();

        public void Disconnected() => m_DisconnectedDelegate?.Invoke();

        public void GetPutSuccess() => m_GetPutSuccessDelegate?.Invoke();

        public void FTPEvent(ref int EventNumber, ref string Description) => m_FTPEventDelegate?.Invoke(ref EventNumber, ref Description);

        /// <summary>
        /// Internal, so only this assembly builds sinks; every delegate starts null and the cookie
        /// starts at zero until the provider advises the sink.
        /// </summary>
        internal __clsFTP_SinkHelper()
        {
            m_dwCookie = 0;
            m_TransferProgressDelegate = null;
            m_CancelledDelegate = null;
            m_FTPErrorDelegate = null;
            m_ConnectedDelegate = null;
            m_DisconnectedDelegate = null;
            m_GetPutSuccessDelegate = null;
            m_FTPEventDelegate = null;
        }
    }
}
