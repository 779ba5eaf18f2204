using System.ComponentModel;

using FenreTix.Classes.MetaData;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.MetaData
{
    #region INTERFACE MITEBEX_IHasExtendedProperties

    /// <summary>
    /// Interface of a class with a property bag supporting extended properties
    /// </summary>
    public interface MITEBEX_IHasExtendedProperties
    {
        /// <summary>
        /// Gets type-casted extended property bag
        /// </summary>
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        [Description("Extended properties of the item")]
        [Browsable(true)]
        [Category("Features")]
        MITEBEX_IXmlSerializablePropertyBag ExtendedProperties { get; } 
    }
    #endregion
}
