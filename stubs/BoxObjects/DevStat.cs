// Stands in for the COM type library BoxObjects (enum DevStat, the device status that the fiscal driver
// PrinterDriverV10 returns from its operations). Declaration only, as tlbimp would have made it; the
// members of the original enum are not known here.
namespace BoxObjects
{
    public enum DevStat
    {
    }
}
