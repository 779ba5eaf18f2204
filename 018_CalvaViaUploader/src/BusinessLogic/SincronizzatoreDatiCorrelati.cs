/*
 * Makes sure supporting data exists remotely before anything else is synced: additional data
 * definitions first, then variant groups and values, then categories.
 * AccertaPresenzaDiTuttiDatiCorrelati runs the three checks in that order. Each check builds its
 * own repositories or synchronizer from Program settings. Those that take them are passed
 * accertaPresenzaProdottoRemoto true and modificaSeEsistente false.
 */
using System;
using System.Collections.Generic;
using CalvaViaUploader.Repository;
using log4net;

namespace CalvaViaUploader.BusinessLogic
{
  public class SincronizzatoreDatiCorrelati
  {
    private static readonly ILog logger = LogManager.GetLogger(typeof(SincronizzatoreDatiCorrelati).Name);

    public void AccertaPresenzaDiTuttiDatiCorrelati()
    {
      this.AccertaPresenzaDatiUlteriori();
      // Only the variant step is guarded. If it fails, just the message is logged and the category
      // check still runs. An exception from the other two steps propagates to the caller.
      try
      {
        this.AccertaPresenzaVarianti();
      }
      catch (Exception ch)
      {
        logger.Error("AccertaPresenzaVarianti -> ERRORE:\n" + ch.Message);
      }
      this.AccertaPresenzaCategorie();
    }

    public void AccertaPresenzaDatiUlteriori()
    {
      logger.Info("INIZIO - Accertamento dell'esistenza dei Dati Ulteriori");

      // The synchronizer is created before the null check, but a null list returns right after the
      // warning without syncing anything.
      List<DefinizioneDatoAggiuntivo> listaDatiUlteriori = RepositoryDatiAggiuntivi.GetDefinizioniDatiAggiuntivi();
      bool accertaPresenzaProdottoRemoto = true;
      bool modificaSeEsistente = false;
      var sincronizzatore = new SincronizzatoreDatiAggiuntivi(accertaPresenzaProdottoRemoto, modificaSeEsistente);
      if (listaDatiUlteriori == null)
      {
        logger.Warn("Dati ulteriori NULL. Sincronizzazione impossibile.");
        return;
      }

      // Each definition has its own try. A SynchException is logged with that definition's
      // ChiaveLocale and Nome, and the loop moves on. Any other exception type escapes and stops
      // the remaining definitions.
      listaDatiUlteriori.ForEach(delegate(DefinizioneDatoAggiuntivo d)
      {
        try
        {
          sincronizzatore.Sincronizza(d);
        }
        catch (SynchException sch)
        {
          logger.Error("ERRORE accertamento presenza Dato Ulteriore " + d.ChiaveLocale + " - " + d.Nome);
          try
          {
            // Logging the exception object is wrapped as well, so a failure inside the logger
            // cannot stop the loop.
            logger.Error(sch);
          }
          catch (Exception chj) { }
        }
      });



      logger.Info("FINE - Accertamento dell'esistenza dei Dati Ulteriori");
    }



    public void AccertaPresenzaVarianti()
    {
      logger.Info("INIZIO - Accertamento dell'esistenza delle Varianti");

      bool accertaPresenzaProdottoRemoto = true;
      bool modificaSeEsistente = false;

      // gruppi
      var sincronizzatoreGruppi = new Repository.RepositoryOption(Program.ConnectionString, Program.Host, Program.APIKey, accertaPresenzaProdottoRemoto, modificaSeEsistente);
      // Groups are ensured before values.
      sincronizzatoreGruppi.ensureWebOption();
      // valori
      var sincronizzatoreValori = new Repository.RepositoryOptionValue(Program.ConnectionString, Program.Host, Program.APIKey, accertaPresenzaProdottoRemoto, modificaSeEsistente);
      sincronizzatoreValori.ensureWebOptionValue();

      logger.Info("FINE - Accertamento dell'esistenza delle Varianti");
    }

    public void AccertaPresenzaCategorie()
    {
      logger.Info("INIZIO - Accertamento dell'esistenza delle Categorie");

      // HomeCategoryId.Value throws InvalidOperationException when no home category id is set.
      var categoryRepository = new RepositoryCategory(Program.ConnectionString, Program.Host, Program.APIKey, Program.HomeCategoryId.Value);
      categoryRepository.EnsurePresenceOfAllCategories();

      logger.Info("FINE - Accertamento dell'esistenza delle Categorie");
    }


  }
}
