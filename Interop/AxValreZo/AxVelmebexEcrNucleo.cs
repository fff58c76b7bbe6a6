/*
 * Hosts the Nucleo ActiveX control in Windows Forms and exposes its fiscal printer calls and
 * properties as thin forwarding members. AttachInterfaces stores the control's interface in ocx,
 * and each wrapper method and property checks that field and then calls straight through,
 * returning the control's int result unchanged. Several methods also have short overloads that
 * fill the trailing by-ref arguments with fixed values and call the control through reflection.
 * CreateSink connects an AxVelmebexEcrNucleoEventMulticaster, built with this control, to the
 * control's event interface. The internal RaiseOn methods invoke the handler lists that the six
 * event accessors maintain with lock-free compare-and-swap.
 */
using ValreZo;
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;

namespace AxValreZo
{
    /// <summary>
    /// The Clsid here must match the GUID passed to the base constructor. AxHost uses that GUID to
    /// create the hosted control.
    /// </summary>
    [DefaultEvent("DataEvent"), AxHost.Clsid("{cfa9675c-eabf-4db1-9d16-de82a006d7aa}"), DesignTimeVisible(true)]
    public class AxVelmebexEcrNucleo : AxHost
    {
        // Fields
        private _VelmebexEcrNucleo ocx;
        /// <summary>
        /// Assigned only in CreateSink, where it is also handed to the connection cookie as the
        /// sink.
        /// </summary>
        private AxVelmebexEcrNucleoEventMulticaster eventMulticaster;
        /// <summary>
        /// Null until CreateSink succeeds; DetachSink calls Disconnect on it.
        /// </summary>
        private ConnectionPointCookie cookie;
        /// <summary>
        /// Backing delegate lists for the six events; null means no subscriber. The accessors below
        /// replace these fields only through Interlocked.CompareExchange, and the RaiseOn methods
        /// read them.
        /// </summary>
        private __VelmebexEcrNucleo_DataEventEventHandler m_onDataEvent;
        private __VelmebexEcrNucleo_StatusUpdateEventEventHandler m_onStatusUpdateEvent;
        private __VelmebexEcrNucleo_ErrorEventEventHandler m_onErrorEvent;
        private __VelmebexEcrNucleo_OutputCompleteEventEventHandler m_onOutputCompleteEvent;
        private __VelmebexEcrNucleo_DirectIOEventEventHandler m_onDirectIOEvent;
        private __VelmebexEcrNucleo_ReceiveDataEventEventHandler m_onReceiveDataEvent;

        // Events
        public event __VelmebexEcrNucleo_DataEventEventHandler DataEvent
        {
            add
            {
                // Delegates are immutable, so this snapshot is never changed in place; Combine
                // builds a new list from it.
                __VelmebexEcrNucleo_DataEventEventHandler current = this.m_onDataEvent;
                __VelmebexEcrNucleo_DataEventEventHandler expected;
                // Lock-free subscribe. If another thread replaced m_onDataEvent between the read
                // and the CompareExchange, the exchange fails and the loop retries against the new
                // value. This way no concurrent add or remove is lost.
                do
                {
                    expected = current;
                    // Example: with [A] stored and value B, updated is [A,B]; if another thread
                    // stored [A,C] meanwhile, CompareExchange returns [A,C], which differs from
                    // expected [A], so the next pass builds [A,C,B]. A null value makes Combine
                    // return expected unchanged.
                    __VelmebexEcrNucleo_DataEventEventHandler updated = (__VelmebexEcrNucleo_DataEventEventHandler) System.Delegate.Combine(expected, value);
                    // CompareExchange returns the value it found. That value equals expected only
                    // when the swap took place.
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_DataEventEventHandler>(ref this.m_onDataEvent, updated, expected);
                }
                while (current != expected);
            }
            remove
            {
                __VelmebexEcrNucleo_DataEventEventHandler current = this.m_onDataEvent;
                __VelmebexEcrNucleo_DataEventEventHandler expected;
                // Same retry loop for unsubscribe. Removing a handler that was never added leaves
                // the list unchanged, and the loop still ends on the first pass.
                do
                {
                    expected = current;
                    // Delegate.Remove drops the last occurrence of value, so a handler added twice
                    // needs two removes; removing the only handler yields null, which the RaiseOn
                    // null check then skips.
                    __VelmebexEcrNucleo_DataEventEventHandler updated = (__VelmebexEcrNucleo_DataEventEventHandler) System.Delegate.Remove(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_DataEventEventHandler>(ref this.m_onDataEvent, updated, expected);
                }
                while (current != expected);
            }
        }

        public event __VelmebexEcrNucleo_StatusUpdateEventEventHandler StatusUpdateEvent
        {
            add
            {
                // Same lock-free add pattern as DataEvent. The other five events repeat it, each
                // on its own backing field.
                __VelmebexEcrNucleo_StatusUpdateEventEventHandler current = this.m_onStatusUpdateEvent;
                __VelmebexEcrNucleo_StatusUpdateEventEventHandler expected;
                do
                {
                    expected = current;
                    __VelmebexEcrNucleo_StatusUpdateEventEventHandler updated = (__VelmebexEcrNucleo_StatusUpdateEventEventHandler) System.Delegate.Combine(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_StatusUpdateEventEventHandler>(ref this.m_onStatusUpdateEvent, updated, expected);
                }
                while (current != expected);
            }
            // Remove follows the same retry loop as add, on m_onStatusUpdateEvent instead of
            // m_onDataEvent.
            remove
            {
                __VelmebexEcrNucleo_StatusUpdateEventEventHandler current = this.m_onStatusUpdateEvent;
                __VelmebexEcrNucleo_StatusUpdateEventEventHandler expected;
                do
                {
                    expected = current;
                    __VelmebexEcrNucleo_StatusUpdateEventEventHandler updated = (__VelmebexEcrNucleo_StatusUpdateEventEventHandler) System.Delegate.Remove(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_StatusUpdateEventEventHandler>(ref this.m_onStatusUpdateEvent, updated, expected);
                }
                while (current != expected);
            }
        }

        /// <summary>
        /// The accessors never touch ocx, so subscribing works before the control is attached and
        /// the handlers stay stored until removed.
        /// </summary>
        public event __VelmebexEcrNucleo_ErrorEventEventHandler ErrorEvent
        {
            add
            {
                __VelmebexEcrNucleo_ErrorEventEventHandler current = this.m_onErrorEvent;
                __VelmebexEcrNucleo_ErrorEventEventHandler expected;
                do
                {
                    expected = current;
                    __VelmebexEcrNucleo_ErrorEventEventHandler updated = (__VelmebexEcrNucleo_ErrorEventEventHandler) System.Delegate.Combine(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_ErrorEventEventHandler>(ref this.m_onErrorEvent, updated, expected);
                }
                while (current != expected);
            }
            remove
            {
                __VelmebexEcrNucleo_ErrorEventEventHandler current = this.m_onErrorEvent;
                __VelmebexEcrNucleo_ErrorEventEventHandler expected;
                do
                {
                    expected = current;
                    __VelmebexEcrNucleo_ErrorEventEventHandler updated = (__VelmebexEcrNucleo_ErrorEventEventHandler) System.Delegate.Remove(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_ErrorEventEventHandler>(ref this.m_onErrorEvent, updated, expected);
                }
                while (current != expected);
            }
        }

        /// <summary>
        /// An add and a remove racing on this field each retry until their own swap lands, so the
        /// final list contains both changes.
        /// </summary>
        public event __VelmebexEcrNucleo_OutputCompleteEventEventHandler OutputCompleteEvent
        {
            add
            {
                __VelmebexEcrNucleo_OutputCompleteEventEventHandler current = this.m_onOutputCompleteEvent;
                __VelmebexEcrNucleo_OutputCompleteEventEventHandler expected;
                do
                {
                    expected = current;
                    __VelmebexEcrNucleo_OutputCompleteEventEventHandler updated = (__VelmebexEcrNucleo_OutputCompleteEventEventHandler) System.Delegate.Combine(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_OutputCompleteEventEventHandler>(ref this.m_onOutputCompleteEvent, updated, expected);
                }
                while (current != expected);
            }
            remove
            {
                __VelmebexEcrNucleo_OutputCompleteEventEventHandler current = this.m_onOutputCompleteEvent;
                __VelmebexEcrNucleo_OutputCompleteEventEventHandler expected;
                do
                {
                    expected = current;
                    __VelmebexEcrNucleo_OutputCompleteEventEventHandler updated = (__VelmebexEcrNucleo_OutputCompleteEventEventHandler) System.Delegate.Remove(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_OutputCompleteEventEventHandler>(ref this.m_onOutputCompleteEvent, updated, expected);
                }
                while (current != expected);
            }
        }

        /// <summary>
        /// Handlers added here run from RaiseOnDirectIOEvent in the order they were added, because
        /// Combine appends to the end of the invocation list.
        /// </summary>
        public event __VelmebexEcrNucleo_DirectIOEventEventHandler DirectIOEvent
        {
            add
            {
                __VelmebexEcrNucleo_DirectIOEventEventHandler current = this.m_onDirectIOEvent;
                __VelmebexEcrNucleo_DirectIOEventEventHandler expected;
                do
                {
                    expected = current;
                    __VelmebexEcrNucleo_DirectIOEventEventHandler updated = (__VelmebexEcrNucleo_DirectIOEventEventHandler) System.Delegate.Combine(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_DirectIOEventEventHandler>(ref this.m_onDirectIOEvent, updated, expected);
                }
                while (current != expected);
            }
            remove
            {
                __VelmebexEcrNucleo_DirectIOEventEventHandler current = this.m_onDirectIOEvent;
                __VelmebexEcrNucleo_DirectIOEventEventHandler expected;
                do
                {
                    expected = current;
                    __VelmebexEcrNucleo_DirectIOEventEventHandler updated = (__VelmebexEcrNucleo_DirectIOEventEventHandler) System.Delegate.Remove(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_DirectIOEventEventHandler>(ref this.m_onDirectIOEvent, updated, expected);
                }
                while (current != expected);
            }
        }

        /// <summary>
        /// Last of the six events; it uses the same compare-and-swap add and remove, on
        /// m_onReceiveDataEvent.
        /// </summary>
        public event __VelmebexEcrNucleo_ReceiveDataEventEventHandler ReceiveDataEvent
        {
            add
            {
                __VelmebexEcrNucleo_ReceiveDataEventEventHandler current = this.m_onReceiveDataEvent;
                __VelmebexEcrNucleo_ReceiveDataEventEventHandler expected;
                do
                {
                    expected = current;
                    __VelmebexEcrNucleo_ReceiveDataEventEventHandler updated = (__VelmebexEcrNucleo_ReceiveDataEventEventHandler) System.Delegate.Combine(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_ReceiveDataEventEventHandler>(ref this.m_onReceiveDataEvent, updated, expected);
                }
                while (current != expected);
            }
            remove
            {
                __VelmebexEcrNucleo_ReceiveDataEventEventHandler current = this.m_onReceiveDataEvent;
                __VelmebexEcrNucleo_ReceiveDataEventEventHandler expected;
                do
                {
                    expected = current;
                    __VelmebexEcrNucleo_ReceiveDataEventEventHandler updated = (__VelmebexEcrNucleo_ReceiveDataEventEventHandler) System.Delegate.Remove(expected, value);
                    current = Interlocked.CompareExchange<__VelmebexEcrNucleo_ReceiveDataEventEventHandler>(ref this.m_onReceiveDataEvent, updated, expected);
                }
                while (current != expected);
            }
        }

        // Methods
        public AxVelmebexEcrNucleo() : base("cfa9675c-eabf-4db1-9d16-de82a006d7aa")
        {
        }

        /// <summary>
        /// AxHost calls this once the underlying control exists. It is the only place that assigns
        /// ocx.
        /// </summary>
        protected override void AttachInterfaces()
        {
            // The cast to _VelmebexEcrNucleo throws InvalidCastException if the object does not
            // implement that interface; that failure is caught here too and leaves ocx null.
            try
            {
                // If the control cannot be obtained, the failure is swallowed and ocx stays null.
                // After that, every method and property below throws InvalidActiveXStateException
                // instead of calling into the control.
                this.ocx = (_VelmebexEcrNucleo) this.GetOcx();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// printHeader is by reference, so the control can write a value back into the caller's
        /// variable.
        /// </summary>
        public virtual int BeginFiscalReceipt(ref bool printHeader)
        {
            // Each wrapper checks ocx first, so a call made before the control is attached fails
            // with InvalidActiveXStateException. The first argument names the member that failed.
            if (ReferenceEquals(this.ocx, null))
            {
                // MethodInvoke marks the failed access as a method call; the properties below pass
                // PropertyGet or PropertySet instead.
                throw new AxHost.InvalidActiveXStateException("BeginFiscalReceipt", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The int result is whatever the control returns. This wrapper neither checks nor
            // translates it.
            return this.ocx.BeginFiscalReceipt(ref printHeader);
        }

        /// <summary>
        /// BeginNonFiscal and EndNonFiscal each forward a single call; this class keeps no state
        /// about whether a begin was followed by an end, so any pairing rule is up to the control.
        /// </summary>
        public virtual int BeginNonFiscal()
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("BeginNonFiscal", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.BeginNonFiscal();
        }

        /// <summary>
        /// The ResultCode and ResultCodeExtended properties below read the control's values on
        /// every get, so after this call they show whatever the control now reports.
        /// </summary>
        public virtual int ClearError()
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("ClearError", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ClearError();
        }

        /// <summary>
        /// Unlike CreateSink in the other wrappers, this passes the ocx field rather than GetOcx(),
        /// so it depends on AttachInterfaces having stored the interface first.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                // The multicaster receives this control so that incoming COM events are routed to
                // the RaiseOn methods below.
                this.eventMulticaster = new AxVelmebexEcrNucleoEventMulticaster(this);
                // Connects the multicaster to the control's event interface. If this throws, the
                // failure is swallowed and cookie stays null, so no device events are ever
                // forwarded.
                this.cookie = new ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(__VelmebexEcrNucleo));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// command, pData and pString are passed through to the control unchanged. The meaning of
        /// command and the data values is defined by the control, not by this wrapper.
        /// </summary>
        public virtual int DirectIO(int command, ref int pData, ref string pString)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("DirectIO", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The control's writes to pData and pString land directly in the caller's variables;
            // there is no copy step here, unlike in the reflection-based overloads.
            return this.ocx.DirectIO(command, ref pData, ref pString);
        }

        /// <summary>
        /// Works like DirectIO, with an extra by-ref string that the control may fill.
        /// </summary>
        public virtual int DirectIO2(int command, ref int pData, ref string pString, ref string pOString)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("DirectIO2", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // pOString is passed in with whatever the caller's variable held; this wrapper does
            // not clear it first.
            return this.ocx.DirectIO2(command, ref pData, ref pString, ref pOString);
        }

        protected override void DetachSink()
        {
            // Disconnecting leaves m_onDataEvent and the other backing fields untouched, so
            // subscriptions are kept across a later CreateSink.
            try
            {
                // If CreateSink failed, cookie is null and this throws. That exception is
                // swallowed here along with any failure from Disconnect.
                this.cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Same by-ref printHeader as BeginFiscalReceipt; this class does not check that the two
        /// calls are paired.
        /// </summary>
        public virtual int EndFiscalReceipt(ref bool printHeader)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("EndFiscalReceipt", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EndFiscalReceipt(ref printHeader);
        }

        /// <summary>
        /// Forwards to the control and returns its code as is.
        /// </summary>
        public virtual int EndNonFiscal()
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("EndNonFiscal", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EndNonFiscal();
        }

        /// <summary>
        /// optArgs is passed by reference, so the control may replace the array itself.
        /// </summary>
        public virtual int GetData(ref int dataItem, ref Array optArgs, ref string data)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("GetData", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // dataItem and data are by reference as well; all three come back holding whatever the
            // control wrote.
            return this.ocx.GetData(ref dataItem, ref optArgs, ref data);
        }

        public virtual int GetDate(ref string dateTime)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("GetDate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // dateTime carries the result back through the ref string; this wrapper neither parses
            // nor checks its format.
            return this.ocx.GetDate(ref dateTime);
        }

        /// <summary>
        /// station is passed by reference and may be changed by the control.
        /// </summary>
        public virtual int PrintNormal(ref int station, string data)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintNormal", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // data goes by value, so any change the control makes to it does not reach the caller.
            return this.ocx.PrintNormal(ref station, data);
        }

        /// <summary>
        /// Both date strings are forwarded by reference as given; no date format or order between
        /// them is checked here.
        /// </summary>
        public virtual int PrintPeriodicTotalsReport(ref string date1, ref string date2)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintPeriodicTotalsReport", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintPeriodicTotalsReport(ref date1, ref date2);
        }

        /// <summary>
        /// Short form of the six-argument overload below. Example: description "Bread" and price
        /// 2.50 reach the control as ("Bread", 2.50, 1, 0, 0, "").
        /// </summary>
        public virtual int PrintRecItem(ref string description, ref decimal price)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecItem", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Short overload: quantity is filled as 1 and vatInfo and unitPrice as 0. unitName is
            // filled with an empty string. Changing these defaults changes what every caller of
            // this overload prints.
            object[] typedArgs = new object[] { description, price, 1, 0, 0, "" };
            // Reflection is used because the interface method takes six by-ref arguments and C#
            // cannot supply defaults for them. Invoke writes by-ref results back into typedArgs,
            // not into the caller's variables. Exceptions thrown by the control reach the caller
            // wrapped in TargetInvocationException, unlike the six-argument overload.
            int result = (int) typeof(_VelmebexEcrNucleo).GetMethod("PrintRecItem").Invoke(this.ocx, typedArgs);
            // Only description and price are copied back to the caller. Any values the control
            // writes into the four filled-in slots are dropped.
            description = (string) typedArgs[0];
            price = (decimal) typedArgs[1];
            return result;
        }

        /// <summary>
        /// All six values pass by reference, so anything the control writes to quantity, vatInfo,
        /// unitPrice or unitName reaches the caller, which the short form does not allow.
        /// </summary>
        public virtual int PrintRecItem(ref string description, ref decimal price, ref int quantity, ref int vatInfo, ref int unitPrice, ref string unitName)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecItem", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintRecItem(ref description, ref price, ref quantity, ref vatInfo, ref unitPrice, ref unitName);
        }

        /// <summary>
        /// Example: adjustmentType 1, description "Promo" and amount 0.50 reach the control as (1,
        /// "Promo", 0.50, 0).
        /// </summary>
        public virtual int PrintRecItemAdjustment(ref int adjustmentType, ref string description, ref decimal amount)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecItemAdjustment", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // vatInfo is filled as 0 for callers that use the three-argument form.
            object[] typedArgs = new object[] { adjustmentType, description, amount, 0 };
            // The call goes through reflection, so the results land in typedArgs and must be
            // copied back by hand. Exceptions from the control arrive wrapped in
            // TargetInvocationException.
            int result = (int) typeof(_VelmebexEcrNucleo).GetMethod("PrintRecItemAdjustment").Invoke(this.ocx, typedArgs);
            // The three caller-supplied values are copied back in the same order they were packed.
            // The filled vatInfo slot is dropped.
            adjustmentType = (int) typedArgs[0];
            description = (string) typedArgs[1];
            amount = (decimal) typedArgs[2];
            return result;
        }

        /// <summary>
        /// vatInfo is passed through by reference and may be changed by the control.
        /// </summary>
        public virtual int PrintRecItemAdjustment(ref int adjustmentType, ref string description, ref decimal amount, ref int vatInfo)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecItemAdjustment", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintRecItemAdjustment(ref adjustmentType, ref description, ref amount, ref vatInfo);
        }

        /// <summary>
        /// message is forwarded by reference and may come back changed by the control.
        /// </summary>
        public virtual int PrintRecMessage(ref string message)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecMessage", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintRecMessage(ref message);
        }

        /// <summary>
        /// This class defines only this form of the call, so description and amount are always
        /// supplied by the caller.
        /// </summary>
        public virtual int PrintRecNotPaid(ref string description, ref decimal amount)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecNotPaid", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintRecNotPaid(ref description, ref amount);
        }

        /// <summary>
        /// Example: description "Return" and amount 5.00 reach the control as ("Return", 5.00, 0).
        /// </summary>
        public virtual int PrintRecRefund(ref string description, ref decimal amount)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecRefund", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // vatInfo is filled as 0 for callers that use the two-argument form.
            object[] typedArgs = new object[] { description, amount, 0 };
            // The call goes through reflection, so the control's exceptions arrive wrapped in
            // TargetInvocationException.
            int result = (int) typeof(_VelmebexEcrNucleo).GetMethod("PrintRecRefund").Invoke(this.ocx, typedArgs);
            // Only description and amount go back to the caller. The filled vatInfo slot is
            // dropped.
            description = (string) typedArgs[0];
            amount = (decimal) typedArgs[1];
            return result;
        }

        /// <summary>
        /// The direct form: vatInfo comes from the caller and any value the control writes to it
        /// goes back to the caller.
        /// </summary>
        public virtual int PrintRecRefund(ref string description, ref decimal amount, ref int vatInfo)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecRefund", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintRecRefund(ref description, ref amount, ref vatInfo);
        }

        public virtual int PrintRecSubtotal()
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecSubtotal", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The parameterless form passes an amount of 0. Whatever the control writes back into
            // that slot is dropped, because the caller has no variable to receive it.
            object[] typedArgs = new object[] { new decimal(0.0) };
            // Invoke returns object, so the cast unboxes the control's int result; exceptions from
            // the control arrive wrapped in TargetInvocationException here as well.
            return (int) typeof(_VelmebexEcrNucleo).GetMethod("PrintRecSubtotal").Invoke(this.ocx, typedArgs);
        }

        /// <summary>
        /// The caller's amount goes in and comes back holding any value the control writes.
        /// </summary>
        public virtual int PrintRecSubtotal(ref decimal amount)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecSubtotal", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintRecSubtotal(ref amount);
        }

        /// <summary>
        /// The three arguments are forwarded by reference as given.
        /// </summary>
        public virtual int PrintRecSubtotalAdjustment(ref int adjustmentType, ref string description, ref decimal amount)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecSubtotalAdjustment", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintRecSubtotalAdjustment(ref adjustmentType, ref description, ref amount);
        }

        /// <summary>
        /// total, payment and description are forwarded by reference in that order; no arithmetic
        /// between total and payment is done here.
        /// </summary>
        public virtual int PrintRecTotal(ref decimal total, ref decimal payment, ref string description)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecTotal", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintRecTotal(ref total, ref payment, ref description);
        }

        public virtual int PrintRecVoid()
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecVoid", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The parameterless form passes an empty description. Any value the control writes
            // back is dropped.
            object[] typedArgs = new object[] { "" };
            // As in the other reflection-based short forms, control exceptions reach the caller
            // wrapped in TargetInvocationException.
            return (int) typeof(_VelmebexEcrNucleo).GetMethod("PrintRecVoid").Invoke(this.ocx, typedArgs);
        }

        /// <summary>
        /// description reaches the control as given, instead of the empty string used by the
        /// parameterless form.
        /// </summary>
        public virtual int PrintRecVoid(ref string description)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecVoid", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintRecVoid(ref description);
        }

        /// <summary>
        /// Example: description "Milk", amount 1.20 and quantity 2 reach the control as ("Milk",
        /// 1.20, 2, 0, 0, 0).
        /// </summary>
        public virtual int PrintRecVoidItem(ref string description, ref decimal amount, ref int quantity)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecVoidItem", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The short form fills adjustmentType as 0, adjustment as 0 and vatInfo as 0. Only the
            // first three slots are copied back afterwards.
            object[] typedArgs = new object[] { description, amount, quantity, 0, new decimal(0.0), 0 };
            int result = (int) typeof(_VelmebexEcrNucleo).GetMethod("PrintRecVoidItem").Invoke(this.ocx, typedArgs);
            // The copy order must match the packing order in typedArgs. Slot 0 is description,
            // slot 1 is amount and slot 2 is quantity.
            description = (string) typedArgs[0];
            amount = (decimal) typedArgs[1];
            quantity = (int) typedArgs[2];
            return result;
        }

        /// <summary>
        /// The direct form: all six by-ref values are shared with the caller, so the control's
        /// writes to the last three are kept too.
        /// </summary>
        public virtual int PrintRecVoidItem(ref string description, ref decimal amount, ref int quantity, ref int adjustmentType, ref decimal adjustment, ref int vatInfo)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintRecVoidItem", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintRecVoidItem(ref description, ref amount, ref quantity, ref adjustmentType, ref adjustment, ref vatInfo);
        }

        /// <summary>
        /// startNum and endNum are strings forwarded as given; no range or order check between them
        /// happens here.
        /// </summary>
        public virtual int PrintReport(ref int reportType, ref string startNum, ref string endNum)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintReport", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintReport(ref reportType, ref startNum, ref endNum);
        }

        /// <summary>
        /// No arguments; the result code comes straight from the control.
        /// </summary>
        public virtual int PrintXReport()
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintXReport", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintXReport();
        }

        /// <summary>
        /// Same shape as PrintXReport; this class adds no confirmation or state check before
        /// forwarding.
        /// </summary>
        public virtual int PrintZReport()
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintZReport", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PrintZReport();
        }

        /// <summary>
        /// Closes the device through the control. The control still exists afterwards, so later
        /// calls are not blocked by the null check.
        /// </summary>
        public virtual int VELMEBEXClose()
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("VELMEBEXClose", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.VELMEBEXClose();
        }

        /// <summary>
        /// deviceName is passed by reference, so the control may rewrite it.
        /// </summary>
        public virtual int VELMEBEXOpen(ref string deviceName)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("VELMEBEXOpen", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // deviceName is the only place in this class where a device name is handed to the
            // control.
            return this.ocx.VELMEBEXOpen(ref deviceName);
        }

        /// <summary>
        /// Called for incoming control events. With no subscribers the event is silently dropped.
        /// </summary>
        internal void RaiseOnDataEvent(object sender, __VelmebexEcrNucleo_DataEventEvent e)
        {
            if (this.m_onDataEvent != null)
            {
                // The handler runs on whatever thread the control uses to deliver the event.
                // Handlers that touch other controls must account for that.
                this.m_onDataEvent(sender, e);
            }
        }

        /// <summary>
        /// Like RaiseOnDataEvent, this invokes the stored list only when it is not null.
        /// </summary>
        internal void RaiseOnDirectIOEvent(object sender, __VelmebexEcrNucleo_DirectIOEventEvent e)
        {
            if (this.m_onDirectIOEvent != null)
            {
                // Every handler in the list receives the same e instance, one after another in
                // subscription order.
                this.m_onDirectIOEvent(sender, e);
            }
        }

        /// <summary>
        /// If a handler throws, the remaining handlers in the list are not called and the exception
        /// propagates to whoever called this method.
        /// </summary>
        internal void RaiseOnErrorEvent(object sender, __VelmebexEcrNucleo_ErrorEventEvent e)
        {
            if (this.m_onErrorEvent != null)
            {
                this.m_onErrorEvent(sender, e);
            }
        }

        internal void RaiseOnOutputCompleteEvent(object sender, __VelmebexEcrNucleo_OutputCompleteEventEvent e)
        {
            if (this.m_onOutputCompleteEvent != null)
            {
                // sender is passed through as the caller gave it; this method does not substitute
                // this control.
                this.m_onOutputCompleteEvent(sender, e);
            }
        }

        /// <summary>
        /// These RaiseOn methods are internal, so only code in this assembly can raise the events.
        /// </summary>
        internal void RaiseOnReceiveDataEvent(object sender, __VelmebexEcrNucleo_ReceiveDataEventEvent e)
        {
            if (this.m_onReceiveDataEvent != null)
            {
                this.m_onReceiveDataEvent(sender, e);
            }
        }

        internal void RaiseOnStatusUpdateEvent(object sender, __VelmebexEcrNucleo_StatusUpdateEventEvent e)
        {
            if (this.m_onStatusUpdateEvent != null)
            {
                // Handlers run synchronously, so this method returns only after every subscriber
                // has finished.
                this.m_onStatusUpdateEvent(sender, e);
            }
        }

        public virtual int SetDate(ref string data)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("SetDate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // data is by reference and is forwarded without any format check.
            return this.ocx.SetDate(ref data);
        }

        public virtual int SetHeaderLine(ref int lineNumber, ref string text, ref bool doubleWidth)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("SetHeaderLine", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // No bound on lineNumber is checked here; the control decides which values are valid.
            return this.ocx.SetHeaderLine(ref lineNumber, ref text, ref doubleWidth);
        }

        /// <summary>
        /// No arguments; this class does not enforce any order between this call and SetVatValue.
        /// </summary>
        public virtual int SetVatTable()
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("SetVatTable", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SetVatTable();
        }

        public virtual int SetVatValue(ref int vatID, ref string vatValue)
        {
            if (ReferenceEquals(this.ocx, null))
            {
                throw new AxHost.InvalidActiveXStateException("SetVatValue", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // vatValue goes to the control as a string, unparsed by this wrapper.
            return this.ocx.SetVatValue(ref vatID, ref vatValue);
        }

        // Properties
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x68030004)]
        public virtual bool AsyncMode
        {
            // Reads the control's value on every get; nothing is cached in this class.
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("AsyncMode", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AsyncMode;
            }
            // Setting this also requires an attached control, just like reading it.
            set
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("AsyncMode", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value goes straight to the control; no change notification is raised here.
                this.ocx.AsyncMode = value;
            }
        }

        /// <summary>
        /// DispId ties the property to the control's dispatch ID, and the Hidden setting keeps the
        /// designer from writing its value into form code.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x68030009)]
        public virtual bool CapAdditionalLines
        {
            // This and the other Cap properties below define only a getter and forward the
            // control's bool unchanged.
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("CapAdditionalLines", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CapAdditionalLines;
            }
        }

        [DispId(0x6803000b), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool CapAmountAdjustment
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("CapAmountAdjustment", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CapAmountAdjustment;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x6803000c)]
        public virtual bool CapAmountNotPaid
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("CapAmountNotPaid", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CapAmountNotPaid;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x6803000d)]
        public virtual bool CapHasVatTable
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("CapHasVatTable", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CapHasVatTable;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x6803000e)]
        public virtual bool CapIndependentHeader
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("CapIndependentHeader", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CapIndependentHeader;
            }
        }

        /// <summary>
        /// BeginNonFiscal does not read this value before forwarding, so callers that depend on it
        /// must check it themselves.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x68030001)]
        public virtual bool CapNonFiscalMode
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("CapNonFiscalMode", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CapNonFiscalMode;
            }
        }

        /// <summary>
        /// No method in this class reads this value; the adjustment calls forward without
        /// consulting it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x6803000a)]
        public virtual bool CapPercentAdjustment
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("CapPercentAdjustment", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CapPercentAdjustment;
            }
        }

        /// <summary>
        /// String getters return whatever the control gives back, which may be null or empty; no
        /// substitute value is supplied.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x68030010)]
        public virtual string ControlObjectDescription
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("ControlObjectDescription", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ControlObjectDescription;
            }
        }

        /// <summary>
        /// The version comes back as one int; this class does not split it into parts.
        /// </summary>
        [DispId(0x6803000f), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int ControlObjectVersion
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("ControlObjectVersion", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ControlObjectVersion;
            }
        }

        [DispId(0x68030012), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int CtlState
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("CtlState", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // This property reads the control's State member. It is exposed here under the
                // name CtlState.
                return this.ocx.State;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x68030007)]
        public virtual string DeviceDescription
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("DeviceDescription", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeviceDescription;
            }
        }

        /// <summary>
        /// Read-only here; the only device name this class passes to the control is the ref
        /// argument of VELMEBEXOpen.
        /// </summary>
        [DispId(0x68030006), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string DeviceName
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("DeviceName", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeviceName;
            }
        }

        /// <summary>
        /// Read-only, like OutputID below; both are fetched from the control on each read.
        /// </summary>
        [DispId(0x68030000), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int ErrorOutID
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("ErrorOutID", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ErrorOutID;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x68030002)]
        public virtual bool NumHeaderLines
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("NumHeaderLines", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.NumHeaderLines;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x68030003)]
        public virtual int OutputID
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("OutputID", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputID;
            }
        }

        /// <summary>
        /// Separate from CtlState: this reads the control's PrinterState member, while CtlState
        /// reads State.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x68030011)]
        public virtual int PrinterState
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("PrinterState", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrinterState;
            }
        }

        /// <summary>
        /// Reading does not reset the code on this side; the value is whatever the control reports
        /// at the time of the get.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x68030013)]
        public virtual int ResultCode
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("ResultCode", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResultCode;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x68030008)]
        public virtual int ResultCodeExtended
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("ResultCodeExtended", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResultCodeExtended;
            }
        }

        /// <summary>
        /// Like the other string getters, the value is passed on exactly as the control returns it.
        /// </summary>
        [DispId(0x68030005), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string ServiceObjectDescription
        {
            get
            {
                if (ReferenceEquals(this.ocx, null))
                {
                    throw new AxHost.InvalidActiveXStateException("ServiceObjectDescription", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ServiceObjectDescription;
            }
        }
    }
}
