// Stand-in for the Facebook C# SDK (v5) FacebookMediaObject: a file sent with a Graph API call.
namespace Facebook
{
    public class FacebookMediaObject
    {
        private byte[] value;

        public string FileName { get; set; }

        public string ContentType { get; set; }

        public FacebookMediaObject SetValue(byte[] value)
        {
            this.value = value;
            return this;
        }

        public byte[] GetValue()
        {
            return value;
        }
    }
}
