/*
 * The shop client the order import is written against: its factories (RalleTo.Factories) and the shop's
 * resources they carry (RalleTo.Entities) are those of the PrestaSharp client, which this library names
 * once by its own namespace too.
 */
global using PrestaSharp.Factories;
global using PrestaSharp.Entities;

namespace RalleTo.Factories
{
}

namespace RalleTo.Entities
{
}
