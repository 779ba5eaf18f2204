/*
 * MD5 hashing service that renders the digests of strings, files or byte arrays as lowercase
 * hexadecimal text, all through one shared MD5CryptoServiceProvider instance.
 */
using System.Text;
using System.Security.Cryptography;
using FenreTix.Classes.Services;

namespace FenreTix.Classes.Security
{
    public sealed class MITEBEX_HashServiceMD5 : MITEBEX_HashService
    {
		private MD5CryptoServiceProvider x = new MD5CryptoServiceProvider();

	    public MITEBEX_HashServiceMD5(MITEBEX_IService parent) : base(parent)
        {}

        public override string Name
        {
            get { return "MD5 hash provider"; }
        }

        /// <summary>
        /// The string is hashed as its UTF-8 bytes, and each of the 16 digest bytes becomes two hex
        /// digits, giving 32 characters; a byte of 10 becomes "0a".
        /// </summary>
        public override string GetHashedString(string sourceString)
		{			
			byte[] data = Encoding.UTF8.GetBytes(sourceString);
 		    data = x.ComputeHash(data);
            StringBuilder sout = new StringBuilder();
            foreach (byte b in data)
            {
                sout.Append(b.ToString("x2").ToLower());
            }
            return sout.ToString();
		}

		/// <summary>
		/// Returns null when no file exists at path f. Otherwise the file is hashed as a read-only
		/// stream and formatted as in GetHashedString.
		/// </summary>
		public string GetFileHash(string f)
		{
		    string hash;
			byte[] data;
			if (System.IO.File.Exists(f))
			{
			    using (System.IO.FileStream fs = new System.IO.FileStream(f, System.IO.FileMode.Open, System.IO.FileAccess.Read))
			    {
			        data = x.ComputeHash(fs);
			        fs.Close();
			        StringBuilder sout = new StringBuilder();
			        foreach (byte b in data)
			        {
			            sout.Append(b.ToString("x2"));
			        }
			        hash = sout.ToString();
			    }
			    return hash;
			}
			return null;
		}
		
		public string GetBytesHash(byte[] bytes)
		{
			byte[] data = x.ComputeHash(bytes);
			StringBuilder sout = new StringBuilder();
			foreach (byte b in data)
			{
				sout.Append(b.ToString("x2"));
			}
			return sout.ToString();
		}
    }	
}
