// Stands in for OpenNETCF.Net.StrengthType (OpenNETCF Smart Device Framework): the signal quality of a wireless
// adapter, in the six steps a handheld shows.
namespace OpenNETCF.Net
{
    public enum StrengthType
    {
        NotAWirelessAdapter = 0,
        NoSignal = 1,
        VeryLow = 2,
        Low = 3,
        Good = 4,
        VeryGood = 5,
        Excellent = 6,
    }
}
