// Stand-in for the PrestaSharp shop client library: one factory per shop resource, as its callers in 018, 043
// and 056 create them (base URL, API key, password), each doing the resource's get, add, update, delete and filter
// calls against the shop's web service.
using PrestaSharp.Entities;

namespace PrestaSharp.Factories
{
    public class AddressFactory : GenericFactory<address>
    {
        public AddressFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "addresses", "address")
        {
        }

        public AddressFactory(string BaseUrl, string Account)
            : this(BaseUrl, Account, string.Empty)
        {
        }
    }

    public class CarrierFactory : GenericFactory<carrier>
    {
        public CarrierFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "carriers", "carrier")
        {
        }
    }

    public class CategoryFactory : GenericFactory<category>
    {
        public CategoryFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "categories", "category")
        {
        }
    }

    public class CombinationFactory : GenericFactory<combination>
    {
        public CombinationFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "combinations", "combination")
        {
        }
    }

    public class CountryFactory : GenericFactory<country>
    {
        public CountryFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "countries", "country")
        {
        }

        public CountryFactory(string BaseUrl, string Account)
            : this(BaseUrl, Account, string.Empty)
        {
        }
    }

    public class CustomerFactory : GenericFactory<customer>
    {
        public CustomerFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "customers", "customer")
        {
        }
    }

    public class GroupFactory : GenericFactory<group>
    {
        public GroupFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "groups", "group")
        {
        }
    }

    public class LanguageFactory : GenericFactory<language>
    {
        public LanguageFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "languages", "language")
        {
        }
    }

    public class ManufacturerFactory : GenericFactory<manufacturer>
    {
        public ManufacturerFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "manufacturers", "manufacturer")
        {
        }
    }

    public class OrderFactory : GenericFactory<order>
    {
        public OrderFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "orders", "order")
        {
        }
    }

    public class OrderDetailsFactory : GenericFactory<order_detail>
    {
        public OrderDetailsFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "order_details", "order_detail")
        {
        }
    }

    public class OrderHistoryFactory : GenericFactory<order_history>
    {
        public OrderHistoryFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "order_histories", "order_history")
        {
        }
    }

    public class OrderStateFactory : GenericFactory<order_state>
    {
        public OrderStateFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "order_states", "order_state")
        {
        }
    }

    public class ProductFeatureFactory : GenericFactory<product_feature>
    {
        public ProductFeatureFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "product_features", "product_feature")
        {
        }
    }

    public class ProductFeatureValueFactory : GenericFactory<product_feature_value>
    {
        public ProductFeatureValueFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "product_feature_values", "product_feature_value")
        {
        }
    }

    public class ProductOptionFactory : GenericFactory<product_option>
    {
        public ProductOptionFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "product_options", "product_option")
        {
        }
    }

    public class ProductOptionValueFactory : GenericFactory<product_option_value>
    {
        public ProductOptionValueFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "product_option_values", "product_option_value")
        {
        }
    }

    public class SpecificPriceFactory : GenericFactory<specific_price>
    {
        public SpecificPriceFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "specific_prices", "specific_price")
        {
        }
    }

    public class StateFactory : GenericFactory<state>
    {
        public StateFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "states", "state")
        {
        }
    }

    public class StockAvailableFactory : GenericFactory<stock_available>
    {
        public StockAvailableFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "stock_availables", "stock_available")
        {
        }
    }

    public class TaxFactory : GenericFactory<tax>
    {
        public TaxFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "taxes", "tax")
        {
        }

        public TaxFactory(string BaseUrl, string Account)
            : this(BaseUrl, Account, string.Empty)
        {
        }
    }

    public class TaxRuleFactory : GenericFactory<tax_rule>
    {
        public TaxRuleFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "tax_rules", "tax_rule")
        {
        }

        public TaxRuleFactory(string BaseUrl, string Account)
            : this(BaseUrl, Account, string.Empty)
        {
        }
    }

    public class TaxRuleGroupFactory : GenericFactory<tax_rule_group>
    {
        public TaxRuleGroupFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "tax_rule_groups", "tax_rule_group")
        {
        }

        public TaxRuleGroupFactory(string BaseUrl, string Account)
            : this(BaseUrl, Account, string.Empty)
        {
        }
    }

}

namespace PrestaSharp.Factories
{
    public class ProductFactory : GenericFactory<product>
    {
        public ProductFactory(string BaseUrl, string Account, string SecretKey)
            : base(BaseUrl, Account, SecretKey, "products", "product")
        {
        }

        /// <summary>A factory that writes the XML it sends and the shop's answers to the console.</summary>
        public ProductFactory(string BaseUrl, string Account, string SecretKey, bool logSentXml, bool logResponseContent)
            : this(BaseUrl, Account, SecretKey)
        {
            LogSentXml = logSentXml;
            LogResponseContent = logResponseContent;
        }
    }
}
