/*
 * Receives the control's event calls for one subscription and passes each to the matching delegate
 * field, or does nothing when that field is null. The provider creates one sink per added handler
 * and sets one field on it. The control calls every advised sink, so each event reaches all sinks,
 * but only those holding a delegate for that event act.
 */
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace ValreZo
{
    /// <summary>
    /// Advised by __VelmebexEcrNucleo_EventProvider, one per handler: receives the control's COM
    /// event calls and forwards each to the delegate stored for it.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __VelmebexEcrNucleo_SinkHelper : __VelmebexEcrNucleo
    {
        /// <summary>
        /// Public so the provider can set the handler and compare it when removing; while it stays
        /// null, this sink ignores DataEvent.
        /// </summary>
        public __VelmebexEcrNucleo_DataEventEventHandler m_DataEventDelegate = null;

        public __VelmebexEcrNucleo_StatusUpdateEventEventHandler
          m_StatusUpdateEventDelegate = null;

        public __VelmebexEcrNucleo_ErrorEventEventHandler m_ErrorEventDelegate = null;

        public __VelmebexEcrNucleo_OutputCompleteEventEventHandler
          m_OutputCompleteEventDelegate = null;

        public __VelmebexEcrNucleo_DirectIOEventEventHandler
          m_DirectIOEventDelegate = null;

        public __VelmebexEcrNucleo_ReceiveDataEventEventHandler
          m_ReceiveDataEventDelegate = null;

        /// <summary>
        /// The cookie that Advise returned for this sink; the provider unadvises with it.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// Internal, so only code in this assembly can create sinks.
        /// </summary>
        internal __VelmebexEcrNucleo_SinkHelper()
        {
        }

        public void DataEvent(int status)
        {
            if (m_DataEventDelegate != null)
            {
                // An exception from the handler is not caught here; it goes back to the calling
                // control as a failure HRESULT.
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

        public void ErrorEvent(int resultCode, int resultCodeExtended, int errorLocus, ref int pErrorResponse)
        {
            if (m_ErrorEventDelegate != null)
            {
                // pErrorResponse is passed on by reference, so a value the handler writes goes
                // back to the control.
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

        public void DirectIOEvent(int command, ref int pData, ref string pString)
        {
            if (m_DirectIOEventDelegate != null)
            {
                // pData and pString are passed on by reference, so changes the handler makes reach
                // the control.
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
