namespace FenreTix.Classes.Text
{
    public partial class MITEBEX_SmartDescription<T>
    {
        public string Name
        {
            get { return _value == null ? string.Empty : _value.Name; }
        }
    }
}
