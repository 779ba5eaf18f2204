// Stands in for the interop assembly of the vendor's COM type library OptionManager: the table colour
// type that zennoLia's table states return. Declaration only. (OptionManager's tipoConsegnaAsporto,
// kColoreProgramma and documentoConto are declared in 019_zennoLia's files of those names.)
namespace OptionManager
{
    public enum coloriTavolo
    {
    }
}
