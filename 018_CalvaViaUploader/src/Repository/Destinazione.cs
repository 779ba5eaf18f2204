/*
 * Plain data holder pairing a local key, an optional remote key and a name, with no behaviour.
 */
using System.Data.Linq;

using System.Data.SqlClient;

using PrestaSharp.Factories;

namespace CalvaViaUploader.Repository
{
    public class Destinazione
    {
        public int ChiaveLocale { get; set; }
        public int? ChiaveRemota { get; set; }
        public string Nome { get; set; }
    }
}
