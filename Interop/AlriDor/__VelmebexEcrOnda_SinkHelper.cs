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

        public void DataEvent(int status)
        {
            if (m_DataEventDelegate != null)
            {
                m_DataEventDelegate(status);
                return;
            }
        }

        public void StatusUpdateEvent(int status)
        {
            if (m_StatusUpdateEventDelegate != null)
            {
                m_StatusUpdateEventDelegate(status);
                return;
            }
        }

        /// <summary>
        /// The ref argument is handed to the handler by reference, so whatever the handler assigns
        /// to pErrorResponse is what goes back to the caller; with no handler, pErrorResponse returns
        /// unchanged.
        /// </summary>
        public void ErrorEvent(int resultCode, int resultCodeExtended, int errorLocus, ref int pErrorResponse)
        {
            if (m_ErrorEventDelegate != null)
            {
                m_ErrorEventDelegate(resultCode, resultCodeExtended, errorLocus, ref pErrorResponse);
                return;
            }
        }

        public void OutputCompleteEvent(int outputID)
        {
            if (m_OutputCompleteEventDelegate != null)
            {
                m_OutputCompleteEventDelegate(outputID);
                return;
            }
        }

        /// <summary>
        /// As with ErrorEvent, pData and pString come back holding whatever the handler wrote, or
        /// unchanged when no handler is set.
        /// </summary>
        public void DirectIOEvent(int command, ref int pData, ref string pString)
        {
            if (m_DirectIOEventDelegate != null)
            {
                m_DirectIOEventDelegate(command, ref pData, ref pString);
                return;
            }
        }

        public void ReceiveDataEvent(string pString)
        {
            if (m_ReceiveDataEventDelegate != null)
            {
                m_ReceiveDataEventDelegate(pString);
                return;
            }
        }
    }
}
