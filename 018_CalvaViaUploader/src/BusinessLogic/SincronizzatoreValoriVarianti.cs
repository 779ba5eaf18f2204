/*
 * Syncs local variant values to remote product option values. Values come in by local id, as all
 * values of a local group, or as a ready object. Every path ends in Sincronizza(ValoreVariante),
 * which inserts when remoteId is null and updates otherwise. An update first fetches the remote
 * value. If the remote value is gone, the "OptionValue" association is removed and the value is
 * inserted again, so a new remote id gets recorded. Names are written only for the language in
 * Program.LanguageId.
 */
using System;
using System.Collections.Generic;
using CalvaViaUploader.Repository;
using PrestaSharp.Entities;
using PrestaSharp.Entities.AuxEntities;
using language = PrestaSharp.Entities.AuxEntities.language;
using PrestaSharp.Factories;
using log4net;


namespace CalvaViaUploader.BusinessLogic
{
  public class SincronizzatoreValoriVarianti
  {
    private ProductOptionValueFactory productOptionValueFactory;
    private AssociationKeyRepository assKey;
    private RepositoryValoriVarianti repositoryLocale;

    public SincronizzatoreValoriVarianti()
    {
      productOptionValueFactory = new ProductOptionValueFactory(Program.Host, Program.APIKey, String.Empty);
      assKey = new AssociationKeyRepository(Program.ConnectionString);
      repositoryLocale = new RepositoryValoriVarianti();
    }

    public void Sincronizza(int idValoreVarianteLocale)
    {
      // recupero il dato locale corrispondente
      RepositoryValoriVarianti.ValoreVariante valoreVariante = repositoryLocale.Get(idValoreVarianteLocale);


      Sincronizza(valoreVariante);
    }

    public void SincronizzaValoriGruppo(int idGruppoVarianteLocale)
    {
      // Values are synced in the order returned; an exception from one value stops the ones after
      // it.
      var listaValori = repositoryLocale.GetValoriOfGruppo(idGruppoVarianteLocale);

      foreach (RepositoryValoriVarianti.ValoreVariante valoreVariante in listaValori)
      {
        Sincronizza(valoreVariante);
      }
    }

    public void Sincronizza(RepositoryValoriVarianti.ValoreVariante valoreVariante)
    {
      // se non ho il remoteId devo effettuare un'insert
      if (valoreVariante.remoteId == null)
      {
        this.AggiungiValore(valoreVariante);
      }
      // se ho il remoteId devo effettuare un'update del Valore di Variante remoto
      else
      {
        this.AggiornaValore(valoreVariante);
      }
    }





    private void AggiungiValore(RepositoryValoriVarianti.ValoreVariante valoreVariante)
    {
      var valoreDaAggiungere = new product_option_value();
      // The new value is linked to remoteGruppoVarianteId exactly as stored on the local object.
      valoreDaAggiungere.id_attribute_group = valoreVariante.remoteGruppoVarianteId;
      valoreDaAggiungere.name = new List<language>();
      // Only one name entry is created, for Program.LanguageId; .Value throws if no language id is
      // set.
      valoreDaAggiungere.name.Add(new language(Program.LanguageId.Value, valoreVariante.name));

      product_option_value valoreRemoto = productOptionValueFactory.Add(valoreDaAggiungere);
      if (valoreRemoto != null)
      {
        // The local-to-remote pair is saved under "OptionValue" only when Add returns an object
        // that has an id.
        if (valoreRemoto.id != null) //posso salvare l'associazione
          assKey.SetAssociationKey(valoreVariante.localId, Convert.ToInt32(valoreRemoto.id.Value), "OptionValue");
      }
    }


    private void AggiornaValore(RepositoryValoriVarianti.ValoreVariante valoreVariante)
    {
      var valoreDaAggiornare = this.productOptionValueFactory.Get(valoreVariante.remoteId.Value);
      // A null from Get means the stored remote id no longer resolves, so the update turns into a
      // re-insert.
      if (valoreDaAggiornare == null)
      {
        // il valore remoto non esiste più: lo ricreo e aggiorno l'associazione
        assKey.RemoveAssociationKey("OptionValue", valoreVariante.remoteId.Value);
        this.AggiungiValore(valoreVariante);
        return;
      }
      // Only the name entry whose id equals Program.LanguageId is overwritten. For example, with
      // entries for languages 1 and 2 and LanguageId 2, only language 2 changes. If no entry
      // matches, the name stays as it was, but Update is still sent.
      foreach (language lingua in valoreDaAggiornare.name)
      {
        if (lingua.id == Program.LanguageId.Value)
          lingua.Value = valoreVariante.name;
      }
      this.productOptionValueFactory.Update(valoreDaAggiornare);
    }
  }

}
