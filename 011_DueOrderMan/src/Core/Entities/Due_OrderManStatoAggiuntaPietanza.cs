/*
 * Records one dish's storage check: the level found, plus the requested and available quantities.
 * The constructor rejects a null dish, and the properties cannot be changed from outside
 * afterwards. ToString builds a localized line. It looks up text under a key derived from this
 * object and the level name, and also passes the level name to that lookup.
 */
using System;

using System.Text;

namespace Due.OrderMan.Core.Entities
{
    public class Due_OrderManStatoAggiuntaPietanza
    {
        public Due_OrderManStatoAggiuntaPietanza(zennoLia.Pietanza pietanza, Due.Data.Due_StorageAlertLevel storageLevel, double availableQty, double requestedQty)
        {
            if (pietanza == null)
                throw new ArgumentNullException("pietanza", "Cannot set a null 'pietanza'");

            Pietanza = pietanza;
            StorageLevel = storageLevel;
            AvailableQty = availableQty;
            RequestedQty = requestedQty;
        }

        public zennoLia.Pietanza Pietanza { get; private set; }
        public Due.Data.Due_StorageAlertLevel StorageLevel { get; private set; }
        public double AvailableQty { get; private set; }
        public double RequestedQty { get; private set; }

        public override string ToString()
        {
            var key = Due.Utils.Due_SettingsUtils.GetAbsoluteSettingConfigKey(this, StorageLevel.ToString());
            string statoPietanzaDesc = Due.Globalization.Due_LocalizationManager.LocalizationProviders.GetString(key, StorageLevel.ToString());
            // Example: requested 3 and available 2 gives "-<descrizione>: <text> (3/2)", with the
            // requested quantity shown first.
            return string.Format("-{0}: {1} ({2}/{3})", Pietanza.descrizione, statoPietanzaDesc, this.RequestedQty, this.AvailableQty);
        }

    }
}
