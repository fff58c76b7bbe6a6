/*
 * Hosts the Swing ActiveX control in Windows Forms and turns its six COM events into .NET events.
 * CreateSink connects an AxVelmebexEcrSwingEventMulticaster, built with this host, to the control;
 * the multicaster wraps each COM call in an event object and calls the matching RaiseOn method
 * with this host as sender. For ErrorEvent and DirectIOEvent it copies the event object's fields
 * back into the COM ref arguments once the handlers return. DetachSink disconnects the cookie.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxBRILETEC
{
    /// <summary>
    /// ActiveX wrapper of the Swing control: its events reach the handlers below through
    /// AxVelmebexEcrSwingEventMulticaster. The CLSID is made for this project, not taken from the vendor.
    /// </summary>
    [DefaultEvent("DataEvent"), AxHost.Clsid("{202a3895-2595-4a5a-9b50-648b878bfdee}"), DesignTimeVisible(true)]
    public class AxVelmebexEcrSwing : AxHost
    {
        private AxVelmebexEcrSwingEventMulticaster eventMulticaster;
        /// <summary>
        /// Null until CreateSink succeeds; DetachSink calls Disconnect on it and swallows any
        /// failure, including the one from a null cookie.
        /// </summary>
        private ConnectionPointCookie cookie;

        public event __RchEcrSwing_DataEventEventHandler DataEvent;
        public event __RchEcrSwing_StatusUpdateEventEventHandler StatusUpdateEvent;
        public event __RchEcrSwing_ErrorEventEventHandler ErrorEvent;
        public event __RchEcrSwing_OutputCompleteEventEventHandler OutputCompleteEvent;
        public event __RchEcrSwing_DirectIOEventEventHandler DirectIOEvent;
        public event __RchEcrSwing_ReceiveDataEventEventHandler ReceiveDataEvent;

        public AxVelmebexEcrSwing() : base("202a3895-2595-4a5a-9b50-648b878bfdee")
        {
        }

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxVelmebexEcrSwingEventMulticaster(this);
                // The multicaster implements BRILETEC.__VelmebexEcrSwing, the same interface named
                // here, which is what lets the cookie accept it as the sink; a failure is
                // swallowed and leaves events unconnected.
                this.cookie = new ConnectionPointCookie(this.GetOcx(), this.eventMulticaster, typeof(BRILETEC.__VelmebexEcrSwing));
            }
            catch (Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        internal void RaiseOnDataEvent(object sender, __RchEcrSwing_DataEventEvent e)
        {
            // Invokes the current subscribers once through ?., so an empty list drops the event
            // without error.
            this.DataEvent?.Invoke(sender, e);
        }

        internal void RaiseOnStatusUpdateEvent(object sender, __RchEcrSwing_StatusUpdateEventEvent e)
        {
            this.StatusUpdateEvent?.Invoke(sender, e);
        }

        /// <summary>
        /// The multicaster copies e.pErrorResponse back to the control only after this call
        /// returns, so a handler must set its response on e before returning.
        /// </summary>
        internal void RaiseOnErrorEvent(object sender, __RchEcrSwing_ErrorEventEvent e)
        {
            this.ErrorEvent?.Invoke(sender, e);
        }

        internal void RaiseOnOutputCompleteEvent(object sender, __RchEcrSwing_OutputCompleteEventEvent e)
        {
            this.OutputCompleteEvent?.Invoke(sender, e);
        }

        internal void RaiseOnDirectIOEvent(object sender, __RchEcrSwing_DirectIOEventEvent e)
        {
            // As with ErrorEvent, changes a handler makes to e.pData or e.pString are copied back
            // to the control's ref arguments after this returns.
            this.DirectIOEvent?.Invoke(sender, e);
        }

        internal void RaiseOnReceiveDataEvent(object sender, __RchEcrSwing_ReceiveDataEventEvent e)
        {
            this.ReceiveDataEvent?.Invoke(sender, e);
        }
    }
}
