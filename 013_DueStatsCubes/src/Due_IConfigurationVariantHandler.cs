/*
 * Declares operations to add, delete, switch to, list and save named configuration variants;
 * adding returns a string and deleting returns a flag.
 */
using System;

namespace Due.Stats.Cubes
{
    public interface Due_IConfigurationVariantHandler
    {
        String AddConfigurationVariant(String configurationVariantName);

        bool DeleteConfigurationVariant(String configurationVariantName);

        void SwitchToConfigurationVariant(String configurationVariantName);

        String[] GetConfigurationVariantsNames();

        void SaveConfigurationVariant(String CurrentConfigurationVariantName);
    }
}
