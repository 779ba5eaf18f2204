/*
 * Lists the image kinds; each member carries a lowercase string through EnumStringValue, a plural
 * resource word except Small.
 */
using System.Drawing;

using Prestashop.Net.Api.Extension;
using log4net;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// Image Types.
    /// </summary>
    public enum ImageType
    {
        [EnumStringValue("products")]
        Product,
        [EnumStringValue("categories")]
        Category,
        [EnumStringValue("manufacturers")]
        Manufacturer,
        [EnumStringValue("suppliers")]
        Supplier,
        [EnumStringValue("small")]
        Small
    }
}
