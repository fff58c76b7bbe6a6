/*
 * Hosts the Globe ActiveX control in Windows Forms and exposes its six COM events as .NET events
 * whose handlers take a sender and an event object from AxPelnoVio. CreateSink connects an
 * AxRchEcrGlobeEventMulticaster, built with this host, to the control's __RchEcrGlobe event
 * interface. The multicaster calls the RaiseOn methods with this host as sender, and writes the
 * error response and direct I/O values back from the event object after they return. DetachSink
 * disconnects the cookie.
 */
using AxPelnoVio;
using RCHGlobe;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxRCHGlobe
{
    /// <summary>
    /// ActiveX wrapper of the Globe control: its events reach the handlers below through
    /// AxRchEcrGlobeEventMulticaster. The CLSID is made for this project, not taken from the vendor.
    /// </summary>
    [DefaultEvent("DataEvent"), AxHost.Clsid("{9b85e753-4636-435b-a031-b736c78da816}"), DesignTimeVisible(true)]
    public class AxRchEcrGlobe : AxHost
    {
        private AxRchEcrGlobeEventMulticaster eventMulticaster;
        /// <summary>
        /// Null until CreateSink succeeds; a null cookie makes the Disconnect in DetachSink throw,
        /// and that exception is swallowed.
        /// </summary>
        private ConnectionPointCookie cookie;

        public event __VelmebexEcrGlobe_DataEventEventHandler DataEvent;
        public event __VelmebexEcrGlobe_StatusUpdateEventEventHandler StatusUpdateEvent;
        public event __VelmebexEcrGlobe_ErrorEventEventHandler ErrorEvent;
        public event __VelmebexEcrGlobe_OutputCompleteEventEventHandler OutputCompleteEvent;
        public event __VelmebexEcrGlobe_DirectIOEventEventHandler DirectIOEvent;
        public event __VelmebexEcrGlobe_ReceiveDataEventEventHandler ReceiveDataEvent;

        public AxRchEcrGlobe() : base("9b85e753-4636-435b-a031-b736c78da816")
        {
        }

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxRchEcrGlobeEventMulticaster(this);
                // __RchEcrGlobe resolves through the RCHGlobe using and is the interface the
                // multicaster implements; any failure here is swallowed and leaves the host
                // without events.
                this.cookie = new ConnectionPointCookie(this.GetOcx(), this.eventMulticaster, typeof(__RchEcrGlobe));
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

        internal void RaiseOnDataEvent(object sender, __VelmebexEcrGlobe_DataEventEvent e)
        {
            // sender is always this host, because the multicaster passes its parent for it; with
            // no subscribers the ?. call does nothing.
            this.DataEvent?.Invoke(sender, e);
        }

        internal void RaiseOnStatusUpdateEvent(object sender, __VelmebexEcrGlobe_StatusUpdateEventEvent e)
        {
            this.StatusUpdateEvent?.Invoke(sender, e);
        }

        internal void RaiseOnErrorEvent(object sender, __VelmebexEcrGlobe_ErrorEventEvent e)
        {
            // Handlers may set e.pErrorResponse; the multicaster reads that field only after this
            // call returns and copies it to the control's ref argument.
            this.ErrorEvent?.Invoke(sender, e);
        }

        internal void RaiseOnOutputCompleteEvent(object sender, __VelmebexEcrGlobe_OutputCompleteEventEvent e)
        {
            this.OutputCompleteEvent?.Invoke(sender, e);
        }

        internal void RaiseOnDirectIOEvent(object sender, __VelmebexEcrGlobe_DirectIOEventEvent e)
        {
            // The multicaster copies e.pData and e.pString back to the control after this returns,
            // so handler edits on e reach the device.
            this.DirectIOEvent?.Invoke(sender, e);
        }

        internal void RaiseOnReceiveDataEvent(object sender, __VelmebexEcrGlobe_ReceiveDataEventEvent e)
        {
            this.ReceiveDataEvent?.Invoke(sender, e);
        }
    }
}
