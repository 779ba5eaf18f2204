// Stand-in for the PrestaSharp shop client library: a product's images on the shop (images/products/<id>), sent
// as a multipart form with the picture file, listed as the product's declinations.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using PrestaSharp.Entities;

namespace PrestaSharp.Factories
{
    public class ImageFactory : RestSharpFactory
    {
        public ImageFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey)
        {
        }

        private static string ContentType(string path)
        {
            switch (Path.GetExtension(path).ToLowerInvariant())
            {
                case ".png": return "image/png";
                case ".gif": return "image/gif";
                default: return "image/jpeg";
            }
        }

        private image Upload(string resource, string imagePath)
        {
            var boundary = "----" + Guid.NewGuid().ToString("N");
            var body = new MemoryStream();
            var head = Encoding.UTF8.GetBytes(string.Format("--{0}\r\nContent-Disposition: form-data; name=\"image\"; filename=\"{1}\"\r\nContent-Type: {2}\r\n\r\n", boundary, Path.GetFileName(imagePath), ContentType(imagePath)));
            body.Write(head, 0, head.Length);
            var bytes = File.ReadAllBytes(imagePath);
            body.Write(bytes, 0, bytes.Length);
            var tail = Encoding.UTF8.GetBytes("\r\n--" + boundary + "--\r\n");
            body.Write(tail, 0, tail.Length);
            var content = Send("POST", BuildUrl(resource, null), "multipart/form-data; boundary=" + boundary, body.ToArray());
            if (content.Length == 0)
                return null;
            var e = System.Xml.Linq.XDocument.Parse(Encoding.UTF8.GetString(content)).Root.Element("image");
            return e == null ? null : (image)XmlMapper.Read(e, typeof(image));
        }

        public image AddProductImage(long productId, string imagePath)
        {
            return Upload("images/products/" + ToText(productId), imagePath);
        }

        /// <summary>Replaces the picture of one of the product's images.</summary>
        public image UpdateProductImage(long productId, long imageId, string imagePath)
        {
            return Upload("images/products/" + ToText(productId) + "/" + ToText(imageId) + "?ps_method=PUT", imagePath);
        }

        public void DeleteProductImage(long productId, long imageId)
        {
            Execute("DELETE", "images/products/" + ToText(productId) + "/" + ToText(imageId), null, null);
        }

        public List<declination> GetProductImages(long productId)
        {
            var root = Execute("GET", "images/products/" + ToText(productId), null, null);
            var list = root == null ? null : root.Element("image");
            if (list == null)
                return new List<declination>();
            return list.Elements("declination").Select(d => new declination { id = long.Parse((string)d.Attribute("id")) }).ToList();
        }
    }
}
