/*
 * Helpers that map rooms to list codes and list positions. Room lookups go through the shared DAL,
 * which is fetched from the managers pool on first access and cached for the process. Positions
 * are zero-based in the rooms array, while device list indexes are one-based.
 */
using System.Linq;
using Due.OrderMan.DAL;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.Sys;
using Due.Utils;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.SaleTavoli
{
    public static class RalvaRioSalaUtils
    {
        #region DAL

        private static Due_OrderManDAL _lazyDAL;
        public static Due_OrderManDAL DAL
        {
            get
            {
                if (_lazyDAL == null)
                {
                    _lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
                }

                return _lazyDAL;
            }
        }
        #endregion

        #region GetCodeSala

        public static string GetCodeSala(int index)
        {
            // Builds a list code from "s" plus the padded index; IsCodeSala below accepts it when
            // the padding yields three digits.
            return "s" + index.PadInteger(3);
        }
        #endregion

        #region GetIdSalaSuOrderman

        /// <summary>
        /// Returns the zero-based position of the room whose id matches, or notFound when the list
        /// is null or has no match.
        /// </summary>
        public static int GetIdSalaSuOrderman(Due_OrderManDAL dal, int idSala, int notFound)
        {
            Sala[] sale = DAL.GetSale(false);

            if (sale == null)
            {
                return notFound;
            }

            for (int i = 0; i < sale.Length; i++)
            {
                if (sale[i].id == idSala)
                {
                    return i;
                }
            }

            return notFound;
        }
        #endregion

        #region GetCodeSala

        /// <summary>
        /// When the room is missing, notFound is turned into a code as well.
        /// </summary>
        public static string GetCodeSala(Due_OrderManDAL dal, int idSala, int notFound)
        {
            return GetCodeSala(GetIdSalaSuOrderman(dal, idSala, notFound));
        }
        #endregion

        #region SalaUtils

        /// <summary>
        /// Accepts exactly "s" followed by three characters that parse as a non-negative integer.
        /// For example, "s002" gives 2 and passes, "s-01" parses to -1 and fails, and "s12" fails
        /// on length.
        /// </summary>
        public static bool IsCodeSala(string code)
        {
            if (code == null)
            {
                return false;
            }

            if (code.Length != 4)
            {
                return false;
            }

            if (!code.StartsWith("s"))
            {
                return false;
            }

            string idpart = code.Substring(1, 3);
            int intValue;

            if (!int.TryParse(idpart, out intValue))
            {
                return false;
            }

            if (intValue < 0)
            {
                return false;
            }

            return true;
        }

        public static Sala GetSalaByDeviceListIndex(Due_OrderManDevice device, int index)
        {
            if (index < 1)
            {
                return null;
            }

            Sala[] sale = DAL.GetSale(false);

            // Device list index 1 maps to array slot 0; an index past the end returns null.
            var index2 = index - 1;

            if (sale == null || sale.Length <= index2)
            {
                return null;
            }

            return sale[index2];
        }

        public static Sala GetSalaById(Due_OrderManDAL dal, int id, bool forceRefresh)
        {
            Sala[] sale = DAL.GetSale(forceRefresh);

            if (sale == null)
            {
                return null;
            }

            // Matches on GetId() and returns the first match, or null.
            var result = sale
                .Where(s => s.GetId() == id)
                .FirstOrDefault();

            return result;
        }
        #endregion
    }
}
