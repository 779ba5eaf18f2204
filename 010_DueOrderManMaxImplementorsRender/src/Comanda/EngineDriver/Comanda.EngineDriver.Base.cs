/*
 * Abstract base for one line of an order list drawn on a device display. Each subclass builds its
 * text from a row object and implements Render against the row being replaced, or against null.
 * The base keeps the shared per-row data: owning engine driver, raw row, character width, price
 * flag and selection. It fetches the display driver from the managers pool on first use and caches
 * it per row instance.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver
{
    using Due.OrderMan.Max.Implementors.Rendering.Comanda;
    using Due.Sys;
    using Due.Utils;
    using zennoLia = global::zennoLia; 

    public abstract class RalvaRioComandaRow
    {
        public abstract void Render(RalvaRioComandaRow frameToOverwrite);

        private Due_IOrderManMaxDisplay _lazyDisplay;
        public Due_IOrderManMaxDisplay Display
        {
            get
            {
                if (_lazyDisplay == null)
                    _lazyDisplay = Due_ManagersPool.GetManager<RalvaRioDisplayDriver>();
                return _lazyDisplay;
            }
        }

        public bool IsSelected { get; protected set; }
        public int MaxLength { get; private set; }
        public string Descrizione { get; protected set; }
        public decimal Prezzo { get; protected set; }
        public string PrezzoDisplay
        {
            get
            {
                return Due_MathUtils.ToMoney_00(Prezzo);
            }
        }
        
        /// <summary>
        /// Owner must be assigned before IsSelected is computed, because Device reads
        /// Owner.OwnerDevice. Selection is a reference comparison between the raw row and the
        /// device's selected item, so an equal but distinct row object does not count as selected.
        /// </summary>
        public RalvaRioComandaRow(RalvaRioComandaRenderingEngineDriver owner, object riga, int maxLength, bool renderPrezzo)
        {
            this.Owner = owner;
            this.Riga = riga;

            this.IsSelected = ((object)Device.ComandaSelectedItem == riga);                       
            this.MaxLength = maxLength;
            this.RenderPrezzo = renderPrezzo;
        }

        public RalvaRioComandaRenderingEngineDriver Owner { get; private set; }

        /// <summary>
        /// Two rows count as visually identical when their formatted text and selection match.
        /// Passing null throws, because ToString is called on the argument.
        /// </summary>
        public bool HasIdenticalRenderingContentOf(RalvaRioComandaRow row)
        {
            return row.ToString() == this.ToString() && row.IsSelected == this.IsSelected;
        }

        public Due.OrderMan.Core.Due_OrderManDevice Device
        {
            get { return Owner.OwnerDevice; }
        }

        public object Riga { get; private set; }
        public bool RenderPrezzo { get; private set; }
    }
}
