using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace AlriDor
{
    /// <summary>
    /// Receives the register's COM event calls and forwards each to the delegate stored for it; a
    /// call whose delegate is null is dropped without error.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __VelmebexEcrOnda_SinkHelper : __VelmebexEcrOnda
    {
        public __VelmebexEcrOnda_DataEventEventHandler m_DataEventDelegate = null;

        public __VelmebexEcrOnda_StatusUpdateEventEventHandler
          m_StatusUpdateEventDelegate = null;

        public __VelmebexEcrOnda_ErrorEventEventHandler m_ErrorEventDelegate = null;

        public __VelmebexEcrOnda_OutputCompleteEventEventHandler
          m_OutputCompleteEventDelegate = null;

        public __VelmebexEcrOnda_DirectIOEventEventHandler
          m_DirectIOEventDelegate = null;

        public __VelmebexEcrOnda_ReceiveDataEventEventHandler
          m_ReceiveDataEventDelegate = null;

        /// <summary>
        /// Starts at zero; nothing in this class reads or assigns it.
        /// </summary>
        public int m_dwCookie = 0;

        internal __VelmebexEcrOnda_SinkHelper()
        {
        }

        public void DataEvent(int a)
        {
            if (m_DataEventDelegate != null)
            {
                m_DataEventDelegate(a);
                return;
            }
        }

        public void StatusUpdateEvent(int a)
        {
            if (m_StatusUpdateEventDelegate != null)
            {
                m_StatusUpdateEventDelegate(a);
                return;
            }
        }

        /// <summary>
        /// The ref argument is handed to the handler by reference, so whatever the handler assigns
        /// to d is what goes back to the caller; with no handler, d returns unchanged.
        /// </summary>
        public void ErrorEvent(int a, int b, int c, ref int d)
        {
            if (m_ErrorEventDelegate != null)
            {
                m_ErrorEventDelegate(a, b, c, ref d);
                return;
            }
        }

        public void OutputCompleteEvent(int a)
        {
            if (m_OutputCompleteEventDelegate != null)
            {
                m_OutputCompleteEventDelegate(a);
                return;
            }
        }

        /// <summary>
        /// As with ErrorEvent, b and c come back holding whatever the handler wrote, or unchanged
        /// when no handler is set.
        /// </summary>
        public void DirectIOEvent(int a, ref int b, ref string c)
        {
            if (m_DirectIOEventDelegate != null)
            {
                m_DirectIOEventDelegate(a, ref b, ref c);
                return;
            }
        }

        public void ReceiveDataEvent(string a)
        {
            if (m_ReceiveDataEventDelegate != null)
            {
                m_ReceiveDataEventDelegate(a);
                return;
            }
        }
    }
}
