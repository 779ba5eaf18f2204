/*
 * Receives callbacks through the __OPOSFreeDriver interface and forwards each one to a managed
 * delegate held in a public field. A callback does nothing when its delegate field is null, so an
 * event with no subscriber is dropped silently. The fields are assigned from outside the class,
 * and the constructor only clears them.
 */
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Security;

namespace PrinterDriverV10
{
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __OPOSFreeDriver_SinkHelper : __OPOSFreeDriver
    {
        /// <summary>
        /// There is one delegate field per callback. If a field holds a combined delegate, invoking
        /// it runs all of its handlers in order.
        /// </summary>
        public __OPOSFreeDriver_ErroreStampanteEventHandler m_ErroreStampanteDelegate;
        public __OPOSFreeDriver_stampaCompletataEventHandler m_stampaCompletataDelegate;
        public __OPOSFreeDriver_coperchioAlzatoEventHandler m_coperchioAlzatoDelegate;
        public __OPOSFreeDriver_cartaEsauritaEventHandler m_cartaEsauritaDelegate;
        public __OPOSFreeDriver_cartaInEsaurimentoEventHandler m_cartaInEsaurimentoDelegate;
        public int m_dwCookie;

        /// <summary>
        /// The argument is passed by reference to the handler, so a change the handler makes to a
        /// is visible to whoever invoked ErroreStampante.
        /// </summary>
        public void ErroreStampante(ref ErroreStampante a)
        {
            // The field is copied into a local before the null check. If another thread sets the
            // field to null between the check and the call, this cannot cause a
            // NullReferenceException; the other callbacks use the same pattern.
            __OPOSFreeDriver_ErroreStampanteEventHandler erroreStampanteDelegate = m_ErroreStampanteDelegate;
            if (erroreStampanteDelegate != null)
            {
                erroreStampanteDelegate(ref a);
            }
        }

        public void stampaCompletata()
        {
            __OPOSFreeDriver_stampaCompletataEventHandler stampaCompletataDelegate = m_stampaCompletataDelegate;
            if (stampaCompletataDelegate != null)
            {
                stampaCompletataDelegate();
            }
        }

        public void coperchioAlzato()
        {
            __OPOSFreeDriver_coperchioAlzatoEventHandler coperchioAlzatoDelegate = m_coperchioAlzatoDelegate;
            if (coperchioAlzatoDelegate != null)
            {
                coperchioAlzatoDelegate();
            }
        }

        public void cartaEsaurita()
        {
            __OPOSFreeDriver_cartaEsauritaEventHandler cartaEsauritaDelegate = m_cartaEsauritaDelegate;
            if (cartaEsauritaDelegate != null)
            {
                cartaEsauritaDelegate();
            }
        }

        public void cartaInEsaurimento()
        {
            __OPOSFreeDriver_cartaInEsaurimentoEventHandler cartaInEsaurimentoDelegate = m_cartaInEsaurimentoDelegate;
            if (cartaInEsaurimentoDelegate != null)
            {
                cartaInEsaurimentoDelegate();
            }
        }

        /// <summary>
        /// The constructor is internal, so only code in this assembly can create a sink. Every
        /// field starts cleared, so no handler runs until one is assigned.
        /// </summary>
        internal __OPOSFreeDriver_SinkHelper()
        {
            m_dwCookie = 0;
            m_ErroreStampanteDelegate = null;
            m_stampaCompletataDelegate = null;
            m_coperchioAlzatoDelegate = null;
            m_cartaEsauritaDelegate = null;
            m_cartaInEsaurimentoDelegate = null;
        }
    }
}
