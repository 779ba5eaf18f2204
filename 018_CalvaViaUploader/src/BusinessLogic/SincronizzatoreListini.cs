/*
 * Mirrors the local sales price lists and per-product specific prices onto a PrestaShop shop
 * through its webservice, keeping a local table that maps local ids to remote ids by entity name.
 * Each public entry point first deletes the remote records the repository marks for removal, then
 * walks the current local records. A record whose stored remote id still resolves is updated in
 * place; otherwise its stale mapping is dropped and a new remote record is created and mapped.
 * Price lists become customer groups, and prices become specific prices tied to those groups
 * through the list's remote id. Every remote write is followed by Program.SyncOccured.
 */
using System;
using System.Collections.Generic;
using PrestaSharp.Factories;
using PrestaSharp.Entities;
using CalvaViaUploader.Repository;

namespace CalvaViaUploader.BusinessLogic
{
    public class SincronizzatoreListini
    {
        private GroupFactory groupFactory;

        private SpecificPriceFactory specificPriceFactory;

        private AssociationKeyRepository assKey;

        /// <summary>
        /// Both factories and the repository read Program's host, key and connection string here,
        /// so these must be set before construction.
        /// </summary>
        public SincronizzatoreListini()
        {
            groupFactory = new GroupFactory(Program.Host, Program.APIKey, string.Empty);
            specificPriceFactory = new SpecificPriceFactory(Program.Host, Program.APIKey, string.Empty);
            assKey = new AssociationKeyRepository(Program.ConnectionString);
        }

        public void SincronizzaListini()
        {
            // Deletions run before the upsert loop, so a list removed locally is gone remotely
            // before the surviving lists are processed.
            SincronizzaListiniRimossi();
            {
                List<RepositoryPrezziVendita.Listino> listini = RepositoryPrezziVendita.GetListiniVendita();
                foreach (var listino in listini)
                {
                    SincronizzaListinoVendita(listino);
                }
            }
        }

        private void SincronizzaListiniRimossi()
        {
            List<int> listiniRimossi = RepositoryPrezziVendita.GetListiniVenditaDaRimuovere();
            foreach (int remoteIdListino in listiniRimossi)
            {
                groupFactory.Delete(remoteIdListino);
                Program.SyncOccured();
                // The mapping is dropped after the remote delete, so a delete that throws leaves
                // the mapping in place for a later run.
                assKey.RemoveAssociationKey("ListinoVendita", remoteIdListino);
            }
        }

        /// <summary>
        /// Deletes the removed lists as SincronizzaListini does, but then upserts only the lists
        /// the repository returns for this product.
        /// </summary>
        public void SincronizzaListiniVenditaProdotto(int localIdProdotto)
        {
            SincronizzaListiniRimossi();
            {
                List<RepositoryPrezziVendita.Listino> listini = RepositoryPrezziVendita.GetListiniVenditaProdotto(localIdProdotto);
                foreach (var listino in listini)
                {
                    SincronizzaListinoVendita(listino);
                }
            }
        }

        /// <summary>
        /// Upserts one list: a non-null remoteId that still returns a group leads to an update; a
        /// null id, or one whose group is no longer found, leads to a create.
        /// </summary>
        private void SincronizzaListinoVendita(RepositoryPrezziVendita.Listino listino)
        {
            group gruppoListino = null;
            if (listino.remoteId != null)
            {
                gruppoListino = groupFactory.Get((long)listino.remoteId);
            }
            if (gruppoListino != null)
            {
                Aggiorna(listino, gruppoListino);
            }
            else
            {
                // The remote group is gone, so the old mapping is removed and remoteId cleared
                // before Aggiungi stores the new id.
                if (listino.remoteId != null)
                {
                    assKey.RemoveAssociationKey("ListinoVendita", (int)listino.remoteId);
                    listino.remoteId = null;
                }
                Aggiungi(listino);
            }
        }

        private void Aggiungi(RepositoryPrezziVendita.Listino listino)
        {
            group newGroup = new group();
            newGroup.name.Add(new PrestaSharp.Entities.AuxEntities.language((long)Program.LanguageId, listino.Name));
            // TipoPrezzo is converted to the group's price display method; show_prices is set only
            // on creation, not in Aggiorna.
            newGroup.price_display_method = Convert.ToInt32(listino.TipoPrezzo);
            newGroup.show_prices = 1;
            {
                group gruppo = groupFactory.Add(newGroup);
                Program.SyncOccured();
                // The mapping is written only when the webservice returns a group with an id;
                // otherwise nothing is stored and the next run creates it again.
                if (gruppo != null && gruppo.id != null)
                {
                    assKey.SetAssociationKey(listino.localId, Convert.ToInt32(gruppo.id.Value), "ListinoVendita");
                }
            }
        }

        /// <summary>
        /// Creates a group exactly as Aggiungi does but returns the new remote id, or null when Add
        /// returns no group, for callers that need it.
        /// </summary>
        public long? Add(RepositoryPrezziVendita.Listino listino)
        {
            group newListino = new group();
            newListino.name.Add(new PrestaSharp.Entities.AuxEntities.language((long)Program.LanguageId, listino.Name));
            newListino.price_display_method = Convert.ToInt32(listino.TipoPrezzo);
            newListino.show_prices = 1;
            {
                group gruppo = groupFactory.Add(newListino);
                Program.SyncOccured();
                if (gruppo != null && gruppo.id != null)
                {
                    assKey.SetAssociationKey(listino.localId, Convert.ToInt32(gruppo.id.Value), "ListinoVendita");
                }
                return gruppo != null ? gruppo.id : (long?)null;
            }
        }

        /// <summary>
        /// Changes only the name entry whose language id equals Program.LanguageId; names in other
        /// languages stay as they are, and if no entry matches, the name does not change.
        /// </summary>
        private void Aggiorna(RepositoryPrezziVendita.Listino listino, group gruppoListino)
        {
            foreach (PrestaSharp.Entities.AuxEntities.language lingua in gruppoListino.name)
            {
                if (lingua.id == Program.LanguageId.Value)
                    lingua.Value = listino.Name;
            }
            gruppoListino.price_display_method = Convert.ToInt32(listino.TipoPrezzo);
            groupFactory.Update(gruppoListino);
            Program.SyncOccured();
        }

        /// <summary>
        /// Same delete-then-upsert order as for lists, limited to one product; only prices the
        /// repository reports as valid are sent.
        /// </summary>
        public void SincronizzaPrezziSpecificiProdotto(int localIdProdotto)
        {
            SincronizzaPrezziRimossi(localIdProdotto);
            {
                List<RepositoryPrezziVendita.PrezzoSpecifico> prezzi = RepositoryPrezziVendita.GetPrezziSpecificiProdottoValidi(localIdProdotto);
                foreach (var prezzo in prezzi)
                {
                    Sincronizza(prezzo);
                }
            }
        }

        private void SincronizzaPrezziRimossi(int localIdProdotto)
        {
            List<int> prezziRimossi = RepositoryPrezziVendita.GetPrezziSpecificiProdottoDaEliminare(localIdProdotto);
            foreach (int remoteIdPrezzo in prezziRimossi)
            {
                specificPriceFactory.Delete(remoteIdPrezzo);
                Program.SyncOccured();
                assKey.RemoveAssociationKey("PrezzoVendita", remoteIdPrezzo);
                // The id list carries no entity name, so the mapping is removed under both names a
                // price can be stored under.
                assKey.RemoveAssociationKey("PrezzoVenditaDefault", remoteIdPrezzo);
            }
        }

        /// <summary>
        /// The entity name for the stale mapping comes from GetAssociationKeyEntityString, so it
        /// matches the name Aggiungi used when storing it.
        /// </summary>
        private void Sincronizza(RepositoryPrezziVendita.PrezzoSpecifico prezzo)
        {
            specific_price specificPrice = null;
            if (prezzo.remoteIdPrezzo != null)
            {
                specificPrice = specificPriceFactory.Get((long)prezzo.remoteIdPrezzo);
            }
            if (specificPrice != null)
            {
                Aggiorna(prezzo, specificPrice);
            }
            else
            {
                if (prezzo.remoteIdPrezzo != null)
                {
                    string entityString = GetAssociationKeyEntityString(prezzo);
                    assKey.RemoveAssociationKey(entityString, (int)prezzo.remoteIdPrezzo);
                    prezzo.remoteIdPrezzo = null;
                }
                Aggiungi(prezzo);
            }
        }

        private void Aggiungi(RepositoryPrezziVendita.PrezzoSpecifico prezzo)
        {
            specific_price newSpecificPrice = new specific_price();
            // The price is tied to the remote group of its list and to the remote product and
            // combination already resolved by the repository.
            newSpecificPrice.id_group = prezzo.remoteIdListino;
            newSpecificPrice.id_product = prezzo.remoteIdProdotto;
            newSpecificPrice.id_product_attribute = prezzo.remoteIdCombinazione;
            newSpecificPrice.from_quantity = 1;
            newSpecificPrice.price = prezzo.Prezzo;
            // Sconto is stored as a fraction: Sconto 12.5 gives 0.125, rounded to eight decimals.
            newSpecificPrice.reduction = Math.Round(prezzo.Sconto / 100, 8);
            // A non-zero discount is sent as a percentage; with Sconto 0 the reduction is 0 and
            // the type is amount.
            if (prezzo.Sconto != 0)
            {
                newSpecificPrice.reduction_type = "percentage";
            }
            else
            {
                newSpecificPrice.reduction_type = "amount";
            }
            newSpecificPrice.reduction_tax = 1;
            newSpecificPrice.id_shop_group = 0;
            newSpecificPrice.id_shop = 0;
            newSpecificPrice.id_cart = 0;
            newSpecificPrice.id_currency = 0;
            newSpecificPrice.id_country = 0;
            newSpecificPrice.id_customer = 0;
            newSpecificPrice.id_specific_price_rule = 0;
            newSpecificPrice.from = "0000-00-00 00:00:00";
            newSpecificPrice.to = "0000-00-00 00:00:00";
            {
                specific_price prezzoSpecifico = specificPriceFactory.Add(newSpecificPrice);
                Program.SyncOccured();
                if (prezzoSpecifico != null && prezzoSpecifico.id != null)
                {
                    string entityString = GetAssociationKeyEntityString(prezzo);
                    // The mapping key combines the product, up to three variants and the list, so
                    // each combination of these maps to its own remote price.
                    assKey.SetAssociationKey(prezzo.localIdProdotto, Convert.ToInt32(prezzoSpecifico.id.Value), entityString, prezzo.localIdVariante1, prezzo.localIdVariante2, prezzo.localIdVariante3, prezzo.localIdListino);
                }
            }
        }

        /// <summary>
        /// A remote list id of 0 marks a price that belongs to no group, stored under
        /// PrezzoVenditaDefault; any other id uses PrezzoVendita.
        /// </summary>
        private string GetAssociationKeyEntityString(RepositoryPrezziVendita.PrezzoSpecifico prezzo)
        {
            string entityString = "PrezzoVendita";
            if (prezzo.remoteIdListino == 0)
            {
                entityString = "PrezzoVenditaDefault";
            }
            return entityString;
        }

        /// <summary>
        /// Only price, reduction and reduction flags are changed; group, product, combination and
        /// the other fields keep their remote values.
        /// </summary>
        private void Aggiorna(RepositoryPrezziVendita.PrezzoSpecifico prezzo, specific_price price)
        {
            price.price = prezzo.Prezzo;
            price.reduction = Math.Round(prezzo.Sconto / 100, 8);
            if (prezzo.Sconto != 0)
            {
                price.reduction_type = "percentage";
            }
            else
            {
                price.reduction_type = "amount";
            }
            price.reduction_tax = 1;
            specificPriceFactory.Update(price);
            Program.SyncOccured();
        }
    }
}
