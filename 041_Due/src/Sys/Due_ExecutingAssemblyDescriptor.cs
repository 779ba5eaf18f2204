using System;
using System.Reflection;
using Due.Utils;
using System.IO;
using System.Xml.Serialization;

namespace Due.Sys
  {
    public class Due_ExecutingAssemblyDescriptor : Due_XmlSerializable, Due_IAssemblyDescriptor, Due_IHasDescription, Due_IXmlSerializable
      {
        public Due_ExecutingAssemblyDescriptor()
          {
          }

        public Due_ExecutingAssemblyDescriptor(Assembly a)
          {
            this._applicationAssembly = a;
          }

        [XmlElement]
        public virtual String AssemblyTitle
          {
            get
              {
                // Get all Title attributes on this assembly
                object[] attributes = this.ApplicationAssembly.GetCustomAttributes(typeof(AssemblyTitleAttribute), false);
                // If there is at least one Title attribute
                if (attributes.Length > 0)
                  {
                    // Select the first one
                    AssemblyTitleAttribute titleAttribute = (AssemblyTitleAttribute)attributes[0];
                    // If it is not an empty string, return it
                    if (titleAttribute.Title != "")
                      return titleAttribute.Title;
                  }

                // If there was no Title attribute, or if the Title attribute was the empty string, return the file name
                return Path.GetFileNameWithoutExtension(this.ApplicationAssembly.GetName().CodeBase);
              }

            set { }
          }

        [XmlElement]
        public virtual String AssemblyVersion
          {
            get
              {
                return this.ApplicationAssembly.GetName().Version.ToString();
              }

            set { }
          }

        [XmlElement]
        public virtual String AssemblyDescription
          {
            get
              {
                String r = String.Empty;
                object[] attributes = this.ApplicationAssembly.GetCustomAttributes(typeof(AssemblyDescriptionAttribute), false);
                if (attributes.Length > 0)
                  r += ((AssemblyDescriptionAttribute)attributes[0]).Description;

                return r;
              }

            set { }
          }

        public Assembly ApplicationAssembly
          {
            get
              {
                if (this._applicationAssembly == null)
                    return Due_ReflectionUtils.GetApplicationAssembly();

                return this._applicationAssembly;
              }
          }

        [XmlElement]
        public virtual String AssemblyProduct
          {
            get
              {
                // Get all Product attributes on this assembly
                object[] attributes = this.ApplicationAssembly.GetCustomAttributes(typeof(AssemblyProductAttribute), false);

                // If there aren't any Product attributes, return an empty string
                if (attributes.Length == 0)
                    return "";

                // If there is a Product attribute, return its value
                return ((AssemblyProductAttribute)attributes[0]).Product;
              }

            set { }
          }
        [XmlElement]
        public virtual String AssemblyCopyright
          {
            get
              {
                // Get all Copyright attributes on this assembly
                object[] attributes = this.ApplicationAssembly.GetCustomAttributes(typeof(AssemblyCopyrightAttribute), false);

                // If there aren't any Copyright attributes, return an empty string
                if (attributes.Length == 0)
                    return "";

                // If there is a Copyright attribute, return its value
                return ((AssemblyCopyrightAttribute)attributes[0]).Copyright;
              }
            set { }
          }

        [XmlElement]
        public virtual String AssemblyCompany
          {
            get
              {
                // Get all Company attributes on this assembly
                object[] attributes = this.ApplicationAssembly.GetCustomAttributes(typeof(AssemblyCompanyAttribute), false);

                // If there aren't any Company attributes, return an empty string
                if (attributes.Length == 0)
                    return "";

                // If there is a Company attribute, return its value
                return ((AssemblyCompanyAttribute)attributes[0]).Company;
              }

            set { }
          }

        private Assembly _applicationAssembly;

        public String Description
          {
            get { return this.ToXml().ToString(); }
          }
      }
  }
