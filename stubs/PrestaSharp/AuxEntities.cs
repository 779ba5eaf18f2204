// Stand-in for the PrestaSharp shop client library: the small items that the shop's resources carry (localized
// texts and the associations between resources), written from their callers in 018 and 043.
using System.Collections.Generic;
using PrestaSharp.Entities.AuxEntities.Associations;

namespace PrestaSharp.Entities.AuxEntities
{
    /// <summary>A text in one of the shop's languages.</summary>
    public class language
    {
        public long id;
        public string Value;

        public language()
        {
        }

        public language(long id, string Value)
        {
            this.id = id;
            this.Value = Value;
        }
    }

    public class category
    {
        public long id;

        public category()
        {
        }

        public category(long id)
        {
            this.id = id;
        }
    }

    public class product_feature
    {
        public long id;
        public long id_feature_value;
    }

    public class product
    {
        public long id;
    }

    public class group
    {
        public long id;
    }

    public class order_row
    {
        public long id;
        public long product_id;
        public long product_attribute_id;
        public long product_quantity;
        public string product_name;
        public string product_reference;
        public string product_ean13;
        public string product_upc;
        public decimal product_price;
        public decimal unit_price_tax_incl;
        public decimal unit_price_tax_excl;
    }

    public class AssociationsProduct
    {
        public List<category> categories = new List<category>();
        public List<image> images = new List<image>();
        public List<combination> combinations = new List<combination>();
        public List<product_option_value> product_option_values = new List<product_option_value>();
        public List<product_feature> product_features = new List<product_feature>();
        public List<product> accessories = new List<product>();
    }

    public class AssociationsCombination
    {
        public List<product_option_value> product_option_values = new List<product_option_value>();
        public List<image> images = new List<image>();
    }

    public class AssociationsCustomer
    {
        public List<group> groups = new List<group>();
    }

    public class AssociationsProductOption
    {
        public List<product_option_value> product_option_values = new List<product_option_value>();
    }

    public class AssociationsOrder
    {
        public List<order_row> order_rows = new List<order_row>();
    }
}

namespace PrestaSharp.Entities.AuxEntities.Associations
{
    public class image
    {
        public long id;
    }

    public class combination
    {
        public long id;
    }

    public class product_option_value
    {
        public long id;
    }
}
