using System;
using System.Reflection;
using System.Globalization;
using System.Web;
using System.Resources;
using System.Drawing;

namespace FenreTix.Classes.Globalization
{
    #region INTERFACE MITEBEX_ILocaleManager

    /// <summary>
    /// Interfaccia di tutti i classi che gestiscono la localizzazione.
    /// </summary>
    public interface MITEBEX_ILocaleManager 
    {

        /// <summary>
        /// Returns the native name of the current culture.
        /// </summary>
        string CurrentCultureNativeName { get; }

        /// <summary>
        /// Returns the assembly including localized data.
        /// </summary>
        System.Reflection.Assembly SourceAssembly { get; }
        
        /// <summary>
        /// Returns the name of the current culture.
        /// </summary>
        string CurrentCultureName { get; }

        /// <summary>
        /// Load and returns a localized icon, choosing the resource associated with the
        /// current culture in the resource reference. If the culture is not available in
        /// the resource reference, other referenced resources are searched for by popular criteria.
        /// </summary>
        /// <param name="id">The resource reference</param>
        /// <returns>The localized icon or a null reference</returns>
        Icon GetLocalizedIcon(string id);
        
        /// <summary>
        /// Load and returns a localized icon, choosing the resource associated with the
        /// current culture in the resource reference. If the culture is not available in
        /// the resource reference, other referenced resources are searched for by popular criteria.
        /// </summary>
        /// <param name="id">The resource reference</param>
        /// <param name="def">A default icon if the resource is not available</param>
        /// <returns>The localized icon or the default provided one</returns>
        Icon GetLocalizedIcon(string id, Icon def);
        
        /// <summary>
        /// Load and returns a localized image, choosing the resource associated with the
        /// current culture in the resource reference. If the culture is not available in
        /// the resource reference, other referenced resources are searched for by popular criteria.
        /// </summary>
        /// <param name="id">The resource reference</param>
        /// <returns>The localized image or a null reference</returns>
        Image GetLocalizedImage(string id);

        /// <summary>
        /// Load and returns a localized image, choosing the resource associated with the
        /// current culture in the resource reference. If the culture is not available in
        /// the resource reference, other referenced resources are searched for by popular criteria.
        /// </summary>
        /// <param name="id">The resource reference</param>
        /// <param name="def">A default image if the resource is not available</param>
        /// <returns>The localized image or the default provided one</returns>
        Image GetLocalizedImage(string id, Image def);

        /// <summary>
        /// Load and returns a localized object, choosing the resource associated with the
        /// current culture in the resource reference. If the culture is not available in
        /// the resource reference, other referenced resources are searched for by popular criteria.
        /// </summary>
        /// <param name="id">The resource reference</param>
        /// <returns>The localized object or a null reference</returns>
        Object GetLocalizedObject(string id);

        /// <summary>
        /// Load and returns a localized object, choosing the resource associated with the
        /// current culture in the resource reference. If the culture is not available in
        /// the resource reference, other referenced resources are searched for by popular criteria.
        /// </summary>
        /// <param name="id">The resource reference</param>
        /// <param name="def">A default object if the resource is not available</param>
        /// <returns>The localized object or the default provided one</returns>
        Object GetLocalizedObject(string id, Object def);

        /// <summary>
        /// Load and returns a localized string, choosing the resource associated with the
        /// current culture in the resource reference.
        /// </summary>
        /// <param name="id">The resource reference</param>
        /// <param name="def">A default string if the resource is not available</param>
        /// <returns>The localized string or the default provided one</returns>
        string GetLocalizedString(string id, string def);

        /// <summary>
        /// Load and returns a localized string, choosing the resource associated with the
        /// current culture in the resource reference.
        /// </summary>
        /// <param name="id">The resource reference</param>
        /// <returns>The localized string or null</returns>
        string GetLocalizedString(string id);

        /// <summary>
        /// Sets the current culture info.
        /// </summary>
        /// <param name="c">The culture info to use for getting resources</param>
        /// <returns>A value indicating if the operation has succeeded</returns>
        bool SetCurrentCulture(CultureInfo c);

        /// <summary>
        /// Sets the current culture name info.
        /// </summary>
        /// <param name="cultureName">The name of the culture to use for getting resources</param>
        /// <returns>A value indicating if the operation has succeeded</returns>
        bool SetCurrentCulture(string cultureName);
        
    }
    #endregion

}
