/*
 * Base for the variation screens. It builds the list codes that name a dish category's
 * variation-category list and finds a dish category's index in the DAL's category array. It also
 * tells the display which entry type to use for a variation, based on whether the variation allows
 * adding, removing or both. The order manager is fetched from the managers pool when an instance
 * is constructed, and SetEntryType uses it to check for custom-quantity overrides.
 */
using System;
using System.Linq;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.Sys;
using Due.Utils;
using zennoLia;
using EldaTor;
using Due.OrderMan.DAL;

namespace Due.OrderMan.Max.Implementors.Rendering.Variazioni
{
    public abstract class RalvaRioVariazioniBase : RalvaRioComandaBase
    {

        private Due_OrderManComandaManager _comandaManager;

        protected RalvaRioVariazioniBase()
        {
            _comandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();

        }

        public string GetCodeListaCategorieVariazioniPerCategoriaPietanze(byte indexCategoriaPietanze)
        {
            // The code is four bytes: the dish-category prefix, 1, the index plus one, and 1. For
            // example index 0 gives {prefix, 1, 1, 1}. Since byte arithmetic is unchecked, index
            // 255 wraps to 0.
            byte[] v = {Due_OrderManDAL.CODE_CATEGORIA_PIETANZE_PREFIX,1,(byte)++indexCategoriaPietanze,1};
            var listName = MelviTro.ToPolyString(v);
            return listName;
        }
        public string GetCodeListaVariazioniPerCategoriaVariazioniPerCategoriaPietanze(byte indexCategoriaPietanze, byte indexCategoriaVariazioni)
        {
            // The dish category is taken by index from DAL.Categorie, then its variation
            // categories are taken by the second index. An index out of range throws from the
            // array access.
            var categoriaPietanze = DAL.Categorie[indexCategoriaPietanze];
            var ar = DAL.GetCategorieVariazioni(categoriaPietanze);

            var categoriaVariazioni = ar[indexCategoriaVariazioni];
            // This returns the CodiceOrderman of the first wrapper whose category matches, or null
            // when none does.
            String res = DAL.WrapCategorieVariazioni.Where(w => w.Categoria == categoriaVariazioni).Select(w => w.CodiceOrderman).FirstOrDefault();

            return res;
        }

        /// <summary>
        /// Scans DAL.Categorie with == until it finds cat, then builds the code from that position.
        /// It returns null when cat is not in the array and throws on a null cat.
        /// </summary>
        public string GetCodeListaCategorieVariazioniPerCategoriaPietanze(Categoria cat)
        {
            if (cat == null)
            {
                throw new ArgumentNullException("cat", "Impossibile trovare il nome della lista delle categorie di variazioni per una categoria di pietanze nulla");
            }
            Categoria[] cs = DAL.Categorie;
            for (int k = 0; k < cs.Length; k++)
            {
                Categoria c = cs[k];
                if (c == cat)
                {
                    var res = GetCodeListaCategorieVariazioniPerCategoriaPietanze((byte) k);
                    return res;
                }
            }

            return null;

        }

        /// <summary>
        /// Same scan as above, but a category that is not found throws ArgumentException instead of
        /// yielding null.
        /// </summary>
        public byte GetIndexCategoriaPietanze(Categoria cat)
        {
            if (cat == null)
            {
                throw new ArgumentNullException("cat", "Impossibile trovare l'indice di una categoria nulla");
            }
            Categoria[] cs = DAL.Categorie;
            for (int k = 0; k < cs.Length; k++)
            {
                Categoria c = cs[k];
                if (c == cat)
                {
                    return (byte) k;
                }
            }
            throw new ArgumentException("Impossibile trovare l'indice della categoria " + cat.descrizionePulsante, "cat");

        }

        /// <summary>
        /// The mapping is: add only gives type 3 if the variation's category is in the order
        /// manager's custom-quantity override set, else 2. Remove only gives type 1 with
        /// zeroBasedIndex. Both give type 5. Neither gives 2. A null variation throws.
        /// </summary>
        protected void SetEntryType(Variazione variazione, int zeroBasedIndex)
        {
            if (variazione == null)
            {
                throw new ArgumentNullException("variazione", "Cannot get the entry type of a null variazione");
            }
            // Aggiunta diminuzione - il classico valore positivo, negativo o nullo
            if (variazione.AttivaAggiunta && ! variazione.AttivaDiminuzione)
            {
                if (_comandaManager.IdCategorieVariazioniOverridesPerQuantitaCustom.Contains(variazione.idCategoriaVariazioni))
                {
                    Display.SetEntryType(3, 0, 0, 0);
                }
                else
                {
                    Display.SetEntryType(2, 0, 0, 0);
                }
            }
            else if (!variazione.AttivaAggiunta && variazione.AttivaDiminuzione)
            {
                Display.SetEntryType(1, zeroBasedIndex, 0, 0);
            }
            else if (variazione.AttivaAggiunta && variazione.AttivaDiminuzione)
            {
                Display.SetEntryType(5, 0, 0, 0);
            }
            else
            {
                Display.SetEntryType(2, 0, 0, 0);
            }
        }

    }
}
