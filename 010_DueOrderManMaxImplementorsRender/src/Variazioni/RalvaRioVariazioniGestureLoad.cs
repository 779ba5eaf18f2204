using System;
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.DAL;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.Variazioni
{
    /// <summary>
    /// Carica sul dispositivo le liste delle variazioni: per ogni categoria di pietanze la lista delle sue categorie
    /// di variazioni (q...), per ogni categoria di variazioni la lista delle sue variazioni (k...)
    /// </summary>
    public sealed class RalvaRioVariazioniGestureLoad : RalvaRioVariazioniBase
    {
        public RalvaRioVariazioniGestureLoad()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            RenderVariazioni();

            RenderLoadMessage(device, msg);

            RenderCategorieVariazioni();

            return true;
        }

        private void RenderCategorieVariazioni()
        {
            Categoria[] categorie = DAL.Categorie;

            if (categorie == null)
            {
                return;
            }

            for (int i = 0; i < categorie.Length; i++)
            {
                Display.ListfileOpen(GetCodeListaCategorieVariazioniPerCategoriaPietanze((byte)i));
                Display.SetListType(0, 0, 0, 0);
                Display.PrintOEM(GetLocalizedString("Categories") + "\r");

                foreach (categoriaVariazioni categoriaVariazioni in DAL.GetCategorieVariazioni(categorie[i]))
                {
                    String listItemCode = GetCodeListaVariazioni(categoriaVariazioni);
                    String separator2 = "\u0003";
                    String separator3 = "\u0004";

                    Display.PrintOEM(categoriaVariazioni.descrizione + separator2 + separator3 + listItemCode + "\r");
                }

                Display.ListfileClose();
            }
        }

        private void RenderVariazioni()
        {
            foreach (Due_CategoriaVariazioniOrderman wrap in DAL.WrapCategorieVariazioni)
            {
                Display.ListfileOpen(wrap.CodiceOrderman);
                Display.SetListType(0, 0, 0, 0);
                Display.PrintOEM(wrap.Categoria.descrizione + "\r");

                int zeroBasedIndex = 0;
                foreach (Variazione variazione in wrap.Categoria.variazioni)
                {
                    SetEntryType(variazione, zeroBasedIndex);
                    Display.PrintOEM(variazione.descrizione + "\r");
                    zeroBasedIndex++;
                }

                Display.ListfileClose();
            }
        }

        private string GetCodeListaVariazioni(categoriaVariazioni categoriaVariazioni)
        {
            foreach (Due_CategoriaVariazioniOrderman wrap in DAL.WrapCategorieVariazioni)
            {
                if (wrap.Categoria == categoriaVariazioni || wrap.Categoria.id == categoriaVariazioni.id)
                {
                    return wrap.CodiceOrderman;
                }
            }
            return string.Empty;
        }
    }
}
