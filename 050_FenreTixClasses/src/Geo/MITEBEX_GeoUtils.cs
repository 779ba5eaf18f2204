using System;
using System.Security.Cryptography;
using FenreTix.Classes;

namespace FenreTix.Classes.Geo
{
    /// <summary>
    /// GeoUtils: classe di supporto di metodi statici per la gestione delle coordinate geografiche
    /// </summary>
    public class MITEBEX_GeoUtils
    {
        /// <summary>
        /// Convert a latitude or longitude coordinate from decimal to degree/minute/seconds format
        /// </summary>
        /// <param name="type">Latitude or Longitude</param>
        public static String DDtoDMS(double coordinate, MITEBEX_CoordinateType type)
        {
            bool isNegative = coordinate < 0;
            coordinate = System.Math.Abs(coordinate);

            double coordinateDegree = System.Math.Floor(coordinate);
            coordinate -= coordinateDegree;
            coordinate *= 60;

            double coordinateMinutes = System.Math.Floor(coordinate);
            coordinate -= coordinateMinutes;
            coordinate *= 60;

            double coordinateSeconds = System.Math.Round(coordinate);

            Char zeroChar;
            char.TryParse("0", out zeroChar);
            string result = coordinateDegree.ToString() + "°" + coordinateMinutes.ToString().PadLeft(2, zeroChar) + "'" + coordinateSeconds.ToString().PadLeft(2, zeroChar) + "\"";

            switch (type)
            {
                case MITEBEX_CoordinateType.Longitude:
                    result += isNegative ? "W" : "E";
                    break;
                case MITEBEX_CoordinateType.Latitude:
                    result += isNegative ? "S" : "N";
                    break;
            }
            return result;
        }
    }
}
