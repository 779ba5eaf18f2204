/*
 * Renders an ordered dish line as quantity, description and then either the price or a short turn
 * name, optionally followed by a family number. The constructor copies the fields it needs from
 * the typed row, so later comparisons and formatting read those snapshots. The description width
 * is whatever MaxLength leaves after the other parts. Render draws the line itself, while the
 * public overload decides whether it can skip redrawing by comparing against the row previously
 * shown in that place. The price segment is printed in inverse video.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver
{
    using Due.Utils;
    using zennoLia;
    using Due.OrderMan.Max.Implementors.Rendering.Comanda;
    using Due.OrderMan.Turni;

    public sealed class RalvaRioComandaPietanzaRow : RalvaRioComandaRow
    {
        private bool renderFamiglia;

        public RalvaRioComandaPietanzaRow(RalvaRioComandaRenderingEngineDriver owner, object riga, int maxLength, bool renderPrezzo, bool renderTurno, bool renderFamiglia)
            : base(owner, riga, maxLength, renderPrezzo)
        {
            SetPrice(owner);

            this.Descrizione = RigaTyped.descrizione;
            this.Turno = RigaTyped.turno;
            this.Quantita = (int)RigaTyped.qta;
            this.RenderTurno = renderTurno;
            this.Famiglia = RigaTyped.famiglia;
            this.renderFamiglia = renderFamiglia;
        }

        private void SetPrice(RalvaRioComandaRenderingEngineDriver owner)
        {
            // PriceMode 1 takes the row's ImportoTotale_Riga. Mode 0 and any other value take the
            // prezzo field.
            int mode = owner.GetAbsoluteSetting<int>("PriceMode");
            switch (mode)
            {

                case 0:
                    {
                        this.Prezzo = (decimal)RigaTyped.prezzo;
                        break;
                    }
                case 1:
                    {
                        this.Prezzo = (decimal)RigaTyped.ImportoTotale_Riga;
                        break;
                    }

                default:
                    {
                        this.Prezzo = (decimal)RigaTyped.prezzo;
                        break;
                    }
            }
        }

        public RigaComanda RigaTyped
        {
            get { return (RigaComanda)Riga; }
        }
        public string DescrizioneDisplay
        {
            get
            {
                // The description width is what remains after the other parts. Example: MaxLength
                // 30 and quantity 2 give "2x" (2 chars); a 5-char price reserves 5+3, leaving
                // 30-2-8=20; a rendered family reserves one more char per digit, leaving 19.
                int descLength = MaxLength - this.QuantitaDisplay.Length;
                if (RenderPrezzo)
                {
                    descLength -= (this.PrezzoDisplay.Length + 3);
                }
                else
                {
                    descLength -= (this.TurnoDisplay.Length + 2);
                }
                if (this.renderFamiglia)
                {
                    descLength -= this.FamigliaDisplay.Length;
                }
                // The width, floored at zero in one argument, is passed with a space as the fill
                // character.
                return Due_StringUtils.ToString(Descrizione, string.Empty, System.Math.Max(descLength, 0), descLength, ' ');
            }
        }
        public int Turno { get; private set; }
        public string TurnoDisplay
        {
            get
            {
                if (!RenderTurno)
                    return string.Empty;

                // A negative turn index prints "??". Otherwise the index selects an entry in the
                // turns manager's list.
                if (Turno >= 0)
                    return this.TurniManager.Turni[Turno].ShortName;
                return "??";
            }
        }

        public int Famiglia { get; private set; }
        public string FamigliaDisplay
        {
            get
            {
                if (!renderFamiglia)
                    return string.Empty;
                return Famiglia.ToString();
            }
        }

        /// <summary>
        /// The field is static, so every dish row shares one turns manager fetched on first access.
        /// </summary>
        private static RalvaRioTurniManager _lazyTurniManager;
        public RalvaRioTurniManager TurniManager
        {
            get
            {
                if (_lazyTurniManager == null)
                    _lazyTurniManager = Due.Sys.Due_ManagersPool.GetManager<RalvaRioTurniManager>();
                return _lazyTurniManager;
            }
        }
        public bool RenderTurno { get; set; }
        public int Quantita { get; private set; }
        public string QuantitaDisplay
        {
            get
            {
                return Quantita + "x";
            }
        }

        /// <summary>
        /// The same text is used by HasIdenticalRenderingContentOf, so any field added here also
        /// affects the redraw decision there.
        /// </summary>
        public override string ToString()
        {
            if (RenderPrezzo)
            {
                return QuantitaDisplay + " " + DescrizioneDisplay + " " + PrezzoDisplay;
            }
            else
            {
                return QuantitaDisplay + " " + DescrizioneDisplay + " " + TurnoDisplay;
            }
        }

        /// <summary>
        /// The left part is padded so the trailing segment lands at the right edge, with one extra
        /// column kept for the family digit when it is shown. The price or turn is always printed
        /// with inverse on. Without a family, the segment ends the line with '\r'; with one,
        /// inverse is turned off and the family number ends it instead.
        /// </summary>
        private void Render()
        {
            string descrizioneRendered = QuantitaDisplay + " " + DescrizioneDisplay;
            if (RenderPrezzo)
            {
                Display.PrintOEM(descrizioneRendered.PadRight(MaxLength - this.PrezzoDisplay.Length - 1 - (renderFamiglia ? 1 : 0)) + " ");
                Display.InverseOn(Device);
                Display.PrintOEM(PrezzoDisplay + (renderFamiglia ? string.Empty : '\r'.ToString()));
            }
            else
            {
                Display.PrintOEM(descrizioneRendered.PadRight(MaxLength - TurnoDisplay.Length - 1 - (renderFamiglia ? 1 : 0)) + " ");
                Display.InverseOn(Device);
                Display.PrintOEM(TurnoDisplay + (renderFamiglia ? string.Empty : '\r'.ToString()));
            }
            if (renderFamiglia)
            {
                Display.InverseOff(Device);
                Display.PrintOEM(FamigliaDisplay + '\r');
            }
        }

        /// <summary>
        /// A null frame means nothing is on screen to compare against, so the row is drawn fully. A
        /// selected row is wrapped in inverse on/off.
        /// </summary>
        public override void Render(RalvaRioComandaRow frameToOverwrite)
        {
            if (frameToOverwrite == null)
            {
                if (this.IsSelected)
                {
                    Display.InverseOn(Device);
                    Render();
                    Display.InverseOff(Device);
                }
                else
                {
                    Render();
                }
            }
            else
            {
                // When the selection changed, the inverse state is set to match this row and the
                // line is always redrawn.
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
                    // When the same selection is kept, the redraw is skipped only if the old frame
                    // was also a dish row with every displayed field and flag equal. A different
                    // row type always forces a redraw.
                    if (frameToOverwrite is RalvaRioComandaPietanzaRow)
                    {
                        RalvaRioComandaPietanzaRow pietanzaFrameToOverwrite = frameToOverwrite as RalvaRioComandaPietanzaRow;
                        if (this.Quantita == pietanzaFrameToOverwrite.Quantita &&
                            this.Turno == pietanzaFrameToOverwrite.Turno &&
                            this.RenderTurno == pietanzaFrameToOverwrite.RenderTurno &&
                            this.Descrizione == pietanzaFrameToOverwrite.Descrizione &&
                            this.Prezzo == pietanzaFrameToOverwrite.Prezzo &&
                            this.RenderPrezzo == pietanzaFrameToOverwrite.RenderPrezzo &&
                            this.Famiglia == pietanzaFrameToOverwrite.Famiglia &&
                            this.renderFamiglia == pietanzaFrameToOverwrite.renderFamiglia)
                        {
                            // A bare '\r' advances past the unchanged line without reprinting it.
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
