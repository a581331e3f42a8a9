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
            bool flag1 = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref flag1);
                if (this.m_ConnectionPoint != null)
                {
                    foreach (cyraTia.IetLineEvents_SinkHelper helper1 in this.m_aEventSinkHelpers)
                    {
                        this.m_ConnectionPoint.Unadvise(helper1.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                if (flag1)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
    }
}
