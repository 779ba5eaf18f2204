using System;
using System.Web.UI.WebControls;
using System.Web.UI;

namespace Due.Utils
{
    public class Due_ControlsUtils
    {
        /// <summary>
        /// Torna il dato del grid view abbinato al selectedDataKey cliccato
        /// </summary>
        public static int GetClickedIDBySelectedDataKey(GridView gv, GridViewCommandEventArgs e)
        {
            // Se è nullo, non ho cliccato niente che abbia questo associato. Quindi torno la "empty row"
            if (gv.SelectedDataKey == null || gv.SelectedDataKey.Value == null)
                return -1;

            return int.Parse(gv.SelectedDataKey.Value.ToString());
        }

        /// <summary>
        /// Torna il dato del grid view abbinato alla commandArgument cliccata
        /// </summary>
        public static int GetClickedIDByCommandArgument(GridView gv, GridViewCommandEventArgs e)
        {
            // se nullo, torna il caso - not found
            if (e.CommandArgument == null)
                return -1;

            int retVal;
            if (int.TryParse(e.CommandArgument.ToString(), out retVal))
                return retVal;
            else
                return -1;
        }

        /// <summary>
        ///  esegue lo split e setta la collezione
        /// </summary>
        public static void SetStyle(CssStyleCollection cssStyleCollection, string cssStyle)
        {
            if (cssStyleCollection == null)
                return;

            if (cssStyle == null)
                return;

            string[] styles = cssStyle.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);

            foreach (string style in styles)
            {
                string[] nameValue = style.Split(new char[] { ':' }, 2);

                if (nameValue.Length < 2)
                    continue;

                string name = nameValue[0].Trim();
                string val = nameValue[1].Trim();

                cssStyleCollection[name] = val;
            }
        }
    }
}
