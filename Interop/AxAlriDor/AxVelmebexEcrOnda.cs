/*
 * Hosts the Onda ActiveX control on a Windows Forms surface and re-raises its six COM events as
 * .NET events. CreateSink builds an AxVelmebexEcrOndaEventMulticaster that holds this host and
 * connects it to the control through a ConnectionPointCookie. Each RaiseOn method then invokes the
 * matching event with the sender and event object it is given. DetachSink disconnects that cookie
 * again.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxAlriDor
{
    /// <summary>
    /// ActiveX wrapper of the Onda control: its events reach the handlers below through
    /// AxVelmebexEcrOndaEventMulticaster. The CLSID is made for this project, not taken from the vendor.
    /// </summary>
    [DefaultEvent("DataEvent"), AxHost.Clsid("{90a6b72b-75b8-414b-b6b4-a7cf9336b12c}"), DesignTimeVisible(true)]
    public class AxVelmebexEcrOnda : AxHost
    {
        /// <summary>
        /// Assigned only in CreateSink, where it is also handed to the connection cookie as the
        /// sink.
        /// </summary>
        private AxVelmebexEcrOndaEventMulticaster eventMulticaster;
        /// <summary>
        /// Null until CreateSink succeeds; if it stays null, the Disconnect call in DetachSink
        /// throws and that exception is swallowed there.
        /// </summary>
        private ConnectionPointCookie cookie;

        public event __VelmebexEcrOnda_DataEventEventHandler DataEvent;
        public event __VelmebexEcrOnda_StatusUpdateEventEventHandler StatusUpdateEvent;
        public event __VelmebexEcrOnda_ErrorEventEventHandler ErrorEvent;
        public event __VelmebexEcrOnda_OutputCompleteEventEventHandler OutputCompleteEvent;
        public event __VelmebexEcrOnda_DirectIOEventEventHandler DirectIOEvent;
        public event __VelmebexEcrOnda_ReceiveDataEventEventHandler ReceiveDataEvent;

        public AxVelmebexEcrOnda() : base("90a6b72b-75b8-414b-b6b4-a7cf9336b12c")
        {
        }

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxVelmebexEcrOndaEventMulticaster(this);
                // Any failure here is swallowed, so the host itself is still created but no
                // control events reach the RaiseOn methods below.
                this.cookie = new ConnectionPointCookie(this.GetOcx(), this.eventMulticaster, typeof(AlriDor.__VelmebexEcrOnda));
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

        internal void RaiseOnDataEvent(object sender, __VelmebexEcrOnda_DataEventEvent e)
        {
            // The ?. operator reads the event field once, so a handler removed on another thread
            // between check and call cannot cause a null invocation; with no subscribers the event
            // is simply dropped.
            this.DataEvent?.Invoke(sender, e);
        }

        internal void RaiseOnStatusUpdateEvent(object sender, __VelmebexEcrOnda_StatusUpdateEventEvent e)
        {
            this.StatusUpdateEvent?.Invoke(sender, e);
        }

        internal void RaiseOnErrorEvent(object sender, __VelmebexEcrOnda_ErrorEventEvent e)
        {
            this.ErrorEvent?.Invoke(sender, e);
        }

        internal void RaiseOnOutputCompleteEvent(object sender, __VelmebexEcrOnda_OutputCompleteEventEvent e)
        {
            this.OutputCompleteEvent?.Invoke(sender, e);
        }

        internal void RaiseOnDirectIOEvent(object sender, __VelmebexEcrOnda_DirectIOEventEvent e)
        {
            this.DirectIOEvent?.Invoke(sender, e);
        }

        internal void RaiseOnReceiveDataEvent(object sender, __VelmebexEcrOnda_ReceiveDataEventEvent e)
        {
            this.ReceiveDataEvent?.Invoke(sender, e);
        }
    }
}
