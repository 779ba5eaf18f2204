/*
 * Represents a map position whose latitude and longitude are range-checked in their setters. The
 * string and degree/minute/second views are computed from the stored values on each read.
 * Serialization writes both the decimal and DMS forms, but deserialization reads only the decimal
 * values. Each coordinate is read in its own try block, so a bad latitude does not stop the
 * longitude from loading. A failure is logged and that coordinate is reset to 0.
 */
using System;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using log4net;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Geo
{
    /// <summary>
    /// Classe per la rappresentazione di una località su mpappa
    /// </summary>
    public class MITEBEX_GeoLocation : MITEBEX_XmlSerializableDeserializable, MITEBEX_IGeoLocation
    {
        #region Campi Privati

        /// <summary>
        /// Each instance gets this logger, which is used only to report deserialization errors.
        /// </summary>
        log4net.ILog _log = LogManager.GetLogger(typeof (MITEBEX_GeoLocation));
        #region Costanti Privati

        private const string _latitudeTagName = "latitude";
        private const string _latitudeDMSTagName = "latitudeDMS";
        private const string _longitudeTagName = "longitude";
        private const string _longitudeDMSTagName = "longitudeDMS";

        #endregion

        /// <summary>
        /// Both coordinates start at 0, so a new location reports IsZeroZero as true.
        /// </summary>
        private double _latitude = 0;
        private double _longitude = 0;

        #endregion

        #region Costruttori e distruttori

        /// <summary>
        /// Classic constructor
        /// </summary>
        public MITEBEX_GeoLocation()
        {
        }

        #endregion

        #region public properties

        /// <summary>
        /// Latitudine
        /// </summary>
        public Double Latitude
        {
            get { return _latitude; }
            set
            {
                // The bounds are inclusive, so -90 and 90 are accepted. NaN fails neither
                // comparison and is stored.
                if (value < -90 || value > 90)
                    throw new MITEBEX_ArgumentOuOfRangeException(1316L, "value", value, "Latitude must be in the range [-90,90]");
                _latitude = value;
            }
        }

        /// <summary>
        /// Longitude
        /// </summary>
        public Double Longitude
        {
            get { return _longitude; }
            set
            {
                // The bounds are inclusive: -180 and 180 are both accepted.
                if (value < -180 || value > 180)
                    throw new MITEBEX_ArgumentOuOfRangeException(1316L, "value", value, "Longitude must be in the range [-180,180]");
                _longitude = value;
            }
        }

        public String LatitudeStr
        {
            get { return Latitude.SafeCastToString(); }
        }

        public String LongitudeStr
        {
            get { return Longitude.SafeCastToString(); }
        }

        /// <summary>
        /// Latitude in Degree, Minute & Second
        /// </summary>
        public String LatitudeDMS
        {
            // The value is split into whole degrees, then whole minutes, then rounded seconds,
            // with minutes and seconds padded to two digits. For example, 45.5 gives 45°30'00"N
            // and -12.25 as a longitude gives 12°15'00"W.
            get { return MITEBEX_GeoUtils.DDtoDMS(_latitude, MITEBEX_CoordinateType.Latitude); }
        }

        /// <summary>
        /// Longitude in Degree, Minute & Second
        /// </summary>
        public String LongitudeDMS
        {
            get { return MITEBEX_GeoUtils.DDtoDMS(_longitude, MITEBEX_CoordinateType.Longitude); }
        }

        public Boolean IsNorthPole
        {
            // This is an exact equality test, so a latitude such as 89.9999999 does not count as
            // the pole.
            get { return _latitude == 90; }
        }

        public Boolean IsSouthPole
        {
            get { return _latitude == -90; }
        }

        public Boolean IsZeroZero
        {
            get { return _latitude == 0 && _longitude == 0; }
        }

        #endregion

        #region IXmlSerializable members

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, _latitude, _latitudeTagName);
            // The DMS strings are written for readers of the XML only, since FromXmlNode never
            // reads them back.
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, LatitudeDMS, _latitudeDMSTagName);
            SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, _longitude, _longitudeTagName);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, LongitudeDMS, _longitudeDMSTagName);
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            try
            {
                // The value is assigned through the property, so an out-of-range value throws
                // there. The catch below logs the error and sets the coordinate to 0.
                Latitude = SerializationProcessor.FromParentXmlNode_Double(nodo, _latitudeTagName, 0);
            }
            catch (Exception ex)
            {
                _log.Error("Error deserializing latitude", ex);
                Latitude = 0;
            }
            try
            {
                Longitude = SerializationProcessor.FromParentXmlNode_Double(nodo, _longitudeTagName, 0);
            }
            catch (Exception ex)
            {
                _log.Error("Error deserializing longitute", ex);
                Longitude = 0;
            }
        }

        #endregion
    }
}
