/*
 * Receives event callbacks through the RCHGlobe __RchEcrGlobe interface and forwards each to the
 * owning AxRchEcrGlobe. Each callback wraps its arguments in an event-args object and calls the
 * parent's matching Raise method, with the parent as sender. For callbacks with ref parameters,
 * values that handlers leave in the args object are copied back to the caller.
 */
namespace AxRCHGlobe
{
	using System;
	using RCHGlobe;
	using AxPelnoVio;

	/// <summary>
	/// ClassInterfaceType.None means no class interface is generated for COM, so COM sees only the
	/// implemented event interface.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterface(
	 System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class AxRchEcrGlobeEventMulticaster : RCHGlobe.__RchEcrGlobe
	{

		private AxRchEcrGlobe parent;

		public AxRchEcrGlobeEventMulticaster( AxRchEcrGlobe parent ) 
		{
			this.parent=parent;
		}

		public virtual void DataEvent( Int32 status )
		{
			__VelmebexEcrGlobe_DataEventEvent e = new __VelmebexEcrGlobe_DataEventEvent( status );

			parent.RaiseOnDataEvent( parent, e );


		}

		public virtual void StatusUpdateEvent( Int32 status )
		{
			__VelmebexEcrGlobe_StatusUpdateEventEvent e = new __VelmebexEcrGlobe_StatusUpdateEventEvent( status );

			parent.RaiseOnStatusUpdateEvent( parent, e );


		}

		public virtual void ErrorEvent( Int32 resultCode, Int32 resultCodeExtended, Int32 errorLocus, ref Int32 pErrorResponse )
		{
			__VelmebexEcrGlobe_ErrorEventEvent e = new __VelmebexEcrGlobe_ErrorEventEvent( resultCode, resultCodeExtended, errorLocus, pErrorResponse );

			parent.RaiseOnErrorEvent( parent, e );
			// This copy runs after the handlers, so a response a handler sets reaches the caller
			// through the ref parameter.
			pErrorResponse = e.pErrorResponse;


		}

		public virtual void OutputCompleteEvent( Int32 outputID )
		{
			__VelmebexEcrGlobe_OutputCompleteEventEvent e = new __VelmebexEcrGlobe_OutputCompleteEventEvent( outputID );

			parent.RaiseOnOutputCompleteEvent( parent, e );


		}

		public virtual void DirectIOEvent( Int32 command, ref Int32 pData, ref String pString )
		{
			__VelmebexEcrGlobe_DirectIOEventEvent e = new __VelmebexEcrGlobe_DirectIOEventEvent( command, pData, pString );
			
			parent.RaiseOnDirectIOEvent( parent, e );
			pData = e.pData;
			pString = e.pString;


		}

		public virtual void ReceiveDataEvent( String pString )
		{
			__VelmebexEcrGlobe_ReceiveDataEventEvent e = new __VelmebexEcrGlobe_ReceiveDataEventEvent( pString );

			parent.RaiseOnReceiveDataEvent( parent, e );


		}
	}
}
