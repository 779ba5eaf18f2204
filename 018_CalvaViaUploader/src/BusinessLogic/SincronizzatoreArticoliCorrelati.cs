/*
 * Rebuilds the accessory list of a remote product from the correlated ids the local repository
 * gives. Each AssociationKey pairs a local key, which is used to query the correlated ids, with a
 * remote key, which is used to fetch the product through ProductFactory. The fetched accessory
 * list is cleared, refilled from scratch and sent back with Update. Both constructors build the
 * factory from Program.Host and Program.APIKey. The parameterless one also builds the repository
 * from Program settings, so HomeCategoryId must have a value or .Value throws.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CalvaViaUploader.Entities;
using CalvaViaUploader.Repository;
using PrestaSharp.Factories;
using PrestaSharp.Entities;
using log4net;

namespace CalvaViaUploader.BusinessLogic
{
  public class SincronizzatoreArticoliCorrelati
  {
    private static readonly ILog logger = LogManager.GetLogger(typeof(SincronizzatoreArticoliCorrelati).Name);

    private RepositoryProduct productRepository;
    private  ProductFactory productFactory;

    public SincronizzatoreArticoliCorrelati(RepositoryProduct productRepository)
    {
      this.productRepository = productRepository;
      productFactory = new ProductFactory(Program.Host, Program.APIKey, String.Empty);
    }
    public SincronizzatoreArticoliCorrelati()
    {
      productRepository = new RepositoryProduct(Program.ConnectionString, Program.Host, Program.APIKey, Program.HomeCategoryId.Value);
      productFactory = new ProductFactory(Program.Host, Program.APIKey, String.Empty);
    }

    public void Sincronizza(List<AssociationKey> listaIdArticoli)
    {
      // Keys are handled one after another through the single-key overload; an exception from one
      // key ends the loop, because List.ForEach does not catch it.
      listaIdArticoli.ForEach(this.Sincronizza);
    }

    public void Sincronizza(AssociationKey assKey)
    {
      // Ricerco gli id delle voci di magazzino correlate
      List<Int32> idsOfCorrelatedProducts = productRepository.GetIdsOfCorrelatedProducts(assKey.LocalKey);

      // A null result means no remote product was found for the key; that case falls through to
      // the warning at the end of the method.
      product productToUpdate = productFactory.Get(assKey.RemoteKey);
      if (productToUpdate != null)
      {
        logger.Debug("Sincronizzazione degli articoli correlati del prodotto " + productToUpdate.id);



        // With no existing accessories and no correlated ids there is nothing to replace, so no
        // Update call is made.
        if (productToUpdate.associations.accessories.Count == 0 && idsOfCorrelatedProducts.Count == 0)
        {
          logger.Warn("ATTENZIONE: Il prodotto non è online, non procedo oltre nella sincronizzazione dei correlati.");
          return;
        }

        // The whole product object is sent back by Update, so a missing price is set to 0 before
        // sending.
        if (!productToUpdate.price.HasValue)
          productToUpdate.price = 0;

        // Rimuovo tutti dal prodotto Presta tutti gli eventuali prodotti correlati già presenti
        productToUpdate.associations.accessories.Clear();

        /// Li reinserisco ricreandoli da zero
        idsOfCorrelatedProducts.ForEach(delegate(int correlatedProductRemoteKey)
        {
          // Each repository id becomes an accessory id as it is; no key translation happens here.
          productToUpdate.associations.accessories.Add(new PrestaSharp.Entities.AuxEntities.product() { id = correlatedProductRemoteKey });
        });

        logger.Debug("I prodotti correlati sono " + productToUpdate.associations.accessories.Count);

        // Aggiorno il prodotto in Presta
        productFactory.Update(productToUpdate);
        return;
      }

      logger.Warn("*** Sincronizzazione dei correlati per un articolo NULL! ***");
    }
  }
}
