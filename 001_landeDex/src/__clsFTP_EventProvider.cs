/*
 * Maps .NET event subscriptions onto a COM connection point. The constructor keeps the component's
 * connection point container. The first add_ call runs Init, which looks up the connection point
 * and creates the sink list. Each add_ advises a new sink holding one handler. Each remove_
 * unadvises the first sink with an equal handler for that event and drops it from the list. Every
 * add and remove locks on the instance. The connection point and the list are set up together and
 * cleared together, when the last sink is removed.
 */
namespace landeDex
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    internal sealed class __clsFTP_EventProvider : IDisposable
    {
        /// <summary>
        /// Set only by the constructor; it is the source that Init queries for the connection
        /// point.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds the sinks for all seven events together, in subscription order; null before the
        /// first add_ and again after the last sink is removed.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means not initialised: add_ methods test it to decide whether to run Init.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Init replaces the sink list with a new empty one, so it may run only while no sinks are
        /// held; the null checks in the add_ methods guarantee this. If the container has no
        /// connection point for this GUID, FindConnectionPoint's failure HRESULT surfaces as an
        /// exception and nothing is stored.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmpConnectionPoint = null;
            Guid tmp_guid = typeof(__clsFTP).GUID;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp_guid, out tmpConnectionPoint);
            this.m_ConnectionPoint = tmpConnectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Every call advises a separate sink, even for a handler already added, so adding the same
        /// delegate twice yields two cookies and needs two removes. The lock serialises this with
        /// all other add and remove calls on the instance.
        /// </summary>
        public void add_TransferProgress(__clsFTP_TransferProgressEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    // Lazy setup: no connection point is looked up until someone subscribes.
                    this.Init();
                }
                __clsFTP_SinkHelper tmpSinkHelper = new __clsFTP_SinkHelper();
                int dwCookie = 0;
                // Advise runs before the sink is listed, so if it throws, the list is unchanged
                // and the finally block still releases the lock.
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out dwCookie);
                tmpSinkHelper.m_dwCookie = dwCookie;
                tmpSinkHelper.m_TransferProgressDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_TransferProgress, with the handler stored in m_CancelledDelegate.
        /// </summary>
        public void add_Cancelled(__clsFTP_CancelledEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsFTP_SinkHelper tmpSinkHelper = new __clsFTP_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out dwCookie);
                tmpSinkHelper.m_dwCookie = dwCookie;
                tmpSinkHelper.m_CancelledDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_TransferProgress, with the handler stored in m_FTPErrorDelegate.
        /// </summary>
        public void add_FTPError(__clsFTP_FTPErrorEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsFTP_SinkHelper tmpSinkHelper = new __clsFTP_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out dwCookie);
                tmpSinkHelper.m_dwCookie = dwCookie;
                tmpSinkHelper.m_FTPErrorDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_TransferProgress, with the handler stored in m_ConnectedDelegate.
        /// </summary>
        public void add_Connected(__clsFTP_ConnectedEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsFTP_SinkHelper tmpSinkHelper = new __clsFTP_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out dwCookie);
                tmpSinkHelper.m_dwCookie = dwCookie;
                tmpSinkHelper.m_ConnectedDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_TransferProgress, with the handler stored in m_DisconnectedDelegate.
        /// </summary>
        public void add_Disconnected(__clsFTP_DisconnectedEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsFTP_SinkHelper tmpSinkHelper = new __clsFTP_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out dwCookie);
                tmpSinkHelper.m_dwCookie = dwCookie;
                tmpSinkHelper.m_DisconnectedDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_TransferProgress, with the handler stored in m_GetPutSuccessDelegate.
        /// </summary>
        public void add_GetPutSuccess(__clsFTP_GetPutSuccessEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsFTP_SinkHelper tmpSinkHelper = new __clsFTP_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out dwCookie);
                tmpSinkHelper.m_dwCookie = dwCookie;
                tmpSinkHelper.m_GetPutSuccessDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_TransferProgress, with the handler stored in m_FTPEventDelegate.
        /// </summary>
        public void add_FTPEvent(__clsFTP_FTPEventEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsFTP_SinkHelper tmpSinkHelper = new __clsFTP_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out dwCookie);
                tmpSinkHelper.m_dwCookie = dwCookie;
                tmpSinkHelper.m_FTPEventDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one subscription per call: the first sink whose TransferProgress delegate equals
        /// value. If no sink matches, or nothing was ever added, it returns without doing anything.
        /// </summary>
        public void remove_TransferProgress(__clsFTP_TransferProgressEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                // The list is null before any add_ and after the last removal; either way there is
                // nothing to remove.
                if (this.m_aEventSinkHelpers != null)
                {
                    // n is the count before removal, so n == 1 below means this removal empties
                    // the list. Example: with two Connected sinks and one Cancelled sink, n is 3,
                    // one sink is removed, and the connection point is kept.
                    int n = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < n; i++)
                    {
                        __clsFTP_SinkHelper tmpSinkHelper = (__clsFTP_SinkHelper) this.m_aEventSinkHelpers[i];
                        // Sinks for other events hold null here and are skipped. Delegate.Equals
                        // matches on the same target and method, so a newly created delegate for
                        // the same method and object still matches.
                        if ((tmpSinkHelper.m_TransferProgressDelegate != null) && tmpSinkHelper.m_TransferProgressDelegate.Equals(value))
                        {
                            // The loop breaks right after RemoveAt, so the shifted indices and the
                            // stale n are never used.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (n == 1)
                            {
                                // The last sink is gone: both fields are nulled so that the next
                                // add_ runs Init again.
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as remove_TransferProgress, matching on m_CancelledDelegate.
        /// </summary>
        public void remove_Cancelled(__clsFTP_CancelledEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int n = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < n; i++)
                    {
                        __clsFTP_SinkHelper tmpSinkHelper = (__clsFTP_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_CancelledDelegate != null) && tmpSinkHelper.m_CancelledDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (n == 1)
                            {
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as remove_TransferProgress, matching on m_FTPErrorDelegate.
        /// </summary>
        public void remove_FTPError(__clsFTP_FTPErrorEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int n = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < n; i++)
                    {
                        __clsFTP_SinkHelper tmpSinkHelper = (__clsFTP_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_FTPErrorDelegate != null) && tmpSinkHelper.m_FTPErrorDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (n == 1)
                            {
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as remove_TransferProgress, matching on m_ConnectedDelegate.
        /// </summary>
        public void remove_Connected(__clsFTP_ConnectedEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int n = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < n; i++)
                    {
                        __clsFTP_SinkHelper tmpSinkHelper = (__clsFTP_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_ConnectedDelegate != null) && tmpSinkHelper.m_ConnectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (n == 1)
                            {
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as remove_TransferProgress, matching on m_DisconnectedDelegate.
        /// </summary>
        public void remove_Disconnected(__clsFTP_DisconnectedEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int n = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < n; i++)
                    {
                        __clsFTP_SinkHelper tmpSinkHelper = (__clsFTP_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_DisconnectedDelegate != null) && tmpSinkHelper.m_DisconnectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (n == 1)
                            {
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as remove_TransferProgress, matching on m_GetPutSuccessDelegate.
        /// </summary>
        public void remove_GetPutSuccess(__clsFTP_GetPutSuccessEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int n = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < n; i++)
                    {
                        __clsFTP_SinkHelper tmpSinkHelper = (__clsFTP_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_GetPutSuccessDelegate != null) && tmpSinkHelper.m_GetPutSuccessDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (n == 1)
                            {
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as remove_TransferProgress, matching on m_FTPEventDelegate.
        /// </summary>
        public void remove_FTPEvent(__clsFTP_FTPEventEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int n = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < n; i++)
                    {
                        __clsFTP_SinkHelper tmpSinkHelper = (__clsFTP_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_FTPEventDelegate != null) && tmpSinkHelper.m_FTPEventDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (n == 1)
                            {
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Casting the runtime callable wrapper queries it for IConnectionPointContainer and throws
        /// InvalidCastException if the object does not support it. No connection point is touched
        /// until the first subscription.
        /// </summary>
        public __clsFTP_EventProvider(object RCWToWrap)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer) RCWToWrap;
        }

        /// <summary>
        /// C# cannot call Finalize directly, so it is invoked through reflection on this instance.
        /// GC.SuppressFinalize then keeps the runtime from finalizing the object again.
        /// </summary>
        public void Dispose()
        {
            typeof(object).GetMethod("Finalize", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}
