namespace AxValreZo
{
    using ValreZo;
    using System.ComponentModel.Design;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// No class interface is generated for COM, so the class's members are reached through the
    /// interfaces it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxVelmebexEcrNucleoEventMulticaster : __VelmebexEcrNucleo
    {
        /// <summary>
        /// Receives every forwarded callback, and is also passed as the sender, so handlers see the
        /// parent control rather than this object.
        /// </summary>
        private AxVelmebexEcrNucleo parent;

        public AxVelmebexEcrNucleoEventMulticaster(AxVelmebexEcrNucleo parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Each callback packs its arguments into a new event-argument object and hands it to the
        /// parent's matching raise method.
        /// </summary>
        public virtual void DataEvent(int status)
        {
            __VelmebexEcrNucleo_DataEventEvent e = new __VelmebexEcrNucleo_DataEventEvent(status);
            this.parent.RaiseOnDataEvent(this.parent, e);
        }

        public virtual void DirectIOEvent(int command, ref int pData, ref string pString)
        {
            __VelmebexEcrNucleo_DirectIOEventEvent e = new __VelmebexEcrNucleo_DirectIOEventEvent(command, pData, pString);
            this.parent.RaiseOnDirectIOEvent(this.parent, e);
            // The copy-back must follow the raise call, so that values changed by handlers on e
            // return to the caller through the ref arguments.
            pData = e.pData;
            pString = e.pString;
        }

        public virtual void ErrorEvent(int resultCode, int resultCodeExtended, int errorLocus, ref int pErrorResponse)
        {
            __VelmebexEcrNucleo_ErrorEventEvent e = new __VelmebexEcrNucleo_ErrorEventEvent(resultCode, resultCodeExtended, errorLocus, pErrorResponse);
            this.parent.RaiseOnErrorEvent(this.parent, e);
            // A handler may set e.pErrorResponse, and the caller receives that value as its answer
            // to the error.
            pErrorResponse = e.pErrorResponse;
        }

        public virtual void OutputCompleteEvent(int outputID)
        {
            __VelmebexEcrNucleo_OutputCompleteEventEvent e = new __VelmebexEcrNucleo_OutputCompleteEventEvent(outputID);
            this.parent.RaiseOnOutputCompleteEvent(this.parent, e);
        }

        public virtual void ReceiveDataEvent(string pString)
        {
            __VelmebexEcrNucleo_ReceiveDataEventEvent e = new __VelmebexEcrNucleo_ReceiveDataEventEvent(pString);
            this.parent.RaiseOnReceiveDataEvent(this.parent, e);
        }

        /// <summary>
        /// Like the data callback, this only forwards its status without returning anything.
        /// </summary>
        public virtual void StatusUpdateEvent(int status)
        {
            __VelmebexEcrNucleo_StatusUpdateEventEvent e = new __VelmebexEcrNucleo_StatusUpdateEventEvent(status);
            this.parent.RaiseOnStatusUpdateEvent(this.parent, e);
        }
    }
}
