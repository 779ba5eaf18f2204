// Namespaces the files import without using anything from them.
namespace CalvaViaUploader.Business
{
}

namespace CalvaViaUploader.Entities.Abstract
{
}

namespace Prestashop.Net.Api.Factories
{
}

namespace Prestashop.Net.Api.Builders
{
}

namespace PrestaSharp.Entities.FilterEntities
{
}
