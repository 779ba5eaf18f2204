/*
 * Builds a fixed registry of six document types, keyed by integer ID in the cache it inherits from
 * the generic factory base.
 */
using Due.Sys;

namespace Due.EasyPos.Documenti
{
    public class Due_DocumentTypesFactory : Due_GenericAbstractFactory<int, Due_DocumentType>
    {
        /// <summary>
        /// Registers IDs 0 through 5 on construction, so every new factory starts with the same
        /// set.
        /// </summary>
        public Due_DocumentTypesFactory()
        {
            Add(new Due_DocumentType { ID = 0, ShortName = "Preconto", Name = "Preconto", PermissionKey = "Preconto" });
            Add(new Due_DocumentType { ID = 1, ShortName = "Prec.D.", Name = "Preconto definitivo", PermissionKey = "PrecontoDefinitivo" });
            Add(new Due_DocumentType { ID = 2, ShortName = "Ricevuta", Name = "Ricevuta", PermissionKey = "Ricevuta" });
            Add(new Due_DocumentType { ID = 3, ShortName = "Fattura", Name = "Fattura", PermissionKey = "Fattura" });
            Add(new Due_DocumentType { ID = 4, ShortName = "Sco.Fis.", Name = "Scontrino Fiscale", PermissionKey = "ScontrinoFiscale" });
            Add(new Due_DocumentType { ID = 5, ShortName = "Sospeso", Name = "Sospeso", PermissionKey = "Sospeso" });
        }

        public void Add(Due_DocumentType tipo)
        {
            // The type's ID becomes the cache key, and the cache's own Add decides what happens
            // when an ID is repeated.
            InstancesCache.Add(tipo.ID, tipo);
        }
    }
}
