using System;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver;
using Due.Sys;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver {
    /// <summary>
    /// Rendering Engine driver that allows MVC pattern
    /// </summary>
    public class RalvaRioComandaRenderingEngineDriver : Due_BaseManager, Due_IReset {

        private const string _comandaRenderingEngineDriverKey = "CRED";

        private RalvaRioComandaRowsFrame _currentFrame;
        private Due_IOrderManMaxDisplay _lazyDisplay;

        /// <summary>
        /// Display to be used for rendering
        /// </summary>
        public Due_IOrderManMaxDisplay Display {
            get {
                if ( _lazyDisplay == null ) {
                    _lazyDisplay = Due_ManagersPool.GetManager<RalvaRioDisplayDriver>();
                }
                return _lazyDisplay;
            }
        }

        private Due_OrderManDevice _ownerDevice;

        public Due_OrderManDevice OwnerDevice {
            get { return _ownerDevice; }
        }

        #region Settings

        private int? _lazyRigaMaxLengthFixed;
        private bool? _lazyRenderTurno;
        private bool? _lazyRenderFamiglia;

        public bool RenderTurno {
            get {
                if ( _lazyRenderTurno == null ) {
                    _lazyRenderTurno = GetAbsoluteSetting( "RenderTurno", true );
                }
                return _lazyRenderTurno.Value;
            }
        }
        public bool RenderFamiglia {
            get {
                if ( _lazyRenderFamiglia == null ) {
                    _lazyRenderFamiglia = GetSimpleSetting( "RenderFamiglia", false );
                }
                return _lazyRenderFamiglia.Value;
            }
        }
        public int RigaMaxLengthFixed {
            get {
                if ( _lazyRigaMaxLengthFixed == null ) {
                    _lazyRigaMaxLengthFixed = GetAbsoluteSetting( "RigaMaxLengthFixed", 10 );
                }
                return _lazyRigaMaxLengthFixed.Value;
            }
        }

        #endregion

        #region CTOR

        private RalvaRioComandaRenderingEngineDriver( Due_OrderManDevice ownerDevice ) {
            if ( ownerDevice == null ) {
                throw new ArgumentNullException( "ownerDevice", "Cannot allocate a rendering engine driver without a valid owner device" );
            }
            _ownerDevice = ownerDevice;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Rendera il frame passato
        /// </summary>
        /// <param name="nextFrame">Frame to be rendered</param>
        public void Render( RalvaRioComandaRowsFrame nextFrame ) {

            if ( nextFrame == null ) {
                _currentFrame = null;
                return;
            }

            // set base font attributes
            Display.FontProp( OwnerDevice, 65, 1, 4 );

            int cardinalityOdNextFrame = nextFrame.Rows.Length;

            Display.InverseOff( OwnerDevice );

            for ( int i = 0; i < cardinalityOdNextFrame; i++ ) {
                var currentRow = _currentFrame == null ? null : _currentFrame.Rows[ i ];
                var nextRow = nextFrame.Rows[ i ];

                if ( nextRow != null ) {
                    nextRow.Render( currentRow );
                }
                else {
                    if ( currentRow == null ) {
                        // never rendered before so no row to clear exists
                        Display.PrintOEM( string.Empty + '\r' );
                    }
                    else {
                        // Clear content with space padding
                        Display.PrintOEM( string.Empty.PadLeft( RigaMaxLengthFixed ) + '\r' );
                    }
                }

                // always clear inverse mode at the end of each row rendering
                Display.InverseOff( OwnerDevice );
            }

            // reset default font attributes
            Display.FontProp( OwnerDevice, 1, 1, 4 );

            _currentFrame = nextFrame;
        }

        /// <summary>
        /// Instanzia un nuovo frame
        /// </summary>
        /// <param name="size">Size del frame</param>
        public RalvaRioComandaRowsFrame GetNewFrame( int size ) {
            return new RalvaRioComandaRowsFrame( size );
        }

        /// <summary>
        /// Effettua il reset dello stato persistente del driver
        /// </summary>
        public void Reset() {
            _currentFrame = null;
        }

        #endregion

        #region static

        /// <summary>
        /// Ottiene il driver dal device passato
        /// </summary>
        /// <param name="device">Device da cui ottenere il driver come property</param>
        public static RalvaRioComandaRenderingEngineDriver GetFromDevice( Due_OrderManDevice device ) {

            var driver = device.PropertyBag[ _comandaRenderingEngineDriverKey ] as RalvaRioComandaRenderingEngineDriver;

            if ( driver != null ) {
                return driver;
            }

            return SetNewDriver( device );

        }

        /// <summary>
        /// Crea un nuovo driver per il device passato
        /// </summary>
        /// <param name="device">Device per cui creare un nuovo driver</param>
        public static RalvaRioComandaRenderingEngineDriver GetNewDriver( Due_OrderManDevice device ) {

            return new RalvaRioComandaRenderingEngineDriver( device );
        }

        /// <summary>
        /// Physically resets the driver or creates a new driver if parameter doesn't exist yet
        /// </summary>
        /// <param name="device">Device to which reset or create driver for</param>
        public static void ResetOrCreate( Due_OrderManDevice device ) {

            var driver = GetFromDevice( device );

            if ( driver != null ) {
                driver.Reset();
                return;
            }

            driver = SetNewDriver( device );
        }

        private static RalvaRioComandaRenderingEngineDriver SetNewDriver( Due_OrderManDevice device ) {
            var driver = GetNewDriver( device );
            device.PropertyBag[ _comandaRenderingEngineDriverKey ] = driver;
            return driver;
        }

        #endregion

        public RalvaRioComandaPietanzaRow GetNewPietanzaRow( RigaComanda rigaComanda ) {
            return new RalvaRioComandaPietanzaRow( this, rigaComanda, RigaMaxLengthFixed, _ownerDevice.IsPricesVisible, RenderTurno, RenderFamiglia );
        }

        public RalvaRioComandaVariazioneRow GetNewVariazioneRow( VariazioneRigaComanda variazione ) {
            return new RalvaRioComandaVariazioneRow( this, variazione, RigaMaxLengthFixed, _ownerDevice.IsPricesVisible );
        }
    }

    /// <summary>
    /// Frame Rappresenta lo stato da rendere via via che si genera un evento
    /// </summary>
    public class RalvaRioComandaRowsFrame {

        private RalvaRioComandaRow[] _rows;

        /// <summary>
        /// CTOR
        /// </summary>
        /// <param name="size">Size del frame</param>
        public RalvaRioComandaRowsFrame( int size ) {
            _rows = new RalvaRioComandaRow[ size ];
        }

        #region Props

        public RalvaRioComandaRow[] Rows {
            get { return _rows; }
        }

        #endregion

    }
}
