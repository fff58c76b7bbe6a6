/*
 * Defines one argument class per event, each holding that event's integer or string values in
 * public fields that its constructor copies straight from its parameters, plus a matching delegate
 * type taking a sender object and one of those argument objects. The classes have no logic or
 * validation, and their fields stay writable after construction.
 */
namespace AxAlriDor {

    /// <summary>
    /// Holds a single status integer; the class has no base type, so it pairs only with its own
    /// delegate type below.
    /// </summary>
    public class __VelmebexEcrOnda_DataEventEvent {

        public int status;

        public __VelmebexEcrOnda_DataEventEvent(int status) {
            this.status = status;
        }
    }

    /// <summary>
    /// Same shape as the data event class, but a separate type so each delegate accepts only its
    /// own argument class.
    /// </summary>
    public class __VelmebexEcrOnda_StatusUpdateEventEvent {

        public int status;

        public __VelmebexEcrOnda_StatusUpdateEventEvent(int status) {
            this.status = status;
        }
    }

    /// <summary>
    /// The constructor assigns its four integers in the order declared, with no range check, so
    /// negative or zero values pass through unchanged.
    /// </summary>
    public class __VelmebexEcrOnda_ErrorEventEvent {

        public int resultCode;

        public int resultCodeExtended;

        public int errorLocus;

        public int pErrorResponse;

        public __VelmebexEcrOnda_ErrorEventEvent(int resultCode, int resultCodeExtended, int errorLocus, int pErrorResponse) {
            this.resultCode = resultCode;
            this.resultCodeExtended = resultCodeExtended;
            this.errorLocus = errorLocus;
            this.pErrorResponse = pErrorResponse;
        }
    }

    /// <summary>
    /// Carries only the output identifier, stored exactly as passed.
    /// </summary>
    public class __VelmebexEcrOnda_OutputCompleteEventEvent {

        public int outputID;

        public __VelmebexEcrOnda_OutputCompleteEventEvent(int outputID) {
            this.outputID = outputID;
        }
    }

    /// <summary>
    /// Mixes two integers with a string; the string is stored as given, so it may be null.
    /// </summary>
    public class __VelmebexEcrOnda_DirectIOEventEvent {

        public int command;

        public int pData;

        public string pString;

        public __VelmebexEcrOnda_DirectIOEventEvent(int command, int pData, string pString) {
            this.command = command;
            this.pData = pData;
            this.pString = pString;
        }
    }

    /// <summary>
    /// Stores the received string unchanged, including null or empty values.
    /// </summary>
    public class __VelmebexEcrOnda_ReceiveDataEventEvent {

        public string pString;

        public __VelmebexEcrOnda_ReceiveDataEventEvent(string pString) {
            this.pString = pString;
        }
    }
    /// <summary>
    ///DataEvent delegate.
    ///</summary>
    public delegate void __VelmebexEcrOnda_DataEventEventHandler(object sender, __VelmebexEcrOnda_DataEventEvent e);

    /// <summary>
    ///DirectIOEvent delegate.
    ///</summary>
    public delegate void __VelmebexEcrOnda_DirectIOEventEventHandler(object sender, __VelmebexEcrOnda_DirectIOEventEvent e);

    /// <summary>
    ///ErrorEvent delegate.
    ///</summary>
    public delegate void __VelmebexEcrOnda_ErrorEventEventHandler(object sender, __VelmebexEcrOnda_ErrorEventEvent e);

    /// <summary>
    ///OutputCompleteEvent delegate.
    ///</summary>
    public delegate void __VelmebexEcrOnda_OutputCompleteEventEventHandler(object sender, __VelmebexEcrOnda_OutputCompleteEventEvent e);

    /// <summary>
    ///ReceiveDataEvent delegate.
    ///</summary>
    public delegate void __VelmebexEcrOnda_ReceiveDataEventEventHandler(object sender, __VelmebexEcrOnda_ReceiveDataEventEvent e);

    /// <summary>
    ///StatusUpdateEvent delegate.
    ///</summary>
    public delegate void __VelmebexEcrOnda_StatusUpdateEventEventHandler(object sender, __VelmebexEcrOnda_StatusUpdateEventEvent e);

}
