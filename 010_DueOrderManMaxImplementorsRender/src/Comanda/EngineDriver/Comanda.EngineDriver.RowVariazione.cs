/*
 * Renders a variation line beneath a dish: a leading space, the description and, when prices are
 * shown, the price in inverse video. The price and description are copied from the typed row at
 * construction. The Render overload keeps the text already on screen when the previous frame was
 * an equal variation row.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver
{
    using global::zennoLia;
    using Due.OrderMan.Core;
    using Due.OrderMan.Max.Implementors.Rendering.Comanda;
    using Due.Utils;

    public sealed class RalvaRioComandaVariazioneRow : RalvaRioComandaRow
    {

        public RalvaRioComandaVariazioneRow(RalvaRioComandaRenderingEngineDriver owner, VariazioneRigaComanda riga, int maxLength, bool renderPrezzo)
            : base(owner, riga, maxLength, renderPrezzo)
        {
            this.Prezzo = (decimal)RigaTyped.prezzo;
            this.Descrizione = RigaTyped.descrizione;
        }

        public VariazioneRigaComanda RigaTyped
        {
            get { return (VariazioneRigaComanda)Riga; }
        }
        public string DescrizioneDisplay
        {
            get
            {
                if (RenderPrezzo)
                {
                    // Example: MaxLength 30 and a 4-char price give a description width of
                    // 30-4-3=23.
                    int descLength = MaxLength - this.PrezzoDisplay.Length - 3;
                    return Due_StringUtils.ToString(Descrizione, string.Empty, descLength, descLength, ' ');
                }
                else
                {
                    // Without a price, only the leading space is reserved, so the width is
                    // MaxLength-1.
                    int descLength = MaxLength - 1; // 1 ' '
                    return Due_StringUtils.ToString(Descrizione, string.Empty, descLength, descLength, ' ');
                }

            }
        }

        public override string ToString()
        {
            if (RenderPrezzo)
            {
                // The leading space indents variations relative to dish lines. It is part of the
                // text compared by HasIdenticalRenderingContentOf.
                return " " + this.DescrizioneDisplay + " " + this.PrezzoDisplay;
            }
            else
            {
                return " " + this.DescrizioneDisplay;
            }
        }

        /// <summary>
        /// Without a price, the whole line is padded to MaxLength and closed with '\r'. With a
        /// price, the price is printed after inverse is turned on, so it always appears
        /// highlighted.
        /// </summary>
        private void Render()
        {
            string descrizioneRendered = " " + DescrizioneDisplay;
            if (!RenderPrezzo)
            {
                Display.PrintOEM(descrizioneRendered.PadRight(MaxLength) + '\r');
            }
            else
            {
                Display.PrintOEM(descrizioneRendered.PadRight(MaxLength - PrezzoDisplay.Length - 1) + " ");
                Display.InverseOn(Device);
                Display.PrintOEM(PrezzoDisplay + '\r');
            }
        }

        public override void Render(RalvaRioComandaRow frameToOverwrite)
        {
            // Unlike dish rows, a null frame draws the line without setting the inverse state from
            // IsSelected.
            if (frameToOverwrite == null)
            {
                Render();
            }
            else
            {
                if (this.IsSelected != frameToOverwrite.IsSelected)
                {
                    if (this.IsSelected)
                    {
                        Display.InverseOn(Device);
                    }
                    else
                    {
                        Display.InverseOff(Device);
                    }
                    Render();
                }
                else
                {
                    if (this.IsSelected)
                    {
                        Display.InverseOn(Device);
                    }
                    else
                    {
                        Display.InverseOff(Device);
                    }

                    if (frameToOverwrite is RalvaRioComandaVariazioneRow)
                    {
                        RalvaRioComandaVariazioneRow variazioniFrameToOverwrite = frameToOverwrite as RalvaRioComandaVariazioneRow;
                        // The line is skipped with a bare '\r' only when the old frame is a
                        // variation with the same description, price and price flag.
                        if (this.Descrizione == variazioniFrameToOverwrite.Descrizione &&
                            this.Prezzo == variazioniFrameToOverwrite.Prezzo &&
                            this.RenderPrezzo == variazioniFrameToOverwrite.RenderPrezzo)
                        {
                            Display.PrintOEM(string.Empty + '\r');
                        }
                        else
                        {
                            Render();
                        }
                    }
                    else
                    {
                        Render();
                    }
                }
            }
        }
    }
}
