using System;
using System.IO;
using System.Xml;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Web
{
    /// <summary>
    /// Service telling where the application runs: its folder on disk and its url.
    /// </summary>
    public class MITEBEX_ApplicationLocationDescriptor : MITEBEX_Service, MITEBEX_IApplicationLocationDescriptor
    {
        private const string _applicationFolderPathTagName = "applicationFolderPath";
        private const string _applicationUrlTagName = "applicationUrl";

        private string _applicationFolderPath = AppDomain.CurrentDomain.BaseDirectory;
        private Uri _applicationUrl;

        public MITEBEX_ApplicationLocationDescriptor(MITEBEX_IService parent) : base(parent) { }

        public override string Name
        {
            get { return "Application location descriptor"; }
        }

        public string ApplicationFolderPath
        {
            get { return _applicationFolderPath; }
            set { _applicationFolderPath = value; }
        }

        public DirectoryInfo ApplicationFolder
        {
            get { return new DirectoryInfo(ApplicationFolderPath); }
        }

        public Uri ApplicationUrl
        {
            get { return _applicationUrl; }
            set { _applicationUrl = value; }
        }

        public string ApplicationUrlString
        {
            get { return _applicationUrl == null ? string.Empty : _applicationUrl.ToString(); }
        }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, ApplicationFolderPath, _applicationFolderPathTagName);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, ApplicationUrlString, _applicationUrlTagName);
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);
            ApplicationFolderPath = SerializationProcessor.FromParentXmlNode_String(nodo, _applicationFolderPathTagName, AppDomain.CurrentDomain.BaseDirectory);
            string url = SerializationProcessor.FromParentXmlNode_String(nodo, _applicationUrlTagName, string.Empty);
            ApplicationUrl = MITEBEX_Utils.HasReadableContent(url) ? new Uri(url, UriKind.RelativeOrAbsolute) : null;
        }
    }
}
