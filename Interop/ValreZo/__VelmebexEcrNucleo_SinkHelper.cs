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

        internal __VelmebexEcrNucleo_SinkHelper()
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
