namespace FenreTix.Classes.Economy
{
    public enum MITEBEX_RoundingMethod
    {
        None = 0,
        MidpointRoundingAwayFromZero = 1
    }
}
