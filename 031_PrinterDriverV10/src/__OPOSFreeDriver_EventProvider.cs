namespace PrinterDriverV10
{
    // The part of the event provider that joins its add/remove methods to the events of
    // __OPOSFreeDriver_Event, and the cleanup that Dispose runs.
    internal sealed partial class __OPOSFreeDriver_EventProvider
    {
        event __OPOSFreeDriver_ErroreStampanteEventHandler __OPOSFreeDriver_Event.ErroreStampante { add { add_ErroreStampante(value); } remove { remove_ErroreStampante(value); } }
        event __OPOSFreeDriver_stampaCompletataEventHandler __OPOSFreeDriver_Event.stampaCompletata { add { add_stampaCompletata(value); } remove { remove_stampaCompletata(value); } }
        event __OPOSFreeDriver_coperchioAlzatoEventHandler __OPOSFreeDriver_Event.coperchioAlzato { add { add_coperchioAlzato(value); } remove { remove_coperchioAlzato(value); } }
        event __OPOSFreeDriver_cartaEsauritaEventHandler __OPOSFreeDriver_Event.cartaEsaurita { add { add_cartaEsaurita(value); } remove { remove_cartaEsaurita(value); } }
        event __OPOSFreeDriver_cartaInEsaurimentoEventHandler __OPOSFreeDriver_Event.cartaInEsaurimento { add { add_cartaInEsaurimento(value); } remove { remove_cartaInEsaurimento(value); } }

        /// <summary>
        /// Unadvises every sink still registered and releases the connection point.
        /// </summary>
        public new void Finalize()
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    return;
                }
                foreach (__OPOSFreeDriver_SinkHelper tmp_Helper in m_aEventSinkHelpers)
                {
                    m_ConnectionPoint.Unadvise(tmp_Helper.m_dwCookie);
                }
                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }
    }
}
