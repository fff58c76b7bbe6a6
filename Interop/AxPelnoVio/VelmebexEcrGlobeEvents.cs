/*
 * Defines one plain holder class per control event, whose public fields take the constructor's
 * arguments unchanged with no checks, and one delegate type per event whose handlers receive the
 * sender and an instance of that holder. Null strings are stored as given.
 */
namespace AxPelnoVio
{
    public class __VelmebexEcrGlobe_DataEventEvent
    {
        public int status;
        public __VelmebexEcrGlobe_DataEventEvent(int status)
        {
            this.status = status;
        }
    }
    /// <summary>
    /// Like the data event holder, this keeps a single status integer whose meaning the code does
    /// not define.
    /// </summary>
    public class __VelmebexEcrGlobe_StatusUpdateEventEvent
    {
        public int status;
        public __VelmebexEcrGlobe_StatusUpdateEventEvent(int status)
        {
            this.status = status;
        }
    }
    /// <summary>
    /// The first three values describe the error as received. The response field starts at the
    /// value passed in, so it keeps that value if no handler assigns it.
    /// </summary>
    public class __VelmebexEcrGlobe_ErrorEventEvent
    {
        public int resultCode;
        public int resultCodeExtended;
        public int errorLocus;
        /// <summary>
        /// A handler sets its response here; the event multicaster copies it back to the control
        /// after the handlers run.
        /// </summary>
        public int pErrorResponse;
        public __VelmebexEcrGlobe_ErrorEventEvent(int resultCode, int resultCodeExtended, int errorLocus, int pErrorResponse)
        {
            this.resultCode = resultCode;
            this.resultCodeExtended = resultCodeExtended;
            this.errorLocus = errorLocus;
            this.pErrorResponse = pErrorResponse;
        }
    }
    public class __VelmebexEcrGlobe_OutputCompleteEventEvent
    {
        public int outputID;
        public __VelmebexEcrGlobe_OutputCompleteEventEvent(int outputID)
        {
            this.outputID = outputID;
        }
    }
    /// <summary>
    /// Both pData and pString are public and writable. A handler can change them on the instance it
    /// receives.
    /// </summary>
    public class __VelmebexEcrGlobe_DirectIOEventEvent
    {
        public int command;
        public int pData;
        public string pString;
        public __VelmebexEcrGlobe_DirectIOEventEvent(int command, int pData, string pString)
        {
            this.command = command;
            this.pData = pData;
            this.pString = pString;
        }
    }
    public class __VelmebexEcrGlobe_ReceiveDataEventEvent
    {
        public string pString;
        public __VelmebexEcrGlobe_ReceiveDataEventEvent(string pString)
        {
            this.pString = pString;
        }
    }
    /// <summary>
    /// Each delegate pairs with exactly one holder class above. A handler reads, and for the error
    /// event may set, fields on the instance it is passed.
    /// </summary>
    public delegate void __VelmebexEcrGlobe_DataEventEventHandler(object sender, __VelmebexEcrGlobe_DataEventEvent e);
    public delegate void __VelmebexEcrGlobe_DirectIOEventEventHandler(object sender, __VelmebexEcrGlobe_DirectIOEventEvent e);
    public delegate void __VelmebexEcrGlobe_ErrorEventEventHandler(object sender, __VelmebexEcrGlobe_ErrorEventEvent e);
    public delegate void __VelmebexEcrGlobe_OutputCompleteEventEventHandler(object sender, __VelmebexEcrGlobe_OutputCompleteEventEvent e);
    public delegate void __VelmebexEcrGlobe_ReceiveDataEventEventHandler(object sender, __VelmebexEcrGlobe_ReceiveDataEventEvent e);
    public delegate void __VelmebexEcrGlobe_StatusUpdateEventEventHandler(object sender, __VelmebexEcrGlobe_StatusUpdateEventEvent e);
}
