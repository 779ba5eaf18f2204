/*
 * Creates, from the Program host, API key and connection string, the remote product option
 * factory, the association key store and the local variant group repository, and keeps them in
 * private fields.
 */
using System;
using CalvaViaUploader.Repository;
using PrestaSharp.Entities;
using PrestaSharp.Entities.AuxEntities;
using PrestaSharp.Factories;
using log4net;

namespace CalvaViaUploader.BusinessLogic
{
  public class SincronizzatoreGruppiVarianti
  {
    private ProductOptionFactory productOptionFactory;
    private AssociationKeyRepository assKey;
    private RepositoryGruppiVarianti repositoryLocale;

    public SincronizzatoreGruppiVarianti()
    {
      productOptionFactory = new ProductOptionFactory(Program.Host, Program.APIKey, String.Empty);
      assKey = new AssociationKeyRepository(Program.ConnectionString);
      repositoryLocale = new RepositoryGruppiVarianti();
    }

  }
}
