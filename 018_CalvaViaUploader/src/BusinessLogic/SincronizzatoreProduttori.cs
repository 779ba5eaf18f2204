/*
 * Syncs the manufacturer of one local product to the remote store. The manufacturer is read from
 * the local repository, and its remote copy is looked up by the stored remote key. If a remote
 * copy is found, only its name is overwritten. If none is found, any stale association is dropped
 * and the manufacturer is created anew. The new local-to-remote pair is then stored under the
 * "Produttore" kind. Program.SyncOccured runs after either path, but not when the product has no
 * manufacturer.
 */
using System;
using CalvaViaUploader.Repository;
using PrestaSharp.Entities;
using PrestaSharp.Entities.AuxEntities;
using PrestaSharp.Factories;
using log4net;

namespace CalvaViaUploader.BusinessLogic
{
  public class SincronizzatoreProduttori
  {
    private RepositoryProduttori repositoryProduttori;
    private ManufacturerFactory manufacturerFactory;
    private AssociationKeyRepository assKey;

    private static readonly ILog logger = LogManager.GetLogger(typeof (SincronizzatoreProduttori).Name);

    public SincronizzatoreProduttori()
    {
      repositoryProduttori = new RepositoryProduttori();
      manufacturerFactory = new ManufacturerFactory(Program.Host, Program.APIKey, String.Empty);
      assKey = new AssociationKeyRepository(Program.ConnectionString);
    }
    /// <summary>
    /// Esegue la syncronizzazione del produttore associato all'articolo di magazzino locale
    /// </summary>
    /// <param name="idProdottoLocale">Il prodotto locale</param>
    public void SincronizzaProduttoreProdotto(int idProdottoLocale)
    {
      // Estraggo dal database il Produttore associato al prodotto
      RepositoryProduttori.Produttore produttore = repositoryProduttori.GetProduttoreProdotto(idProdottoLocale);
      if (produttore == null)
      {
        logger.Warn("Il prodotto " + idProdottoLocale + " non ha produttori da sicronizzare.");
        return;
      }

      // Stays null when there is no remote key or when Get finds nothing; both cases lead to a
      // fresh insert.
      manufacturer produttoreRemoto = null;
      //recupero il produttore dal server
      if (produttore.ChiaveRemota != null)
        produttoreRemoto = manufacturerFactory.Get(produttore.ChiaveRemota.Value);

      // manca la copia remota
      if (produttoreRemoto == null)
      {
        // A remote key with no remote record is stale. It is removed from the association store
        // and cleared on the object before re-adding, so only the new id stays associated.
        if (produttore.ChiaveRemota != null)
        {
          //rimozione associazione obsoleta
          assKey.RemoveAssociationKey("Produttore", produttore.ChiaveRemota.Value);
          produttore.ChiaveRemota = null;
        }

        //aggiungi il produttore
        Aggiungi(produttore);
      }
      else
      {
        //aggiorna il produttore
        Aggiorna(produttore, produttoreRemoto);
      }
      // Skipped if Aggiungi or Aggiorna throws, because there is no catch here.
      Program.SyncOccured();

    }
    
    /// <summary>
    /// The new manufacturer carries only the local name and active = 1. If Add returns null or an
    /// object without an id, no association is saved.
    /// </summary>
    private void Aggiungi(RepositoryProduttori.Produttore produttore)
    {
      var produttoreDaAggiungere = new manufacturer();
      produttoreDaAggiungere.name = (produttore.Nome);
      produttoreDaAggiungere.active = 1;

      manufacturer produttoreRemoto = manufacturerFactory.Add(produttoreDaAggiungere);
      if (produttoreRemoto != null)
      {
        if (produttoreRemoto.id != null) //posso salvare l'associazione
          assKey.SetAssociationKey(produttore.ChiaveLocale, Convert.ToInt32(produttoreRemoto.id.Value), "Produttore");
      }
    }

    /// <summary>
    /// Only the name is copied onto the fetched remote object. Every other remote field goes back
    /// as it was fetched, through UpdateSafe.
    /// </summary>
    private void Aggiorna(RepositoryProduttori.Produttore produttore, manufacturer produttoreDaAggiornare)
    {
      // Setto il nome nell'oggetto remoto
      produttoreDaAggiornare.name = (produttore.Nome);

      // effettuo l'update a distanza
      manufacturerFactory.UpdateSafe(produttoreDaAggiornare);
    }
  }
}
