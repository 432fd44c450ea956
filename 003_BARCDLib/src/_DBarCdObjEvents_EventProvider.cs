/*
 * Connects managed subscribers to the barcode object's event connection point. The container is
 * stored at construction. Init later finds the connection point by the events IID and starts an
 * empty sink-helper list.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;

namespace BARCDLib
{
	internal sealed partial class _DBarCdObjEvents_EventProvider : _DBarCdObjEvents_Event, IDisposable
	{
		private UCOMIConnectionPointContainer m_ConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private UCOMIConnectionPoint m_ConnectionPoint;
		/// <summary>
		/// Nothing in the constructor calls Init, so the fields stay null until it is invoked.
		/// </summary>
		private void Init()
		{
			UCOMIConnectionPoint tmpConnectionPoint = null;
			Guid tmpIID = new Guid(0x8b56ff32, 0x5cb, 0x11d2, 0xb6, 0x2b, 0x0, 0x0, 0x4c, 0x83, 0x16, 0xc7);
			m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
			m_ConnectionPoint = tmpConnectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}
		public _DBarCdObjEvents_EventProvider(Object ContainingObject)
		{
			// The constructor throws InvalidCastException unless the object implements the
			// connection-point container interface.
			m_ConnectionPointContainer = (UCOMIConnectionPointContainer)ContainingObject;
		}
		public void Dispose()
		{
			// Reflection dispatches Finalize virtually to this instance's override;
			// SuppressFinalize then keeps the GC from running it a second time.
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			System.GC.SuppressFinalize(this);
		}
	}
}
