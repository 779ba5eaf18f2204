using System;
using System.Collections.Generic;
using System.Linq;
using CalvaViaUploader.Repository;
using Prestashop.Net.Api.Helper;
using PrestaSharp.Entities;
using PrestaSharp.Entities.AuxEntities;
using PrestaSharp.Factories;
using log4net;

namespace CalvaViaUploader.BusinessLogic
{
  public class SincronizzatoreDestinazioni
     {
    private RepositoryDestinazioni repositoryDest;
    private AddressFactory addressFactory;
    private AssociationKeyRepository assKey;
    private static readonly ILog logger = LogManager.GetLogger(typeof(SincronizzatoreDestinazioni).Name);

    public SincronizzatoreDestinazioni()
    {
      repositoryDest = new RepositoryDestinazioni();
      addressFactory = new AddressFactory(Program.Host, Program.APIKey, String.Empty);
      assKey = new AssociationKeyRepository(Program.ConnectionString);
    }

    public void SincronizzaDestinazioniCliente(Prestashop.Net.Api.Model.Customer customerLocale, int idClienteRemoto, int? numDestinazione = null, string connString = null, bool monoDestinazione = false)
    {
      // Ricavo le destinazioni del customer in oggetto. Ognuna comprende
      // sia la chiave locale che quella remota, se disponibile.
      List<Destinazione> listaDest = repositoryDest.GetDestinazioniCliente(customerLocale.Id.Value);

      // Se vi sono errori relativi alla getDestinazioni il metodo ritornerebbe NULL
      if (listaDest == null)
      {
        // è stata inserita una nuova destinazione nel cliente
        this.Aggiungi(numDestinazione.Value, customerLocale, idClienteRemoto);
        return; // non devo proseguire
      }
      if (numDestinazione.HasValue) // AGGIORNAMENTO O NUOVO INSERIMENTO DI UNA SPECIFICA DESTINAZIONE
      {
        address destInRemoto = null;

        // Se l'id remoto è disponibile posso ricercare il dato in Presta
        // Altrimenti dovrò fare un nuovo INSERT.
        var destLocale = listaDest.Where(p => p.ChiaveLocale == numDestinazione).FirstOrDefault();

        if (destLocale == null)
        {
          this.Aggiungi(numDestinazione.Value, customerLocale, idClienteRemoto);
        }
        else
        {
          if (destLocale.ChiaveRemota != null)
          {
            destInRemoto = addressFactory.Get(destLocale.ChiaveRemota.Value);
          }
          if (destInRemoto == null)
          {
            if(destLocale.ChiaveRemota != null)
            {
              assKey.RemoveAssociationKey("addresses", destLocale.ChiaveRemota.Value);
              destLocale.ChiaveRemota = null;
            }
            this.Aggiungi(destLocale.ChiaveLocale, customerLocale, idClienteRemoto);
          }
          else
          {
            if (destLocale != null)
              this.Aggiorna(destLocale, customerLocale);
            else
              throw new SynchException("Impossibile aggiornare la destinazione con id <" + numDestinazione + "> in remoto.");
          }
        }
      }
      else
      {
        // AGGIORNAMENTO O NUOVO INSERIMENTO DI TUTTE LE DESTINAZIONI DEL CUSTOMER CORRENTE.
        for (int i = 0; i < listaDest.Count; i++)
        {
          Destinazione dest = listaDest[i];
          address destInRemoto = null;
          // Se l'id remoto è disponibile posso ricercare il dato in Presta
          // Altrimenti dovrò fare un nuovo INSERT.
          if (dest.ChiaveRemota != null)
          {
            destInRemoto = addressFactory.Get(dest.ChiaveRemota.Value);
          }
          if (destInRemoto == null)
          {
            if (dest.ChiaveRemota != null)
            {
              assKey.RemoveAssociationKey("addresses", dest.ChiaveRemota.Value);
              dest.ChiaveRemota = null;
            }
            // aggiungo la destinazione in remoto
            this.Aggiungi(dest.ChiaveLocale, customerLocale, idClienteRemoto);
          }
          else
          {
            // codice che controlla se la destinazione pur essendo associata è stata eliminata in locale
            // se ciò si è verificato procedo all'eliminazione dell'indirizzo in remoto
            bool cancellaIndirizzoRemoto = false;
            using (var sqlConn = new System.Data.SqlClient.SqlConnection(connString))
            {
              sqlConn.Open();
              using (var cmd = sqlConn.CreateCommand())
              {
                cmd.CommandType = System.Data.CommandType.Text;
                cmd.CommandText = @"select count(*) from dbo.tabDestinazioni where idDestinazione = @idDestinazione";
                cmd.Parameters.AddWithValue("@idDestinazione", dest.ChiaveLocale);
                using (var sqlDataReader = cmd.ExecuteReader())
                {
                  if (sqlDataReader.Read())
                  {
                    int result = Convert.ToInt16(sqlDataReader[0]);
                    if (result == 0)
                      cancellaIndirizzoRemoto = true;
                  }
                }
              }
            }
            if (cancellaIndirizzoRemoto)
            {
              try
              {
                AssociationKeyRepository tempAssKey = new AssociationKeyRepository(connString);
                Int32 remoteAddressId = tempAssKey.GetRemoteIdBy(Convert.ToInt32(dest.ChiaveLocale), "addresses").Value;
                var addressDal = new Prestashop.Net.Api.Dal.AddressDal(Program.Host, Program.APIKey);
                addressDal.Delete(remoteAddressId);
                tempAssKey.removeAssociationKey(Convert.ToInt32(dest.ChiaveLocale), "addresses");
              }
              catch (Exception ex)
              {
                logger.Error("Impossibile eliminare in remoto la destinazione con id <" + dest.ChiaveLocale + ">.", ex);
              }


            }
            else
            {
              // aggiorno la destinazione esistente in remoto
              this.Aggiorna(dest, customerLocale);
            }
          }
        }
      }
      Program.SyncOccured();
    }

    public void Aggiungi(int idDestinazioneLocale, Prestashop.Net.Api.Model.Customer customerLocale, int idClienteRemoto)
    {
      List<address> listaIndirizzi = repositoryDest.GetDestinazioni(customerLocale, idClienteRemoto, false);
      address newAdd = null;

      // Inizio un ciclo sulla lista di tutte le destinazioni del cliente in
      // fase di sincronizzazione
      for (int i = 0; i < listaIndirizzi.Count; i++)
      {
        // Se l'indirizzo preso in considerazione è sia del customer in
        // elaborazione che quello della destinazione in elaborazione procedo
        // con la suo invio in XML a Presta.
        if (listaIndirizzi[i].id_customer == customerLocale.Id &&
            listaIndirizzi[i].id == idDestinazioneLocale)
        {
          // Setto l'id del coustomer remoto nell'indirizzo relativo alla
          // destinazione in elaborazione
          listaIndirizzi[i].id_customer = idClienteRemoto;
          /* ***
          * Ora l'id dell'indirizzo corrente deve essere removed perchè
          * come detto innanzi dovrò elaborare solo la destinazione
          * relativo all'utente che è in fase di creazione remota.
          * */
          listaIndirizzi[i].id = null;
          newAdd = listaIndirizzi[i];
          break;
        }
      }
      if (newAdd == null)
      {
        throw new SynchException("Impossibile aggiungere la destinazione con id <" + idDestinazioneLocale + "> in remoto.");
      }

      newAdd.date_add = SerializationHelper.DateToString(DateTime.Now);
      address clienteRemotoIndirizzo = addressFactory.Add(newAdd);
      if (clienteRemotoIndirizzo != null)
      {
        if (clienteRemotoIndirizzo.id != null)
          assKey.SetAssociationKey(idDestinazioneLocale, Convert.ToInt32(clienteRemotoIndirizzo.id.Value), "addresses");
      }
    }

    public void Aggiorna(Destinazione dest, Prestashop.Net.Api.Model.Customer customerLocale)
    {
      address addressInModifica = repositoryDest.GetDestinazioneCliente(dest, customerLocale);
      // dest contiene i campi locali correnti da synkare a distanza
      // ora devo solo sovrascrivere questi campi a Presta.

      addressFactory.Update(addressInModifica);

    }
  }
}
