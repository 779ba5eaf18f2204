namespace FenreTix.Classes.Geo
{
    public enum MITEBEX_CoordinateType
    {
        Latitude = 0,
        Longitude = 1
    }
}
