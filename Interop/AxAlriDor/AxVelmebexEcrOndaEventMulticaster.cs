using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.ComponentModel.Design;
namespace AxAlriDor
{
    ///<summary>Event multicaster class for __VelmebexEcrOnda</summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxVelmebexEcrOndaEventMulticaster : AlriDor.__VelmebexEcrOnda
    {
        /// <summary>Store parent here</summary>
        private AxVelmebexEcrOnda parent;
        /// <summary>Storing reference to outer class</summary>
        public AxVelmebexEcrOndaEventMulticaster(AxVelmebexEcrOnda parent)
        {
            this.parent = parent;
        }
        /// <summary>Maps DataEvent from COM object to event on outernal class</summary>
        public virtual void DataEvent(int status)
        {
            __VelmebexEcrOnda_DataEventEvent e = new __VelmebexEcrOnda_DataEventEvent(status);
            // The hosting control is passed as sender, not this multicaster.
            parent.RaiseOnDataEvent(parent, e);
        }
        /// <summary>Maps StatusUpdateEvent from COM object to event on outernal class</summary>
        public virtual void StatusUpdateEvent(int status)
        {
            __VelmebexEcrOnda_StatusUpdateEventEvent e = new __VelmebexEcrOnda_StatusUpdateEventEvent(status);
            parent.RaiseOnStatusUpdateEvent(parent, e);
        }
        /// <summary>Maps ErrorEvent from COM object to event on outernal class</summary>
        public virtual void ErrorEvent(int resultCode, int resultCodeExtended, int errorLocus, ref
                int pErrorResponse)
        {
            __VelmebexEcrOnda_ErrorEventEvent e = new __VelmebexEcrOnda_ErrorEventEvent(resultCode, resultCodeExtended,
                        errorLocus, pErrorResponse);
            parent.RaiseOnErrorEvent(parent, e);
            // Copy the handlers' answer back into the ref parameter; the device control reads
            // pErrorResponse only after this method returns, so setting it on e alone would have
            // no effect.
            pErrorResponse = e.pErrorResponse;
        }
        /// <summary>Maps OutputCompleteEvent from COM object to event on outernal class</summary>
        public virtual void OutputCompleteEvent(int outputID)
        {
            __VelmebexEcrOnda_OutputCompleteEventEvent e = new __VelmebexEcrOnda_OutputCompleteEventEvent(outputID);
            parent.RaiseOnOutputCompleteEvent(parent, e);
        }
        /// <summary>Maps DirectIOEvent from COM object to event on outernal class</summary>
        public virtual void DirectIOEvent(int command, ref int pData, ref string pString)
        {
            __VelmebexEcrOnda_DirectIOEventEvent e = new __VelmebexEcrOnda_DirectIOEventEvent(command, pData, pString)
                        ;
            parent.RaiseOnDirectIOEvent(parent, e);
            // Both ref values go back after all handlers run, so a handler's changes reach the
            // device control. Values no handler changed return as passed in.
            pData = e.pData;
            pString = e.pString;
        }
        /// <summary>Maps ReceiveDataEvent from COM object to event on outernal class</summary>
        public virtual void ReceiveDataEvent(string pString)
        {
            __VelmebexEcrOnda_ReceiveDataEventEvent e = new __VelmebexEcrOnda_ReceiveDataEventEvent(pString);
            parent.RaiseOnReceiveDataEvent(parent, e);
        }
    }
}
