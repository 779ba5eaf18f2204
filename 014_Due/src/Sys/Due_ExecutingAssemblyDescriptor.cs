/*
 * Describes an assembly through reflection. Each property reads the attributes or name of
 * ApplicationAssembly on every get. That assembly is the one given to the constructor or, when
 * there is none, the one Due_ReflectionUtils.GetApplicationAssembly returns. The XmlElement
 * properties have empty setters because XmlSerializer only writes public read/write properties.
 * This lets the values be written to XML, while reading them back changes nothing. Description
 * serializes the whole instance through the inherited ToXml.
 */
using System;
using System.IO;
using System.Reflection;
using System.Xml.Serialization;
using Due.Utils;

namespace Due.Sys
{
    /// <summary>
    /// Classe che descrive l'assembly corrente (entry point) dell'applicativo
    /// </summary>
    /// <remarks>
    /// Estrae le informazioni relative al titolo, versione, prodotto, azienda e descrizione
    /// dell'assembly, ed elenca tutti gli assembly attualmente nell'AppDomain
    /// </remarks>
    public class Due_ExecutingAssemblyDescriptor : Due_XmlSerializable
        , Due_IAssemblyDescriptor
        , Due_IHasDescription
    {
        /* CTORs */

        public Due_ExecutingAssemblyDescriptor()
        {

        }

        /// <summary>
        /// Passing null behaves like the parameterless constructor, because ApplicationAssembly
        /// then falls back to the helper.
        /// </summary>
        public Due_ExecutingAssemblyDescriptor(Assembly a)
        {
            _applicationAssembly = a;
        }

        /* PROPERTIES */


        /// <summary>
        /// Restiuisce il titolo dell'assembly
        /// </summary>
        [XmlElement]
        public virtual string AssemblyTitle
        {
            get
            {

                var attributes = ApplicationAssembly.GetCustomAttributes
                    (typeof(AssemblyTitleAttribute), false);
                if (attributes.Length > 0)
                {
                    var titleAttribute = (AssemblyTitleAttribute)attributes[0];
                    if (titleAttribute.Title != "")
                    {
                        return titleAttribute.Title;
                    }
                }
                return System.IO.Path.GetFileNameWithoutExtension(ApplicationAssembly.GetName().CodeBase);
            }
            set { }
        }

        /// <summary>
        /// Restituisce la versione dell'assembly corrente
        /// </summary>
        [XmlElement]
        public virtual string AssemblyVersion
        {
            get
            {
                return ApplicationAssembly.GetName().Version.ToString();
            }
            set { }
        }

        /// <summary>
        /// Restituisce l'architettura del processore dell'assembly corrente
        /// </summary>
        [XmlElement]
        public virtual ProcessorArchitecture AssemblyProcessorArchitecture
        {
            get
            {
                return ApplicationAssembly.GetName().ProcessorArchitecture;
            }
            set { }
        }

        /// <summary>
        /// Restiuisce la descrizione dell'applicativo
        /// </summary>
        [XmlElement]
        public virtual string AssemblyDescription
        {
            get
            {
                string r = string.Empty;
                var evtAttributes = ApplicationAssembly.GetCustomAttributes
                    (typeof(AssemblyDescriptionAttribute), false);
                if (evtAttributes.Length > 0)
                {
                    r += ((AssemblyDescriptionAttribute)evtAttributes[0]).Description;
                }
                // The blank-line separator is added only when a description was found, so an
                // assembly without one starts directly with the module list.
                if (r.HasContent())
                {
                    r += Due_StringUtils.ReturnNewLine + Due_StringUtils.ReturnNewLine;
                }
                r += "MODULI CARICATI:" + Due_StringUtils.ReturnNewLine;
				// This takes a snapshot of the assemblies loaded at the moment of the get, so the
				// text grows and changes as more assemblies are loaded.
				var all = AppDomain.CurrentDomain.GetAssemblies();
                foreach (Assembly b in all)
                {
                    r += "- " + b.FullName + Due_StringUtils.ReturnNewLine;
                }
                r += Due_StringUtils.ReturnNewLine + "APP DOMAIN:" + Due_StringUtils.ReturnNewLine;
                try
                {
                    // Every public AppDomain property is read by reflection on the current domain.
                    // A property whose getter throws is listed as CANNOT INSPECT instead of ending
                    // the list, and only a failure outside the loop appends the exception text.
                    var pp = typeof(AppDomain).GetProperties();
                    foreach (var prp in pp)
                    {
                        try
                        {
                            r += "- " + prp.Name + " = " + prp.GetValue(AppDomain.CurrentDomain, null) + Due_StringUtils.ReturnNewLine;
                        }
                        catch
                        {
                            r += "- " + prp.Name + " = CANNOT INSPECT" + Due_StringUtils.ReturnNewLine;
                        }
                    }
                }
                catch (Exception exc)
                {
                    r += exc.ToString();
                }

                return r;
            }
            set
            {
            }
        }

        public Assembly ApplicationAssembly
        {
            get
            {
                if (this._applicationAssembly==null)
                {
                    // The helper's result is not cached, so each property get calls it again.
                    return Due_ReflectionUtils.GetApplicationAssembly();
                }
                return this._applicationAssembly;
            }
        }

        /// <summary>
        /// Restituisce il prodotto rappresentato dall'assembly corrente
        /// </summary>
        [XmlElement]
        public virtual string AssemblyProduct
        {
            get
            {
                object[] attributes =
                    ApplicationAssembly.GetCustomAttributes(
                    typeof(AssemblyProductAttribute), false);
                if (attributes.Length == 0)
                {
                    return "";
                }
                return ((AssemblyProductAttribute)attributes[0]).Product;
            }
            set { }
        }

        /// <summary>
        /// Restituisce il copyright dell'assembly corrente
        /// </summary>
        [XmlElement]
        public virtual string AssemblyCopyright
        {
            get
            {
                object[] attributes =
                    ApplicationAssembly.GetCustomAttributes(
                    typeof(AssemblyCopyrightAttribute), false);
                if (attributes.Length == 0)
                {
                    return "";
                }
                return ((AssemblyCopyrightAttribute)attributes[0]).Copyright;
            }
            set { }
        }

        /// <summary>
        /// Restituisce l'azienda produttrice dell'assembly corrente
        /// </summary>
        [XmlElement]
        public virtual string AssemblyCompany
        {
            get
            {
                object[] attributes =
                    ApplicationAssembly.GetCustomAttributes(
                    typeof(AssemblyCompanyAttribute), false);
                if (attributes.Length == 0)
                {
                    return "";
                }
                return ((AssemblyCompanyAttribute)attributes[0]).Company;
            }
            set { }
        }

        /// <summary>
        /// Restituisce la descrizione XML del descrittore
        /// </summary>
        public string Description
        {
            // Serializing calls every XmlElement getter, so this XML also contains the module list
            // and AppDomain dump from AssemblyDescription.
            get { return this.ToXml().ToString(); }
        }

        /// <summary>
        /// Set only by the constructor that takes an Assembly; there is no setter.
        /// </summary>
        private Assembly _applicationAssembly = null;
    }
}
