using System.Collections;
using System.Collections.Generic;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver;
using Due.Sys;
using Due.Utils;
using zennoLia;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.Comanda {
    public abstract class RalvaRioComandaShowBase : RalvaRioComandaBase {

        private Due_OrderManComandaManager _comandaManager;

        #region CTOR

        public RalvaRioComandaShowBase()
            : base() {

            _comandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
        }

        #endregion

        #region Overridables

        /// <summary>
        /// Disegna la prima riga sulla quale renderare l'evidenziazione della prima riga di comanda
        /// </summary>
        /// <param name="x1">Coordinata x destra in alto</param>
        /// <param name="y1">Coordinata y destra in alto</param>
        /// <param name="x2">Lunghezza della prima riga evidenziata in pixel a partire da x1 (lunghezza)</param>
        /// <param name="y2">Altezza della prima riga evidenziata in pixel a partire da y1 (altezza)</param>
        protected virtual void RenderFrame( int x1, int y1, int x2, int y2 ) {
            // Si crea la linea di bordo della riga evidenziata
            Display.poly( 1, MelviTro.ToRectangleString( x1, y1, x2, y2 ) );
        }

        #endregion

        #region Core methods

        protected void RenderItems( Due_OrderManDevice device, int x1, int y1 ) {

            // Imposta la grandezza del font per la visualizzazione
            Display.FontProp( device, 1, 1, 4 );
            // Si imposta la posizione di partenza per il rendering delle righe
            Display.SetGraphicLocation( x1, y1 );

            #region Iterazione fino all'offset

            RalvaRioComandaRenderingEngineDriver driver = GetRenderingEngineDriver( device );

            var rowIndex = 0;
            var frameRowIndex = 0;

            RalvaRioComandaRowsFrame frame = driver.GetNewFrame( device.ComandaWindowSize );

            List<RigaComanda> righeComanda = _comandaManager.GetClonedRigheComanda( device.Comanda );

            foreach ( RigaComanda rigaComanda in righeComanda ) {
                if ( ( rowIndex >= device.ComandaWindowLowerBoundIndex ) &&
                    ( rowIndex < device.ComandaWindowUpperBoundIndex ) ) {

                    frameRowIndex++;
                    var pietanzaViewController = driver.GetNewPietanzaRow( rigaComanda );
                    frame.Rows[ frameRowIndex - 1 ] = pietanzaViewController;

                }
                rowIndex++;

                foreach ( VariazioneRigaComanda variazioneRigaComanda in (VBA._Collection) rigaComanda.variazioni ) {
                    if ( ( rowIndex >= device.ComandaWindowLowerBoundIndex ) &&
                        ( rowIndex < device.ComandaWindowUpperBoundIndex ) ) {

                        RalvaRioComandaVariazioneRow variazioneViewController = driver.GetNewVariazioneRow( variazioneRigaComanda );
                        frame.Rows[ frameRowIndex ] = variazioneViewController;
                        frameRowIndex++;
                    }
                    rowIndex++;
                }
            }

            driver.Render( frame );

            #endregion
        }

        private RalvaRioComandaRenderingEngineDriver GetRenderingEngineDriver( Due_OrderManDevice device ) {
            return RalvaRioComandaRenderingEngineDriver.GetFromDevice( device );
        }

        /// <summary>
        /// Alloca la griglia di TouchRect necessaria a gestire la comanda su mobile
        /// </summary>
        /// <param name="device">Device</param>
        /// <param name="xOffset">Offset x per il posizionamento dei tocchi</param>
        /// <param name="yOffset">Offset y per il posizionamento dei tocchi</param>
        /// <param name="xRight">Lato x destro delimitante il click</param>
        /// <param name="rowHeight">Altezza della singola riga</param>
        protected void RenderTouchGrid( Due_OrderManDevice device, int xOffset, int yOffset, int xRight, int rowHeight ) {

            // Si alloca la griglia di tocchi per ogni riga
            for ( int i = 0, cardinalityFeed = device.ComandaWindowSize; i < cardinalityFeed; i++ ) {
                RenderTouchGridItem( i, yOffset, rowHeight, xOffset, xRight );
            }
        }
        #endregion

        #region Helpers

        /// <summary>
        /// Renderizza la riga i-esima della griglia dei tocchi
        /// </summary>
        /// <param name="i">Indice al di sotto del quale renderizzare</param>
        /// <param name="yOffset">Offset y da sotto il quale renderizzare</param>
        /// <param name="rowHeight">Row height alla quale vengono renderizzati i tocchi</param>
        /// <param name="xOffset">Offset x</param>
        /// <param name="xRight">Limite destro</param>
        protected void RenderTouchGridItem( int i, int yOffset, int rowHeight, int xOffset, int xRight ) {

            short keyCode = GetTouchRectKeyCode( (short) i );
            int yUp = yOffset + i * rowHeight;
            int yDown = yUp + rowHeight;

            Display.TouchRect( keyCode, xOffset, yUp, xRight, yDown, 40, 0, string.Empty );

        }
        #endregion
    }

    /// <summary>
    /// Renders the order as a list used in the new workflow
    /// </summary>
    public sealed class RalvaRioComandaGestureShow : RalvaRioComandaShowBase {

        #region CTOR

        /// <summary>
        /// Default works well
        /// </summary>
        public RalvaRioComandaGestureShow()
            : base() {
        }
        #endregion

        #region Overridings

        /// <summary>
        /// Renders the order active within the device passed
        /// </summary>
        /// <param name="device">Device on which render the order</param>
        /// <param name="msg">Message actioned</param>
        /// <param name="parameters">Parameters passed along the action</param>
        /// <returns>Did it run correctly?</returns>
        public override bool Execute( Due_OrderManDevice device, string msg, Hashtable parameters ) {

            base.Execute( device, msg, parameters );

            if ( device.RenderingEnabled == false ) {
                // E' stata eseguita una render di tipo LoadModal perciò non è il caso di fare effettivamente un controllo sul device
                // poiché in modalità modale il device è automaticamente sbloccato, e in modalità immediata il rendering non è necessario
                return false;
            }

            int x1 = Due_HashtableUtils.SafeGet( parameters, "x1", 0 );
            int y1 = Due_HashtableUtils.SafeGet( parameters, "y1", 13 );
            int rowWidth = Due_HashtableUtils.SafeGet( parameters, "rowWidth", 140 );
            int rowHeight = Due_HashtableUtils.SafeGet( parameters, "rowHeight", 14 );

            if ( device.Comanda == null ) {
                // Se non ci sono dati da renderare esco
                return false;
            }

            RenderTouchGrid( device, x1, y1, x1 + rowWidth, rowHeight );

            RenderItems( device, x1, y1 );

            return true;
        }
        #endregion
    }
}
