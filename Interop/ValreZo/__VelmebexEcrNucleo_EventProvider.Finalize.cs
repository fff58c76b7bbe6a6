/*
 * Completes the event provider: maps the six interface events onto the add_ and remove_ methods,
 * and tears down every remaining subscription when the provider is disposed.
 */
namespace ValreZo
{
    using System;
    using System.Runtime.InteropServices;
    using System.Threading;

    internal sealed partial class __VelmebexEcrNucleo_EventProvider
    {
        // __VelmebexEcrNucleo_Event's events, implemented through the add_/remove_ methods of the
        // other half of this class.
        event __VelmebexEcrNucleo_DataEventEventHandler __VelmebexEcrNucleo_Event.DataEvent { add { add_DataEvent(value); } remove { remove_DataEvent(value); } }
        event __VelmebexEcrNucleo_StatusUpdateEventEventHandler __VelmebexEcrNucleo_Event.StatusUpdateEvent { add { add_StatusUpdateEvent(value); } remove { remove_StatusUpdateEvent(value); } }
        event __VelmebexEcrNucleo_ErrorEventEventHandler __VelmebexEcrNucleo_Event.ErrorEvent { add { add_ErrorEvent(value); } remove { remove_ErrorEvent(value); } }
        event __VelmebexEcrNucleo_OutputCompleteEventEventHandler __VelmebexEcrNucleo_Event.OutputCompleteEvent { add { add_OutputCompleteEvent(value); } remove { remove_OutputCompleteEvent(value); } }
        event __VelmebexEcrNucleo_DirectIOEventEventHandler __VelmebexEcrNucleo_Event.DirectIOEvent { add { add_DirectIOEvent(value); } remove { remove_DirectIOEvent(value); } }
        event __VelmebexEcrNucleo_ReceiveDataEventEventHandler __VelmebexEcrNucleo_Event.ReceiveDataEvent { add { add_ReceiveDataEvent(value); } remove { remove_ReceiveDataEvent(value); } }

        /// <summary>
        /// Unadvises every sink still in the list and releases the connection point; no failure
        /// gets out. Dispose calls it by this name.
        /// </summary>
        private void Finalize()
        {
            try
            {
                // Takes the same lock as the add_ and remove_ methods, so teardown cannot
                // interleave with a subscription change.
                Monitor.Enter(this);
                // A null connection point means no handler is registered and the list is also
                // null, so there is nothing to undo.
                if (m_ConnectionPoint != null)
                {
                    foreach (__VelmebexEcrNucleo_SinkHelper tmpSinkHelper in m_aEventSinkHelpers)
                    {
                        // Each sink is unadvised by its stored cookie. If any Unadvise throws, the
                        // remaining sinks and both fields stay as they were, and the catch below
                        // hides the exception.
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                    }
                    // Once both fields are null, a later add_ runs Init again and a later remove_
                    // does nothing.
                    m_aEventSinkHelpers = null;
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
    }
}
