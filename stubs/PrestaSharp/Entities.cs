// Stand-in for the PrestaSharp shop client library: the shop's resources as its factories carry them, with the
// fields their callers in 018, 043 and 056 use, in the order the shop's web service lists them.
using System.Collections.Generic;
using PrestaSharp.Entities.AuxEntities;

namespace PrestaSharp.Entities
{
    public class product
    {
        public long? id;
        public long? id_manufacturer;
        public long? id_supplier;
        public long? id_category_default;
        public long? id_default_image;
        public long? id_default_combination;
        public long? id_tax_rules_group;
        public string reference;
        public decimal width;
        public decimal height;
        public decimal depth;
        public decimal weight;
        public string ean13;
        public string upc;
        public int on_sale;
        public long minimal_quantity;
        public decimal? price;
        public decimal wholesale_price;
        public string unity;
        public int active;
        public int available_for_order;
        public string condition;
        public int show_price;
        public string date_add;
        public string date_upd;
        public List<AuxEntities.language> meta_description = new List<AuxEntities.language>();
        public List<AuxEntities.language> meta_keywords = new List<AuxEntities.language>();
        public List<AuxEntities.language> meta_title = new List<AuxEntities.language>();
        public List<AuxEntities.language> link_rewrite = new List<AuxEntities.language>();
        public List<AuxEntities.language> name = new List<AuxEntities.language>();
        public List<AuxEntities.language> description = new List<AuxEntities.language>();
        public List<AuxEntities.language> description_short = new List<AuxEntities.language>();
        public AssociationsProduct associations = new AssociationsProduct();
    }

    public class category
    {
        public long? id;
        public long? id_parent;
        public int active;
        public int is_root_category;
        public int position;
        public string date_add;
        public string date_upd;
        public List<AuxEntities.language> name = new List<AuxEntities.language>();
        public List<AuxEntities.language> link_rewrite = new List<AuxEntities.language>();
        public List<AuxEntities.language> description = new List<AuxEntities.language>();
        public List<AuxEntities.language> meta_title = new List<AuxEntities.language>();
        public List<AuxEntities.language> meta_description = new List<AuxEntities.language>();
        public List<AuxEntities.language> meta_keywords = new List<AuxEntities.language>();
    }

    public class customer
    {
        public long? id;
        public long? id_default_group;
        public string passwd;
        public string lastname;
        public string firstname;
        public string email;
        public long? id_gender;
        public string birthday;
        public int newsletter;
        public string website;
        public string company;
        public string siret;
        public int active;
        public string note;
        public int is_guest;
        public string date_add;
        public string date_upd;
        public AssociationsCustomer associations = new AssociationsCustomer();
    }

    public class address
    {
        public long? id;
        public long? id_customer;
        public long? id_manufacturer;
        public long? id_supplier;
        public long? id_warehouse;
        public long? id_country;
        public long id_state;
        public string alias;
        public string company;
        public string lastname;
        public string firstname;
        public string vat_number;
        public string address1;
        public string address2;
        public string postcode;
        public string city;
        public string other;
        public string phone;
        public string phone_mobile;
        public string dni;
        public int deleted;
        public string date_add;
        public string date_upd;

        /// <summary>The web user name DUE keeps for the destination; not sent to the shop.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public string webUserName;
    }

    public class combination
    {
        public long? id;
        public long? id_product;
        public string reference;
        public string ean13;
        public string upc;
        public decimal wholesale_price;
        public decimal price;
        public decimal weight;
        public int default_on;
        public long minimal_quantity;
        public AssociationsCombination associations = new AssociationsCombination();
    }

    public class stock_available
    {
        public long? id;
        public long? id_product;
        public long? id_product_attribute;
        public long? id_shop;
        public long? id_shop_group;
        public int quantity;
        public int depends_on_stock;
        public int out_of_stock;
    }

    public class manufacturer
    {
        public long? id;
        public int active;
        public string name;
        public string date_add;
        public string date_upd;
        public List<AuxEntities.language> description = new List<AuxEntities.language>();
        public List<AuxEntities.language> short_description = new List<AuxEntities.language>();
        public List<AuxEntities.language> meta_title = new List<AuxEntities.language>();
        public List<AuxEntities.language> meta_description = new List<AuxEntities.language>();
        public List<AuxEntities.language> meta_keywords = new List<AuxEntities.language>();
    }

    public class product_option
    {
        public long? id;
        public int is_color_group;
        public string group_type;
        public int position;
        public List<AuxEntities.language> name = new List<AuxEntities.language>();
        public List<AuxEntities.language> public_name = new List<AuxEntities.language>();
        public AssociationsProductOption associations = new AssociationsProductOption();
    }

    public class product_option_value
    {
        public long? id;
        public long? id_attribute_group;
        public string color;
        public int position;
        public List<AuxEntities.language> name = new List<AuxEntities.language>();
    }

    public class product_feature
    {
        public long? id;
        public int position;
        public List<AuxEntities.language> name = new List<AuxEntities.language>();
    }

    public class product_feature_value
    {
        public long? id;
        public long? id_feature;
        public int custom;
        public List<AuxEntities.language> value = new List<AuxEntities.language>();
    }

    public class group
    {
        public long? id;
        public decimal reduction;
        public int price_display_method;
        public int show_prices;
        public string date_add;
        public string date_upd;
        public List<AuxEntities.language> name = new List<AuxEntities.language>();
    }

    public class specific_price
    {
        public long? id;
        public long id_shop_group;
        public long id_shop;
        public long id_cart;
        public long id_product;
        public long id_product_attribute;
        public long id_currency;
        public long id_country;
        public long id_group;
        public long id_customer;
        public long id_specific_price_rule;
        public decimal price;
        public long from_quantity;
        public decimal reduction;
        public int reduction_tax = 1;
        public string reduction_type;
        public string from;
        public string to;
    }

    public class language
    {
        public long? id;
        public string name;
        public string iso_code;
        public string language_code;
        public int active;
    }

    public class country
    {
        public long? id;
        public long? id_zone;
        public string iso_code;
        public int contains_states;
        public int active;
        public List<AuxEntities.language> name = new List<AuxEntities.language>();
    }

    public class state
    {
        public long? id;
        public long? id_zone;
        public long id_country;
        public string iso_code;
        public string name;
        public int active;
    }

    public class carrier
    {
        public long? id;
        public int deleted;
        public int is_module;
        public long? id_tax_rules_group;
        public long? id_reference;
        public string name;
        public int active;
    }

    public class order
    {
        public long? id;
        public long? id_address_delivery;
        public long? id_address_invoice;
        public long? id_cart;
        public long? id_currency;
        public long? id_lang;
        public long? id_customer;
        public long? id_carrier;
        public long? current_state;
        public string module;
        public long invoice_number;
        public string invoice_date;
        public long delivery_number;
        public string delivery_date;
        public int valid;
        public string date_add;
        public string date_upd;
        public string payment;
        public int recyclable;
        public int gift;
        public string gift_message;
        public double total_discounts;
        public double total_discounts_tax_incl;
        public double total_discounts_tax_excl;
        public double total_paid;
        public double total_paid_tax_incl;
        public double total_paid_tax_excl;
        public double total_paid_real;
        public double total_products;
        public double total_products_wt;
        public double total_shipping;
        public double total_shipping_tax_incl;
        public double total_shipping_tax_excl;
        public double carrier_tax_rate;
        public double conversion_rate;
        public string reference;
        public AssociationsOrder associations = new AssociationsOrder();
    }

    public class order_detail
    {
        public long? id;
        public long? id_order;
        public long? product_id;
        public long? product_attribute_id;
        public int product_quantity;
        public string product_name;
        public string product_reference;
        public string product_ean13;
        public string product_upc;
        public double product_price;
        public double reduction_percent;
        public double reduction_amount;
        public double unit_price_tax_incl;
        public double unit_price_tax_excl;
        public double total_price_tax_incl;
        public double total_price_tax_excl;
    }

    public class order_history
    {
        public long? id;
        public long? id_employee;
        public long? id_order_state;
        public long? id_order;
        public string date_add;
    }

    public class order_state
    {
        public long? id;
        public int deleted;
        public int paid;
        public int shipped;
        public int delivery;
        public List<AuxEntities.language> name = new List<AuxEntities.language>();
    }

    public class tax
    {
        public long? id;
        public decimal rate;
        public int active;
        public int deleted;
        public List<AuxEntities.language> name = new List<AuxEntities.language>();
    }

    public class tax_rule
    {
        public long? id;
        public long id_tax_rules_group;
        public long id_state;
        public long id_country;
        public long id_tax;
    }

    public class tax_rule_group
    {
        public long? id;
        public string name;
        public int active;
        public int deleted;
    }

    /// <summary>An image the shop keeps for a product.</summary>
    public class image
    {
        public long? id;
        public long? id_product;
    }
}

namespace PrestaSharp.Entities
{
    /// <summary>One image of a product, as the shop lists a product's images.</summary>
    public class declination
    {
        public long id;
    }
}
