namespace FenreTix.Classes.Text
{
    public interface MITEBEX_ITextParagraph : MITEBEX_ITextParagraph<string, string>
    {
    }
}
