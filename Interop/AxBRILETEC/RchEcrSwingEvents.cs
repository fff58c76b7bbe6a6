/*
 * Defines six argument classes and six delegate types that pair with them one to one, each
 * delegate taking a sender object and one argument instance. Each class only stores the integers
 * or strings passed to its constructor in public fields of the same names. There are no checks, so
 * any integer value and null strings pass through unchanged. The fields stay writable after
 * construction, so any code holding an instance can change them.
 */
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Security.Permissions;


namespace AxBRILETEC
{
    /// <summary>
    /// Holds a single status integer; the class gives that value no range or meaning of its own.
    /// </summary>
    public class __RchEcrSwing_DataEventEvent
    {

        public int status;

        public __RchEcrSwing_DataEventEvent(int status)
        {
            this.status = status;
        }
    }

    public class __RchEcrSwing_StatusUpdateEventEvent
    {

        public int status;

        public __RchEcrSwing_StatusUpdateEventEvent(int status)
        {
            this.status = status;
        }
    }


    public class __RchEcrSwing_ErrorEventEvent
    {

        public int resultCode;

        public int resultCodeExtended;

        public int errorLocus;

        public int pErrorResponse;

        /// <summary>
        /// Copies the four integers in the order given. All four share one type, so swapped
        /// arguments still compile and silently land in the wrong fields.
        /// </summary>
        public __RchEcrSwing_ErrorEventEvent(int resultCode, int resultCodeExtended, int errorLocus, int pErrorResponse)
        {
            this.resultCode = resultCode;
            this.resultCodeExtended = resultCodeExtended;
            this.errorLocus = errorLocus;
            this.pErrorResponse = pErrorResponse;
        }
    }

    public class __RchEcrSwing_OutputCompleteEventEvent
    {

        public int outputID;

        public __RchEcrSwing_OutputCompleteEventEvent(int outputID)
        {
            this.outputID = outputID;
        }
    }

    public class __RchEcrSwing_DirectIOEventEvent
    {

        public int command;

        public int pData;

        public string pString;

        /// <summary>
        /// pString is stored as given, including null, next to the two integers.
        /// </summary>
        public __RchEcrSwing_DirectIOEventEvent(int command, int pData, string pString)
        {
            this.command = command;
            this.pData = pData;
            this.pString = pString;
        }
    }

    public class __RchEcrSwing_ReceiveDataEventEvent
    {

        public string pString;

        public __RchEcrSwing_ReceiveDataEventEvent(string pString)
        {
            this.pString = pString;
        }
    }

    /// <summary>
    /// The argument type is the only difference between these delegate signatures, so each handler
    /// must be bound to the event whose argument class it expects.
    /// </summary>
    public delegate void __RchEcrSwing_DataEventEventHandler(object sender, __RchEcrSwing_DataEventEvent e);

    public delegate void __RchEcrSwing_DirectIOEventEventHandler(object sender, __RchEcrSwing_DirectIOEventEvent e);

    public delegate void __RchEcrSwing_ErrorEventEventHandler(object sender, __RchEcrSwing_ErrorEventEvent e);

    public delegate void __RchEcrSwing_OutputCompleteEventEventHandler(object sender, __RchEcrSwing_OutputCompleteEventEvent e);

    public delegate void __RchEcrSwing_ReceiveDataEventEventHandler(object sender, __RchEcrSwing_ReceiveDataEventEvent e);

    public delegate void __RchEcrSwing_StatusUpdateEventEventHandler(object sender, __RchEcrSwing_StatusUpdateEventEvent e);
}
