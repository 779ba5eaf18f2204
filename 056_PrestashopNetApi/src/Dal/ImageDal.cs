/*
 * Moves images between local files or in-memory bitmaps and the shop's images resource for
 * products and categories. Uploads go either through the inherited PerformPostRequest helper or
 * through a RestSharp client built for each call, which sends the file bytes as a multipart field
 * named image. Deletes and listings also use one of those two routes. Every call authenticates
 * with the host and API key kept by the base class, and calls share no other state. Listing
 * methods parse the XML reply into the nested prestashop and declination classes and return only
 * the image ids.
 */
#region Using Directives

using Prestashop.Net.Api.Extension;
using Prestashop.Net.Api.Helper;
using Prestashop.Net.Api.Net;
using RestSharp;
using RestSharp.Authenticators;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Net;

using System.Xml;
using System.Xml.Serialization;

#endregion

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// Data access object for image resources; besides the host and key held by the base class it
    /// keeps no state of its own.
    /// </summary>
    public sealed class ImageDal : AbstractDal
    {
        #region Constructors

        public ImageDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion

        #region Methods

        /// <summary>
        /// Inserts an image for the entity referred by its id and with the specified type.
        /// </summary>
        /// <param name="imageType">Type of the image.</param>
        /// <param name="entityId">Referred entity identifier.</param>
        public void Insert(ImageType imageType, long entityId, Image image)
        {
            // Zero and negative ids are rejected before any request is built, since the id becomes
            // the last segment of the resource path.
            if (entityId <= 0)
                throw new ArgumentException("entityId must be positive in order to insert the image.");

            // The format check runs before the request is built, so a bitmap that DrawingHelper
            // does not accept never reaches the server.
            if (!DrawingHelper.IsFormatSupported(image))
                throw new ArgumentException("Image can be only in {JPG, GIF, PNG} format.");

            // Perform image insertion.
            PerformPostRequest(new ImagePostRequest(string.Format("images/{0}/{1}", EnumExtension.GetStringValue(imageType), entityId), image), host, apiKey);
        }
        /// <summary>
        /// Uploads a file from disk: the whole file is read into memory, attached as a multipart
        /// file and posted, e.g. the product type with entityId 42 posts to images/products/42.
        /// </summary>
        public void Insert(ImageType imageType, long entityId, string pathImage)
        {
            if (entityId <= 0)
                throw new ArgumentException("entityId must be positive in order to insert the image.");

            byte[] fileData = null;
            // FileMode.Open requires the file to exist; otherwise FileNotFoundException reaches
            // the caller.
            using (FileStream fs = new FileStream(pathImage, FileMode.Open))
            using (BinaryReader br = new BinaryReader(fs))
            {
                // Convert.ToInt32 throws OverflowException when the length exceeds int.MaxValue,
                // so only files under 2 GB can be read this way.
                fileData = br.ReadBytes(Convert.ToInt32(fs.Length));
            }
            var request = new RestRequest(string.Format("images/{0}/{1}", EnumExtension.GetStringValue(imageType), entityId), Method.POST);
            // The part is always named image with the file name newImage.jpg, whatever the source
            // file is called.
            request.AddFile("image", fileData, "newImage.jpg");

            var client = new RestClient(host);
            // The API key is sent as the basic-auth user name.
            client.Authenticator = new HttpBasicAuthenticator(apiKey, "");
            var response = client.Execute(request);
            EnsureSuccess(response);

        }
        /// <summary>
        /// Sends DELETE to images/categories/{entityId}, addressing the category's image by
        /// category id alone, with no image id segment.
        /// </summary>
        public void DeleteCategoriesImage(long entityId)
        {
            // Prepare rest client to perform request.
            var client = new RestClient(host);
            client.Authenticator = new HttpBasicAuthenticator(apiKey, "");
            var request = new RestRequest("images/categories/" + entityId.ToString(), Method.DELETE);
            // Perform actual request.
            var response = client.Execute(request);

        }
        /// <summary>
        /// Replaces a category image by deleting the old one and then posting the file to
        /// images/categories/{entityId}. The delete runs before the file is opened, so a missing
        /// file leaves the category without any image.
        /// </summary>
        public void InsertCategoriesImage(ImageType imageType, long entityId, string pathImage)
        {
            // Checked before the delete, so an invalid id sends no request at all.
            if (entityId <= 0)
                throw new ArgumentException("entityId must be positive in order to insert the image.");

            //cancello le immagini vecchie
            DeleteCategoriesImage(entityId);

            byte[] fileData = null;
            // Same file rules as the product upload: the file must exist and be under 2 GB.
            using (FileStream fs = new FileStream(pathImage, FileMode.Open))
            using (BinaryReader br = new BinaryReader(fs))
            {
                fileData = br.ReadBytes(Convert.ToInt32(fs.Length));
            }
            var request = new RestRequest("images/categories/" + entityId.ToString(), Method.POST);
            request.AddFile("image", fileData, "newImage.jpg");

            var client = new RestClient(host);
            client.Authenticator = new HttpBasicAuthenticator(apiKey, "");
            var response = client.Execute(request);
            EnsureSuccess(response);

        }

        /// <summary>
        /// Deletes an image for the entity referred by its id and with the specified type.
        /// </summary>
        /// <param name="imageType">Type of the image.</param>
        /// <param name="entityId">Referred entity identifier.</param>
        /// <param name="imageId">Referred image identifier.</param>
        public void Delete(ImageType imageType, long entityId, long imageId)
        {
            if (entityId <= 0)
                throw new ArgumentException("entityId must be positive in order to delete the image.");

            // Both ids must be positive because both become path segments.
            if (imageId <= 0)
                throw new ArgumentException("imageId must be positive in order to insert the image.");

            // Any failure of the delete request is caught and written to the console, so apart
            // from the argument checks this method never throws.
            try
            {
                // Perform image deletion.
                PerformDeleteRequest(new DeleteRequest(string.Format("images/{0}/{1}/{2}", EnumExtension.GetStringValue(imageType), entityId, imageId)), host, apiKey);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.ToString());
            }
        }
        /// <summary>
        /// Lists a product's image ids by GETting images/products/{entityId} and deserialising the
        /// XML reply. A non-OK status, an empty body or any exception yields an empty list, so an
        /// empty result cannot tell a product without images from a failed call.
        /// </summary>
        public List<int> getProductImageListId(long entityId)
        {
            List<int>  lista = new List<int>();

            try
            {
                var request = new RestRequest("images/products/" + entityId.ToString(), Method.GET);

                var client = new RestClient(host);
                client.Authenticator = new HttpBasicAuthenticator(apiKey, "");
                var response = client.Execute(request);

                if (response.StatusCode != HttpStatusCode.OK)
                {
                    return lista;
                }
                if (response.Content == "")
                {
                    return lista;
                }
                using (StringReader strReader = new StringReader(response.Content))
                using (XmlReader contentReader = XmlReader.Create(strReader))
                {
                    // The serializer expects a prestashop root holding an image element whose
                    // declination children each carry an id attribute; a child with id 7 adds 7 to
                    // the list.
                    prestashop content = (prestashop)imageListSerializer.Deserialize(contentReader);

                    // If the reply has no image element the array stays null, the loop throws, and
                    // the catch below returns the still empty list.
                    foreach (var item in content.image)
                    {
                        lista.Add(item.id);
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.ToString());
            }
            return lista;
        }
        /// <summary>
        /// Same flow as the product listing, against images/categories/{entityId}, with the same
        /// empty-list results on failure.
        /// </summary>
        public List<int> getCategoryImageListId(long entityId)
        {
            List<int> lista = new List<int>();

            try
            {
                var request = new RestRequest("images/categories/" + entityId.ToString(), Method.GET);

                var client = new RestClient(host);
                client.Authenticator = new HttpBasicAuthenticator(apiKey, "");
                var response = client.Execute(request);

                if (response.StatusCode != HttpStatusCode.OK)
                {
                    return lista;
                }
                if (response.Content == "")
                {
                    return lista;
                }
                using (StringReader strReader = new StringReader(response.Content))
                using (XmlReader contentReader = XmlReader.Create(strReader))
                {
                    prestashop content = (prestashop)imageListSerializer.Deserialize(contentReader);

                    foreach (var item in content.image)
                    {
                        lista.Add(item.id);
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.ToString());
            }
            return lista;
        }
        /// <summary>
        /// Deletes the images of the category referred by its id.
        /// </summary>
        /// <param name="optionId">Category identifier.</param>
        public void DeleteCategoyImage(int optionId)
        {
            // Perform image deletion.
            PerformDeleteRequest(new DeleteRequest(string.Format("images/categories/{0}", optionId)), host, apiKey);
        }

        private static readonly XmlSerializer imageListSerializer = new XmlSerializer(typeof(prestashop), new System.Type[] { typeof(declination) });

        private static void EnsureSuccess(IRestResponse response)
        {
            if (response.ResponseStatus != ResponseStatus.Completed)
                throw new WebException("Image upload failed.", response.ErrorException);
            if ((int)response.StatusCode < 200 || (int)response.StatusCode > 299)
                throw new WebException("Image upload failed with status " + response.StatusCode + ".");
        }

        #endregion

        #region Nested Classes
        /// <summary>
        /// XML mapping for the image listing reply: the prestashop root holds the image array of
        /// declination items.
        /// </summary>
        [XmlRoot("prestashop")]
        public class prestashop
        {
            [XmlArrayItem("declination", typeof(declination))]
            [XmlArray("image")]
            public declination[] image; 
        }
        public class declination
        {
            /// <summary>
            /// Image id, read from the id attribute of each declination element.
            /// </summary>
            [XmlAttribute("id")]
            public int id { get; set; }

        }
        #endregion
    }
}
