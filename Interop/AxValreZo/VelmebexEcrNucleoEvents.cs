/*
 * Defines six event-argument classes and six matching delegate types. Each class copies its
 * constructor parameters, unchanged, into public writable fields of the same name, and each
 * delegate takes a sender object plus one of those classes. Because the fields are writable and
 * one argument object is passed to every handler, a change made by one handler is seen by any
 * handler invoked after it and by the code that raised the event.
 */
namespace AxValreZo {
    /// <summary>
    /// Holds a single int, copied as given with no range check, so zero or negative values pass
    /// through unchanged.
    /// </summary>
    public class __VelmebexEcrNucleo_DataEventEvent {
        public int status;
        public __VelmebexEcrNucleo_DataEventEvent(int status) {
            this.status = status;
        }
    }
    public class __VelmebexEcrNucleo_StatusUpdateEventEvent {
        public int status;
        public __VelmebexEcrNucleo_StatusUpdateEventEvent(int status) {
            this.status = status;
        }
    }
    /// <summary>
    /// All four values are stored as given; nothing checks them alone or together.
    /// </summary>
    public class __VelmebexEcrNucleo_ErrorEventEvent {
        public int resultCode;
        public int resultCodeExtended;
        public int errorLocus;
        public int pErrorResponse;
        public __VelmebexEcrNucleo_ErrorEventEvent(int resultCode, int resultCodeExtended, int errorLocus, int pErrorResponse) {
            this.resultCode = resultCode;
            this.resultCodeExtended = resultCodeExtended;
            this.errorLocus = errorLocus;
            this.pErrorResponse = pErrorResponse;
        }
    }
    public class __VelmebexEcrNucleo_OutputCompleteEventEvent {
        public int outputID;
        public __VelmebexEcrNucleo_OutputCompleteEventEvent(int outputID) {
            this.outputID = outputID;
        }
    }
    /// <summary>
    /// pString is stored as passed and may be null, since no check is made.
    /// </summary>
    public class __VelmebexEcrNucleo_DirectIOEventEvent {
        public int command;
        public int pData;
        public string pString;
        public __VelmebexEcrNucleo_DirectIOEventEvent(int command, int pData, string pString) {
            this.command = command;
            this.pData = pData;
            this.pString = pString;
        }
    }
    public class __VelmebexEcrNucleo_ReceiveDataEventEvent {
        public string pString;
        public __VelmebexEcrNucleo_ReceiveDataEventEvent(string pString) {
            this.pString = pString;
        }
    }
    /// <summary>
    /// The parameter type differs per delegate, so a handler written for one argument class cannot
    /// be attached to another event's delegate.
    /// </summary>
    public delegate void __VelmebexEcrNucleo_DataEventEventHandler(object sender, __VelmebexEcrNucleo_DataEventEvent e);
    public delegate void __VelmebexEcrNucleo_DirectIOEventEventHandler(object sender, __VelmebexEcrNucleo_DirectIOEventEvent e);
    public delegate void __VelmebexEcrNucleo_ErrorEventEventHandler(object sender, __VelmebexEcrNucleo_ErrorEventEvent e);
    public delegate void __VelmebexEcrNucleo_OutputCompleteEventEventHandler(object sender, __VelmebexEcrNucleo_OutputCompleteEventEvent e);
    public delegate void __VelmebexEcrNucleo_ReceiveDataEventEventHandler(object sender, __VelmebexEcrNucleo_ReceiveDataEventEvent e);
    public delegate void __VelmebexEcrNucleo_StatusUpdateEventEventHandler(object sender, __VelmebexEcrNucleo_StatusUpdateEventEvent e);
}
