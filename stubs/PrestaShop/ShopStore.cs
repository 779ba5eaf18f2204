// Stand-in for a PrestaShop web shop's web service: the resources it keeps (see Program.cs).
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace PrestaShopStandIn
{
    public class ShopStore
    {
        private static readonly Dictionary<string, string> elementNames = new Dictionary<string, string>
        {
            { "addresses", "address" }, { "carriers", "carrier" }, { "categories", "category" },
            { "combinations", "combination" }, { "countries", "country" }, { "currencies", "currency" },
            { "customers", "customer" }, { "groups", "group" }, { "languages", "language" },
            { "manufacturers", "manufacturer" }, { "order_details", "order_detail" }, { "order_histories", "order_history" },
            { "order_states", "order_state" }, { "orders", "order" }, { "product_feature_values", "product_feature_value" },
            { "product_features", "product_feature" }, { "product_option_values", "product_option_value" },
            { "product_options", "product_option" }, { "products", "product" }, { "specific_prices", "specific_price" },
            { "states", "state" }, { "stock_availables", "stock_available" }, { "suppliers", "supplier" }, { "tags", "tag" },
            { "tax_rule_groups", "tax_rule_group" }, { "tax_rules", "tax_rule" }, { "taxes", "tax" }, { "zones", "zone" }
        };

        private static readonly XNamespace xlink = "http://www.w3.org/1999/xlink";

        /// <summary>The fields the shop keeps in every installed language.</summary>
        private static readonly Dictionary<string, string[]> languageFields = new Dictionary<string, string[]>
        {
            { "categories", new[] { "name", "link_rewrite", "description", "meta_title", "meta_description", "meta_keywords" } },
            { "manufacturers", new[] { "description", "short_description", "meta_title", "meta_description", "meta_keywords" } },
            { "suppliers", new[] { "description", "meta_title", "meta_description", "meta_keywords" } },
            { "products", new[] { "meta_description", "meta_keywords", "meta_title", "link_rewrite", "name", "description", "description_short", "available_now", "available_later" } },
            { "product_features", new[] { "name" } }, { "product_feature_values", new[] { "value" } },
            { "product_options", new[] { "name", "public_name" } }, { "product_option_values", new[] { "name" } }, { "carriers", new[] { "delay" } }
        };

        /// <summary>The fields the shop keeps of a resource, in the order it lists them (it keeps no other field).</summary>
        private static readonly Dictionary<string, string[]> fieldOrder = new Dictionary<string, string[]>
        {
            { "products", ("id id_manufacturer id_supplier id_category_default new cache_default_attribute id_default_image id_default_combination " +
                "id_tax_rules_group position_in_category manufacturer_name quantity type id_shop_default reference supplier_reference location width " +
                "height depth weight quantity_discount ean13 isbn upc mpn cache_is_pack cache_has_attachments is_virtual state additional_delivery_times " +
                "delivery_in_stock delivery_out_stock on_sale online_only ecotax minimal_quantity low_stock_threshold low_stock_alert price " +
                "wholesale_price unity unit_price_ratio additional_shipping_cost customizable text_fields uploadable_files active redirect_type " +
                "id_type_redirected available_for_order available_date show_condition condition show_price indexed visibility " +
                "advanced_stock_management date_add date_upd pack_stock_type meta_description meta_keywords meta_title link_rewrite name description " +
                "description_short available_now available_later associations").Split(' ') },
            { "categories", ("id id_parent level_depth nb_products_recursive active id_shop_default is_root_category position date_add date_upd " +
                "name link_rewrite description meta_title meta_description meta_keywords associations").Split(' ') },
            { "customers", ("id id_default_group id_lang newsletter_date_add ip_registration_newsletter last_passwd_gen secure_key deleted passwd " +
                "lastname firstname email id_gender birthday newsletter optin website company siret ape outstanding_allow_amount show_public_prices " +
                "id_risk max_payment_days active note is_guest id_shop id_shop_group date_add date_upd reset_password_token reset_password_validity " +
                "associations").Split(' ') },
            { "addresses", ("id id_customer id_manufacturer id_supplier id_warehouse id_country id_state alias company lastname firstname vat_number " +
                "address1 address2 postcode city other phone phone_mobile dni deleted date_add date_upd").Split(' ') },
            { "manufacturers", ("id active link_rewrite name date_add date_upd description short_description meta_title meta_description " +
                "meta_keywords associations").Split(' ') },
            { "combinations", ("id id_product location ean13 isbn upc mpn quantity reference supplier_reference wholesale_price price ecotax weight " +
                "unit_price_impact minimal_quantity low_stock_threshold low_stock_alert default_on available_date associations").Split(' ') },
            { "stock_availables", "id id_product id_product_attribute id_shop id_shop_group quantity depends_on_stock out_of_stock location".Split(' ') },
            { "orders", ("id id_address_delivery id_address_invoice id_cart id_currency id_lang id_customer id_carrier current_state module invoice_number " +
                "invoice_date delivery_number delivery_date valid date_add date_upd shipping_number note id_shop_group id_shop secure_key payment recyclable gift " +
                "gift_message mobile_theme total_discounts total_discounts_tax_incl total_discounts_tax_excl total_paid total_paid_tax_incl total_paid_tax_excl " +
                "total_paid_real total_products total_products_wt total_shipping total_shipping_tax_incl total_shipping_tax_excl carrier_tax_rate total_wrapping " +
                "total_wrapping_tax_incl total_wrapping_tax_excl round_mode round_type conversion_rate reference associations").Split(' ') },
            { "order_details", ("id id_order product_id product_attribute_id product_quantity_reinjected group_reduction discount_quantity_applied download_hash " +
                "download_deadline id_order_invoice id_warehouse id_shop id_customization product_name product_quantity product_quantity_in_stock " +
                "product_quantity_return product_quantity_refunded product_price reduction_percent reduction_amount reduction_amount_tax_incl " +
                "reduction_amount_tax_excl product_quantity_discount product_ean13 product_isbn product_upc product_mpn product_reference " +
                "product_supplier_reference product_weight tax_computation_method id_tax_rules_group ecotax ecotax_tax_rate download_nb unit_price_tax_incl " +
                "unit_price_tax_excl total_price_tax_incl total_price_tax_excl purchase_supplier_price original_product_price original_wholesale_price associations").Split(' ') }
        };

        private readonly Dictionary<string, SortedDictionary<long, XElement>> data = new Dictionary<string, SortedDictionary<long, XElement>>();
        private readonly Dictionary<string, byte[]> images = new Dictionary<string, byte[]>();
        private long nextImageId = 1;

        public ShopStore()
        {
            foreach (var resource in elementNames.Keys)
                data[resource] = new SortedDictionary<long, XElement>();
            Seed();
        }

        public IEnumerable<string> Resources { get { return elementNames.Keys; } }

        public bool Knows(string resource)
        {
            return elementNames.ContainsKey(resource);
        }

        private static XElement Localized(string name, string text)
        {
            return new XElement(name, new XElement("language", new XAttribute("id", 1), text), new XElement("language", new XAttribute("id", 2), text));
        }

        private void SeedOne(string resource, params object[] content)
        {
            var e = new XElement(elementNames[resource], new XElement("id"), content);
            Add(resource, e);
        }

        /// <summary>What a newly installed shop holds.</summary>
        private void Seed()
        {
            SeedOne("languages", new XElement("name", "Italiano (Italian)"), new XElement("iso_code", "it"), new XElement("language_code", "it-it"), new XElement("active", 1));
            SeedOne("languages", new XElement("name", "English (English)"), new XElement("iso_code", "en"), new XElement("language_code", "en-us"), new XElement("active", 1));
            SeedOne("currencies", new XElement("name", "Euro"), new XElement("iso_code", "EUR"), new XElement("conversion_rate", "1.000000"), new XElement("active", 1));
            SeedOne("zones", new XElement("name", "Europe"), new XElement("active", 1));
            SeedOne("countries", new XElement("id_zone", 1), new XElement("iso_code", "IT"), new XElement("contains_states", 1), new XElement("active", 1), Localized("name", "Italia"));
            SeedOne("states", new XElement("id_zone", 1), new XElement("id_country", 1), new XElement("iso_code", "MI"), new XElement("name", "Milano"), new XElement("active", 1));
            SeedOne("states", new XElement("id_zone", 1), new XElement("id_country", 1), new XElement("iso_code", "RM"), new XElement("name", "Roma"), new XElement("active", 1));
            foreach (var name in new[] { "Visitatore", "Ospite", "Cliente" })
                SeedOne("groups", new XElement("reduction", "0.00"), new XElement("price_display_method", 0), new XElement("show_prices", 1), Localized("name", name));
            SeedOne("carriers", new XElement("deleted", 0), new XElement("is_module", 0), new XElement("id_tax_rules_group", 1), new XElement("id_reference", 1), new XElement("name", "Ritiro in negozio"), new XElement("active", 1));
            SeedOne("carriers", new XElement("deleted", 0), new XElement("is_module", 0), new XElement("id_tax_rules_group", 1), new XElement("id_reference", 2), new XElement("name", "Corriere espresso"), new XElement("active", 1));
            var states = new[] { "In attesa di pagamento", "Pagamento accettato", "In preparazione", "Spedito", "Consegnato", "Annullato" };
            for (int i = 0; i < states.Length; i++)
                SeedOne("order_states", new XElement("deleted", 0), new XElement("paid", i >= 1 && i <= 4 ? 1 : 0), new XElement("shipped", i == 3 || i == 4 ? 1 : 0), new XElement("delivery", i == 3 || i == 4 ? 1 : 0), Localized("name", states[i]));
            foreach (var rate in new[] { 22, 10, 4 })
            {
                SeedOne("taxes", new XElement("rate", rate.ToString("F3", CultureInfo.InvariantCulture)), new XElement("active", 1), new XElement("deleted", 0), Localized("name", "IVA IT " + rate + "%"));
                SeedOne("tax_rule_groups", new XElement("name", "IT Standard Rate (" + rate + "%)"), new XElement("active", 1), new XElement("deleted", 0));
                var n = data["taxes"].Keys.Max();
                SeedOne("tax_rules", new XElement("id_tax_rules_group", data["tax_rule_groups"].Keys.Max()), new XElement("id_state", 0), new XElement("id_country", 1), new XElement("id_tax", n));
            }
            SeedOne("categories", new XElement("id_parent", 0), new XElement("active", 1), new XElement("is_root_category", 0), new XElement("position", 0), Localized("name", "Root"), Localized("link_rewrite", "root"));
            SeedOne("categories", new XElement("id_parent", 1), new XElement("active", 1), new XElement("is_root_category", 1), new XElement("position", 0), Localized("name", "Home"), Localized("link_rewrite", "home"));
        }

        /// <summary>An element as the shop keeps it: no namespaces, nil elements empty.</summary>
        public static XElement Clean(XElement element)
        {
            var clean = new XElement(element.Name.LocalName);
            foreach (var a in element.Attributes())
                if (!a.IsNamespaceDeclaration && a.Name.Namespace == XNamespace.None)
                    clean.Add(new XAttribute(a.Name.LocalName, a.Value));
            if (element.HasElements)
                foreach (var child in element.Elements())
                    clean.Add(Clean(child));
            else if (!element.Attributes().Any(a => a.Name.LocalName == "nil" && a.Value == "true"))
                clean.Add(element.Value);
            return clean;
        }

        public static string Value(XElement entity, string field)
        {
            var e = entity.Element(field);
            if (e == null)
                return null;
            var language = e.Element("language");
            return language != null ? language.Value : e.Value;
        }

        public static void SetValue(XElement entity, string field, string value)
        {
            var e = entity.Element(field);
            if (e == null)
            {
                e = new XElement(field);
                if (field == "id")
                    entity.AddFirst(e);
                else
                    entity.Add(e);
            }
            e.Value = value;
        }

        private static long Id(XElement entity)
        {
            long id;
            return long.TryParse(Value(entity, "id"), out id) ? id : 0;
        }

        public XElement Get(string resource, long id)
        {
            XElement e;
            return data[resource].TryGetValue(id, out e) ? e : null;
        }

        public XElement Add(string resource, XElement entity)
        {
            var table = data[resource];
            var id = table.Count == 0 ? 1 : table.Keys.Max() + 1;
            SetValue(entity, "id", id.ToString(CultureInfo.InvariantCulture));
            var now = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            string[] fields;
            if (fieldOrder.TryGetValue(resource, out fields) && fields.Contains("date_add"))
            {
                // the shop records when a record was added and last changed
                if (entity.Element("date_add") == null)
                    entity.Add(new XElement("date_add"));
                if (entity.Element("date_upd") == null)
                    entity.Add(new XElement("date_upd"));
            }
            if (entity.Element("date_add") != null && string.IsNullOrEmpty(entity.Element("date_add").Value))
                entity.Element("date_add").Value = now;
            if (entity.Element("date_upd") != null)
                entity.Element("date_upd").Value = now;
            table[id] = Shape(resource, entity);

            if (resource == "products")
                AddStock(id, 0);
            else if (resource == "combinations")
                AddStock(long.Parse(Value(entity, "id_product") ?? "0", CultureInfo.InvariantCulture), id);
            else if (resource == "orders")
                AddOrderDetails(id, entity);
            return entity;
        }

        /// <summary>A record as the shop lists it: its fields in the shop's order, a field kept in every language given in each.</summary>
        private XElement Shape(string resource, XElement entity)
        {
            string[] fields;
            if (languageFields.TryGetValue(resource, out fields))
                foreach (var field in fields.Select(f => entity.Element(f)).Where(e => e != null && !e.HasElements))
                {
                    var text = field.Value;
                    field.RemoveAll();
                    field.Add(data["languages"].Keys.Select(l => new XElement("language", new XAttribute("id", l), text)));
                }
            if (resource == "categories")
            {
                // the shop works out how deep a category lies: the root 0, its children 1...
                long parentId;
                var parent = long.TryParse(Value(entity, "id_parent"), out parentId) ? Get(resource, parentId) : null;
                entity.Elements("level_depth").Remove();
                (entity.Element("id_parent") ?? entity.Element("id")).AddAfterSelf(new XElement("level_depth", parent == null ? 0 : int.Parse(Value(parent, "level_depth"), CultureInfo.InvariantCulture) + 1));
            }
            // a product's condition is new unless it is given
            if (resource == "products" && entity.Element("condition") == null)
                entity.Add(new XElement("condition", "new"));
            if (fieldOrder.TryGetValue(resource, out fields))
            {
                var children = entity.Elements().Where(e => fields.Contains(e.Name.LocalName)).OrderBy(e => Array.IndexOf(fields, e.Name.LocalName)).ToList();
                entity.RemoveNodes();
                entity.Add(children);
            }
            return entity;
        }

        private void AddStock(long productId, long combinationId)
        {
            Add("stock_availables", new XElement("stock_available", new XElement("id"), new XElement("id_product", productId),
                new XElement("id_product_attribute", combinationId), new XElement("id_shop", 1), new XElement("id_shop_group", 0),
                new XElement("quantity", 0), new XElement("depends_on_stock", 0), new XElement("out_of_stock", 2)));
        }

        private static decimal Number(XElement e, string field)
        {
            decimal d;
            return decimal.TryParse(Value(e, field), NumberStyles.Float, CultureInfo.InvariantCulture, out d) ? d : 0;
        }

        /// <summary>The order details of an order's rows, as the shop records them with the order.</summary>
        private void AddOrderDetails(long orderId, XElement order)
        {
            var rows = order.Element("associations") == null ? null : order.Element("associations").Element("order_rows");
            if (rows == null)
                return;
            foreach (var row in rows.Elements())
            {
                var quantity = Number(row, "product_quantity");
                var incl = Number(row, "unit_price_tax_incl");
                var excl = Number(row, "unit_price_tax_excl");
                if (excl == 0)
                    excl = Number(row, "product_price");
                var detail = new XElement("order_detail", new XElement("id"), new XElement("id_order", orderId),
                    new XElement("product_id", Value(row, "product_id")), new XElement("product_attribute_id", Value(row, "product_attribute_id") ?? "0"),
                    new XElement("product_quantity", Value(row, "product_quantity")), new XElement("product_name", Value(row, "product_name")),
                    new XElement("product_reference", Value(row, "product_reference")), new XElement("product_ean13", Value(row, "product_ean13")),
                    new XElement("product_upc", Value(row, "product_upc")), new XElement("product_price", Format(excl)),
                    new XElement("unit_price_tax_incl", Format(incl)), new XElement("unit_price_tax_excl", Format(excl)),
                    new XElement("total_price_tax_incl", Format(incl * quantity)), new XElement("total_price_tax_excl", Format(excl * quantity)));
                var added = Add("order_details", detail);
                SetValue(row, "id", Value(added, "id"));
            }
        }

        private static string Format(decimal d)
        {
            return d.ToString("0.000000", CultureInfo.InvariantCulture);
        }

        public XElement Update(string resource, XElement entity)
        {
            var id = Id(entity);
            var old = Get(resource, id);
            if (old == null)
                return null;
            if (string.IsNullOrEmpty(Value(entity, "date_add")) && old.Element("date_add") != null)
                SetValue(entity, "date_add", old.Element("date_add").Value);
            if (entity.Element("date_upd") != null || old.Element("date_upd") != null)
                SetValue(entity, "date_upd", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture));
            // a product's cover stays its cover unless the update names another picture
            if (resource == "products" && string.IsNullOrEmpty(Value(entity, "id_default_image")) && !string.IsNullOrEmpty(Value(old, "id_default_image")))
                SetValue(entity, "id_default_image", Value(old, "id_default_image"));
            data[resource][id] = Shape(resource, entity);
            return entity;
        }

        public bool Delete(string resource, long id)
        {
            if (!data[resource].Remove(id))
                return false;
            if (resource == "products")
            {
                foreach (var c in data["combinations"].Values.Where(c => Value(c, "id_product") == id.ToString(CultureInfo.InvariantCulture)).ToList())
                    Delete("combinations", Id(c));
                foreach (var s in data["stock_availables"].Values.Where(s => Value(s, "id_product") == id.ToString(CultureInfo.InvariantCulture)).ToList())
                    data["stock_availables"].Remove(Id(s));
            }
            else if (resource == "combinations")
            {
                foreach (var s in data["stock_availables"].Values.Where(s => Value(s, "id_product_attribute") == id.ToString(CultureInfo.InvariantCulture)).ToList())
                    data["stock_availables"].Remove(Id(s));
            }
            return true;
        }

        /// <summary>The list answer of a GET on a resource, with its filter, sort, limit and display.</summary>
        public XElement List(string resource, NameValueCollection query)
        {
            IEnumerable<XElement> items = data[resource].Values;
            foreach (string name in query.AllKeys.Where(k => k != null && k.StartsWith("filter[") && k.EndsWith("]")))
            {
                var field = name.Substring(7, name.Length - 8);
                var filter = query[name];
                items = items.Where(e => Matches(Value(e, field), filter));
            }
            var sort = query["sort"];
            if (!string.IsNullOrEmpty(sort))
            {
                var s = sort.Trim('[', ']');
                var desc = s.EndsWith("_DESC", StringComparison.OrdinalIgnoreCase);
                var field = s.Contains('_') && (desc || s.EndsWith("_ASC", StringComparison.OrdinalIgnoreCase)) ? s.Substring(0, s.LastIndexOf('_')) : s;
                Func<XElement, IComparable> keyOf = e =>
                {
                    decimal d;
                    var v = Value(e, field) ?? string.Empty;
                    return decimal.TryParse(v, NumberStyles.Float, CultureInfo.InvariantCulture, out d) ? (IComparable)d : v;
                };
                items = desc ? items.OrderByDescending(keyOf) : items.OrderBy(keyOf);
            }
            var limit = query["limit"];
            if (!string.IsNullOrEmpty(limit))
            {
                var parts = limit.Split(',');
                int skip = 0, take;
                if (parts.Length == 2)
                {
                    int.TryParse(parts[0], out skip);
                    int.TryParse(parts[1], out take);
                }
                else
                    int.TryParse(parts[0], out take);
                items = items.Skip(skip).Take(take);
            }

            var element = elementNames[resource];
            var list = new XElement(resource);
            var full = query["display"] == "full";
            // display=[field,...]: each record with those fields only
            var shown = (query["display"] ?? string.Empty).StartsWith("[") ? query["display"].Trim('[', ']').Split(',').Select(f => f.Trim()).ToList() : null;
            foreach (var e in items.ToList())
            {
                if (full)
                    list.Add(new XElement(e));
                else if (shown != null)
                    list.Add(new XElement(element, e.Elements().Where(f => shown.Contains(f.Name.LocalName)).Select(f => new XElement(f))));
                else
                    list.Add(new XElement(element, new XAttribute("id", Id(e)), new XAttribute(xlink + "href", "api/" + resource + "/" + Id(e))));
            }
            return full || shown != null ? list : new XElement(list.Name, new XAttribute(XNamespace.Xmlns + "xlink", xlink.NamespaceName), list.Elements());
        }

        /// <summary>PrestaShop's filter forms: value, [a|b|c], [from,to], %[text]%, [text]%, %[text], [text].</summary>
        public static bool Matches(string value, string filter)
        {
            value = value ?? string.Empty;
            filter = filter ?? string.Empty;
            bool startsAny = filter.StartsWith("%["), endsAny = filter.EndsWith("]%");
            var inner = filter;
            if (startsAny) inner = inner.Substring(1);
            if (endsAny) inner = inner.Substring(0, inner.Length - 1);
            if (!(inner.StartsWith("[") && inner.EndsWith("]")))
                return string.Equals(value, filter, StringComparison.OrdinalIgnoreCase);
            inner = inner.Substring(1, inner.Length - 2);
            if (startsAny || endsAny)
            {
                if (startsAny && endsAny) return value.IndexOf(inner, StringComparison.OrdinalIgnoreCase) >= 0;
                if (startsAny) return value.EndsWith(inner, StringComparison.OrdinalIgnoreCase);
                return value.StartsWith(inner, StringComparison.OrdinalIgnoreCase);
            }
            if (inner.Contains(',') && !inner.Contains('|'))
            {
                var bounds = inner.Split(',');
                return Compare(value, bounds[0].Trim()) >= 0 && Compare(value, bounds[1].Trim()) <= 0;
            }
            return inner.Split('|').Any(v => string.Equals(value, v, StringComparison.OrdinalIgnoreCase));
        }

        private static int Compare(string value, string bound)
        {
            decimal a, b;
            if (decimal.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out a) && decimal.TryParse(bound, NumberStyles.Float, CultureInfo.InvariantCulture, out b))
                return a.CompareTo(b);
            // a date-only bound takes in the whole day
            if (bound.Length == 10 && value.Length > 10)
                value = value.Substring(0, 10);
            return string.CompareOrdinal(value, bound);
        }

        public byte[] GetImage(string kind, long owner, long id)
        {
            byte[] bytes;
            return images.TryGetValue(kind + "/" + owner + "/" + id, out bytes) ? bytes : null;
        }

        public IEnumerable<long> ImageIds(string kind, long owner)
        {
            var prefix = kind + "/" + owner + "/";
            return images.Keys.Where(k => k.StartsWith(prefix)).Select(k => long.Parse(k.Substring(prefix.Length))).OrderBy(i => i).ToList();
        }

        /// <summary>Keeps an uploaded picture (a new one, or in place of image id); the first picture of a product is its cover.</summary>
        public long AddImage(string kind, long owner, long id, byte[] bytes)
        {
            if (kind == "categories")
            {
                foreach (var old in ImageIds(kind, owner).ToList())
                    images.Remove(kind + "/" + owner + "/" + old);
            }
            if (id == 0)
                id = nextImageId++;
            images[kind + "/" + owner + "/" + id] = bytes;
            if (kind == "products")
            {
                var product = Get("products", owner);
                if (string.IsNullOrEmpty(Value(product, "id_default_image")) || Value(product, "id_default_image") == "0")
                {
                    SetValue(product, "id_default_image", id.ToString(CultureInfo.InvariantCulture));
                    Shape("products", product);
                }
            }
            return id;
        }

        public bool DeleteImage(string kind, long owner, long id)
        {
            if (kind == "categories" && id == 0)
            {
                var all = ImageIds(kind, owner).ToList();
                foreach (var old in all)
                    images.Remove(kind + "/" + owner + "/" + old);
                return all.Count > 0;
            }
            return images.Remove(kind + "/" + owner + "/" + id);
        }
    }
}
