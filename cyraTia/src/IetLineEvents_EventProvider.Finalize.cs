using System;
using System.Runtime.InteropServices;

namespace cyraTia
{
    sealed internal partial class IetLineEvents_EventProvider
    {
        // Fields
        // The component that was handed to the constructor; Init asks it for the connection point.
        System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        // Null before the first subscription and after the last one was removed.
        System.Collections.ArrayList m_aEventSinkHelpers;
        System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Ends every subscription that is still there and releases the connection point. C# cannot
        /// call a destructor, so Dispose calls this plain method of that name. As a finalizer's
        /// work it lets no exception out.
        /// </summary>
        void Finalize()
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if (this.m_ConnectionPoint != null)
                {
                    foreach (cyraTia.IetLineEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers)
                    {
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
    }
}
