/*
 * Declares a numeric text box contract over a value type T, with typed MinValue, MaxValue and
 * Value properties. It combines these with the text box, file and URL load/save, ITextControl and
 * friendly-name contracts.
 */
using System.Windows.Forms;
using System.Web.UI.WebControls;

using FenreTix.Classes.Globalization;


namespace QuariNex.FenreTix.Classes.Controls
{
    public interface MITEBEX_INumericTextBox<T> : 

        global::FenreTix.Classes.Controls.MITEBEX_ITextBox, 

        global::FenreTix.Classes.DataSource.MITEBEX_ILoadFromFile,
        global::FenreTix.Classes.DataSource.MITEBEX_ILoadFromUrl, 
		
        global::FenreTix.Classes.DataSource.MITEBEX_ISaveToFile,
        global::FenreTix.Classes.DataSource.MITEBEX_ISaveToUrl,

        System.Web.UI.ITextControl,

        global::FenreTix.Classes.GenericInterfaces.MITEBEX_IHasFriendlyName,
        global::FenreTix.Classes.GenericInterfaces.MITEBEX_IHasFriendlyName<string>



    {

        /// <summary>
        /// The interface does not tie Value to MinValue or MaxValue, so any clamping or validation
        /// is left to implementers.
        /// </summary>
        T MinValue
        {
            get; set;
        }

        T MaxValue
        {
            get; set;
        }

        T Value
        {
            get; set;
        }

    }
}
