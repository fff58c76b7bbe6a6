/*
 * Receives event callbacks through the BRILETEC.__VelmebexEcrSwing interface and forwards each one
 * to the owning AxVelmebexEcrSwing control. Each callback wraps its arguments in a matching event
 * object and calls the parent's Raise method, passing the parent as sender. For callbacks with ref
 * parameters, values that handlers leave on the event object are copied back to the caller once
 * the raise returns.
 */
#pragma warning disable 1591

namespace AxBRILETEC
{


    /// <summary>Vereinfacht das Behandeln von Events.</summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxVelmebexEcrSwingEventMulticaster : BRILETEC.__VelmebexEcrSwing
    {
        
        /// <summary>
        /// Set only by the constructor; every callback dereferences it, so it must not be null.
        /// </summary>
        private AxVelmebexEcrSwing parent;
        
        public AxVelmebexEcrSwingEventMulticaster(AxVelmebexEcrSwing parent)
        {
            this.parent = parent;
        }
        
        public virtual void DataEvent(int status)
        {
            __RchEcrSwing_DataEventEvent e = new __RchEcrSwing_DataEventEvent(status);
            this.parent.RaiseOnDataEvent(parent, e);
        }
        
        public virtual void StatusUpdateEvent(int status)
        {
            __RchEcrSwing_StatusUpdateEventEvent e = new __RchEcrSwing_StatusUpdateEventEvent(status);
            this.parent.RaiseOnStatusUpdateEvent(parent, e);
        }
        
        public virtual void ErrorEvent(int resultCode, int resultCodeExtended, int errorLocus, ref int pErrorResponse)
        {
            __RchEcrSwing_ErrorEventEvent e = new __RchEcrSwing_ErrorEventEvent(resultCode, resultCodeExtended, errorLocus, pErrorResponse);
            this.parent.RaiseOnErrorEvent(parent, e);
            // Copying back lets a handler choose the error response; without this line the caller
            // would see its original value.
            pErrorResponse = e.pErrorResponse;
        }
        
        public virtual void OutputCompleteEvent(int outputID)
        {
            __RchEcrSwing_OutputCompleteEventEvent e = new __RchEcrSwing_OutputCompleteEventEvent(outputID);
            this.parent.RaiseOnOutputCompleteEvent(parent, e);
        }
        
        public virtual void DirectIOEvent(int command, ref int pData, ref string pString)
        {
            __RchEcrSwing_DirectIOEventEvent e = new __RchEcrSwing_DirectIOEventEvent(command, pData, pString);
            this.parent.RaiseOnDirectIOEvent(parent, e);
            // Both ref values are written back after handlers run, so handler changes reach the
            // caller.
            pData = e.pData;
            pString = e.pString;
        }
        
        public virtual void ReceiveDataEvent(string pString)
        {
            __RchEcrSwing_ReceiveDataEventEvent e = new __RchEcrSwing_ReceiveDataEventEvent(pString);
            this.parent.RaiseOnReceiveDataEvent(parent, e);
        }
    }
}
