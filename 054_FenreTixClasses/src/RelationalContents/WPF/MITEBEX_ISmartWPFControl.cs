namespace FenreTix.Classes.RelationalContents.WPF
{
    public interface MITEBEX_ISmartWPFControl
    {
    }
}
