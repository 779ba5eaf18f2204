namespace FenreTix.Classes.Controls
{
    public interface MITEBEX_ITextBox : System.Web.UI.ITextControl
    {
    }
}
