/*
 * Each test builds one control's event multicaster directly, with no driver attached, and calls a
 * method of that device's event interface on it as COM would, for three controls from three
 * libraries. The handlers record the sender and write into the event arguments; the test then
 * checks that the control was the sender and that the ref arguments hold the handler's values once
 * the call returns.
 */
using System.Windows.Forms;
using Xunit;

// Windows Forms controls under Mono are made on one thread at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Interop.Tests
{
    /// <summary>
    /// A device event handed to a control's multicaster, as COM would, reaches the control's event
    /// with the control as sender, and a handler's response goes back through the ref arguments.
    /// </summary>
    public class ControlEventTests
    {
        [Fact]
        public void GlobeEventsReachTheControlAndItsHandlersAnswer()
        {
            using (var control = new AxRCHGlobe.AxRchEcrGlobe())
            {
                // Typed as the event interface, so the call below goes through the same interface
                // a COM connection point would call.
                RCHGlobe.__RchEcrGlobe device = new AxRCHGlobe.AxRchEcrGlobeEventMulticaster(control);
                object sender = null;
                control.ErrorEvent += (s, e) => { sender = s; e.pErrorResponse = e.resultCode + e.errorLocus; };
                int response = 0;
                device.ErrorEvent(111, 0, 2, ref response);
                Assert.Same(control, sender);
                // The handler answers resultCode + errorLocus, 111 + 2 = 113, and that value
                // replaces the 0 in response.
                Assert.Equal(113, response);
            }
        }

        [Fact]
        public void OndaEventsReachTheControlAndItsHandlersAnswer()
        {
            using (var control = new AxAlriDor.AxVelmebexEcrOnda())
            {
                AlriDor.__VelmebexEcrOnda device = new AxAlriDor.AxVelmebexEcrOndaEventMulticaster(control);
                object sender = null;
                control.DirectIOEvent += (s, e) => { sender = s; e.pData = e.command * 2; e.pString += " ok"; };
                int data = 0;
                string text = "status";
                device.DirectIOEvent(21, ref data, ref text);
                Assert.Same(control, sender);
                // command 21 doubled gives 42, and " ok" is appended to "status"; both come back
                // through the ref arguments.
                Assert.Equal(42, data);
                Assert.Equal("status ok", text);
            }
        }

        [Fact]
        public void SwingEventsReachTheControlAndItsHandlersAnswer()
        {
            using (var control = new AxBRILETEC.AxVelmebexEcrSwing())
            {
                BRILETEC.__VelmebexEcrSwing device = new AxBRILETEC.AxVelmebexEcrSwingEventMulticaster(control);
                int status = 0;
                object sender = null;
                control.StatusUpdateEvent += (s, e) => { sender = s; status = e.status; };
                control.ErrorEvent += (s, e) => e.pErrorResponse = 12;
                device.StatusUpdateEvent(1004);
                int response = 11;
                // response starts at 11, so the later check shows the handler's 12 replaced a
                // value the caller had set.
                device.ErrorEvent(114, 201, 1, ref response);
                Assert.Same(control, sender);
                Assert.Equal(1004, status);
                Assert.Equal(12, response);
            }
        }
    }
}
