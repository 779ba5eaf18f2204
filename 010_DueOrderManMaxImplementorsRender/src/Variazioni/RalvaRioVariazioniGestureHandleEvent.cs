/*
 * Handles list events on the variation screen for the order line selected on the device. A list
 * whose name starts with "q" picks a variation category of the line's dish category by one-based
 * index. A list starting with "k" picks a variation inside that category and feeds it to a
 * variation buffer. The list's close reason decides what happens to the buffer: a plain gesture
 * adds, terminators commit, and an error close discards. Each commit forces the ComandaTotale view
 * to redraw. The buffer manager is created per handler instance.
 */
using System;
using System.Collections;
using System.Linq;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using zennoLia;
using EldaTor;
using RigaComanda = zennoLia.RigaComanda;

namespace Due.OrderMan.Max.Implementors.Rendering.Variazioni
{
    public sealed class RalvaRioVariazioniGestureHandleEvent : RalvaRioVariazioniBase
    {
        private readonly Due_OrderManVariazioniBufferManager _variazioniBufferManager;

        public RalvaRioVariazioniGestureHandleEvent()
        {
            _variazioniBufferManager = new Due_OrderManVariazioniBufferManager();
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // Nothing is handled unless the device's selected item is an order line (RigaComanda).
            // Otherwise false is returned.
            if (device.ComandaSelectedItem == null)
            {
                return false;
            }

            var rc = device.ComandaSelectedItem as RigaComanda;

            if (rc == null)
            {
                return false;
            }

            string listName = parameters.SafeGet("listName", String.Empty);

            // Events without a list name are not list events, so they are left unhandled.
            if (!listName.HasContent())
            {
                return false;
            }

            LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters);

            if (listName.StartsWith("q"))
            {
                // An error close leaves the current variation category unchanged.
                if (closeReason == LIST_CLOSING_REASONS.ELB_CloseWithError)
                {
                    return true;
                }
                // A missing or out-of-range index makes GetCategoriaVariazioni return null, which
                // clears the selected category.
                int index = parameters.SafeGet("index", -1);
                var cat = DAL.GetCategoriaPietanza(rc);
                device.CategoriaVariazioniSelectedItem = GetCategoriaVariazioni(cat, index);
                return true;
            }

            if (listName.StartsWith("k"))
            {
                // With no category selected, "k" events are consumed and nothing happens.
                if (device.CategoriaVariazioniSelectedItem != null)
                {
                    var indexOneBased = parameters.SafeGet("index", -1);
                    // The multiplier defaults to 1 here and is passed to the buffer. GetTipo reads
                    // it again with its own default.
                    var multiplier = parameters.SafeGet("multiplier", 1);
                    var v = GetVariazione(device, indexOneBased);
                    // An invalid index or a device without an order discards whatever is buffered.
                    if (v == null || device.Comanda == null)
                    {
                        _variazioniBufferManager.Flush(device);
                    }
                    else
                    {
                        var type = GetTipo(parameters, v);
                        switch (closeReason)
                        {
                            // A plain gesture only adds, so several variations can build up in the
                            // buffer before a terminator.
                            case LIST_CLOSING_REASONS.GS_Gesture:
                                {
                                    _variazioniBufferManager.Add(device, v, type, multiplier);
                                    break;
                                }
                            case LIST_CLOSING_REASONS.GS_GestureTerminator:
                            // A terminator or an Enter close adds this last variation, then
                            // commits the buffer and redraws the order total.
                            case LIST_CLOSING_REASONS.ELB_CloseWithEnter:
                                {
                                    _variazioniBufferManager.Add(device, v, type, multiplier);
                                    _variazioniBufferManager.Commit(device);
                                    RalvaRioRenderingUtils.ForceRendering(device,
                                                                                 "ComandaTotale");
                                    break;
                                }
                            // This terminator commits what is already buffered without adding the
                            // current variation.
                            case LIST_CLOSING_REASONS.GS_GestureTerminatorNoAdd:
                                {
                                    _variazioniBufferManager.Commit(device);
                                    RalvaRioRenderingUtils.ForceRendering(device,
                                                                                 "ComandaTotale");
                                    break;
                                }
                            case LIST_CLOSING_REASONS.ELB_CloseWithError:
                                {
                                    // An error close discards the buffer.
                                    _variazioniBufferManager.Flush(device);
                                    return true;

                                }

                        }


                    }
                }
                return true;
            }

            return false;

        }

        /// <summary>
        /// If both adding and removing are allowed, a multiplier of 2 selects removal and any other
        /// value, or none (-1), selects addition. If only one is allowed, that one wins. If neither
        /// is allowed, the type stays addition.
        /// </summary>
        private kTipoVariazione GetTipo(Hashtable parameters, Variazione v)
        {
            kTipoVariazione type = kTipoVariazione.ktvAggiunta;
            if (v.AttivaAggiunta && v.AttivaDiminuzione)
            {
                int multiplier = parameters.SafeGet("multiplier", -1);

                type = multiplier == 2 ? kTipoVariazione.ktvDiminuzione : kTipoVariazione.ktvAggiunta;
            }
            if (v.AttivaAggiunta && !v.AttivaDiminuzione)
            {
                type = kTipoVariazione.ktvAggiunta;
            }
            if (!v.AttivaAggiunta && v.AttivaDiminuzione)
            {
                type = kTipoVariazione.ktvDiminuzione;
            }
            return type;
        }

        private Variazione GetVariazione(Due_OrderManDevice device, int indexOneBased)
        {
            // The bounds are one-based and checked against the VBA collection's Count, so for 3
            // variations only 1 to 3 pass and anything else returns null.
            if (indexOneBased < 1 || indexOneBased > ((VBA._Collection)device.CategoriaVariazioniSelectedItem.variazioni).Count())
            {
                return null;
            }

            // The index is boxed into an object because the collection's Item takes its key by
            // reference.
            object item = indexOneBased;

            return (Variazione)((VBA._Collection)device.CategoriaVariazioniSelectedItem.variazioni)
                .Item(ref item);


        }

        private categoriaVariazioni GetCategoriaVariazioni(Categoria cat, int indexOneBased)
        {
            if (indexOneBased < 1)
            {
                return null;
            }

            var cVariazioni = DAL.GetCategorieVariazioni(cat);
            // The one-based index is converted to zero-based: 1 selects cVariazioni[0], and a
            // value past the array length returns null.
            int xx = indexOneBased - 1;
            if (xx < 0 || xx >= cVariazioni.Length)
            {
                return null;
            }

            return cVariazioni[xx];

        }

    }
}
