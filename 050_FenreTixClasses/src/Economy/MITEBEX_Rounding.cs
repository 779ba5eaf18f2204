/*
 * Holds a price rounding rule made of a method and two numeric parameters, applies it to a double
 * in Apply, and round-trips the three values through XML under the "rounding" tag. Apply reads
 * Method and both parameters on every call, so changing a property changes the next result at
 * once. SerializeIntoXmlNode writes the base content and then the method, parameter1 and
 * parameter2 tags. FromXmlNode reads those tags back and falls back to None, 0 and 0 when a value
 * is absent.
 */
using System;
using System.ComponentModel;
using System.Xml;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Economy
{

    [Description("The rounding applied to prices")]
    [Browsable(true)]
    public class MITEBEX_Rounding : MITEBEX_XmlSerializableDeserializable
    {
        #region Field private const

        private const string _parameter1TagName = "parameter1";
        private const string _parameter2TagName = "parameter2";
        private const string _methodTagName = "method";

        #endregion

        #region Properties public

        [Browsable(true)]
        [Description("The method used to apply the rounding")]
        public MITEBEX_RoundingMethod Method { get; set; }

        [Description("The first parameter applied to the rounding method")]
        [Browsable(true)]
        public double Parameter1 { get; set; }
        [Browsable(true)]
        [Description("The second parameter applied to the rounding method")]
        public double Parameter2 { get; set; }

        #endregion

        #region Constructor & Destructor

        /// <summary>
        /// A null source returns early, which leaves every property at its type default (0 and the
        /// enum's zero value) rather than the explicit values the parameterless constructor
        /// assigns.
        /// </summary>
        public MITEBEX_Rounding(MITEBEX_Rounding src)
        {
            if (src == null)
                return;

            Parameter1 = src.Parameter1;
            Parameter2 = src.Parameter2;
            Method = src.Method;

        }

        public MITEBEX_Rounding()
        {
            Parameter1 = 0;
            Parameter2 = 0;
            Method = MITEBEX_RoundingMethod.None;
        }
        #endregion

        #region Methods ovverride public

        public override string ToString()
        {
            // Only Parameter1 and Method appear in the text; Parameter2 is not shown.
            return string.Format("{0} using {1} method", Parameter1, Method);
        }

        #region IXmlSerializableDeserializable Members


        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, Method, _methodTagName);
            SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, Parameter1, _parameter1TagName);
            SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, Parameter2, _parameter2TagName);
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null)
                throw new MITEBEX_ArgumentNullException(456778990111705L, "nodo", "Unable to deserialize because the given xml node is null");

            // Tags missing from the node give None for the method and 0 for both parameters.
            Method = SerializationProcessor.FromParentXmlNode(nodo, Method, _methodTagName, MITEBEX_RoundingMethod.None);
            Parameter1 = SerializationProcessor.FromParentXmlNode_Double(nodo, _parameter1TagName, 0);
            Parameter2 = SerializationProcessor.FromParentXmlNode_Double(nodo, _parameter2TagName, 0);
        }

        public override string XmlNodeTagName
        {
            get { return "rounding"; }
        }

        #endregion
        #endregion


        #region Methods public


        public Double Apply(Double input)
        {
            switch (Method)
            {
                case MITEBEX_RoundingMethod.None:
                    return input;
                case MITEBEX_RoundingMethod.MidpointRoundingAwayFromZero:
                    // Parameter1 is the number of steps per unit and Parameter2 the decimal places
                    // kept. With 20 and 2, an input of 1.234 becomes 24.68, rounds to 25, is
                    // divided back to 1.25 and is then rounded to 2 decimals, giving 1.25. An
                    // input of 1.225 scales to 24.5, which rounds away from zero to 25 and also
                    // gives 1.25. When Parameter1 is 0, the division is 0/0 and the result is NaN.
                    // Math.Round throws if the truncated Parameter2 is outside 0 to 15.
                    return (System.Math.Round(System.Math.Round(input * Parameter1, MidpointRounding.AwayFromZero) / Parameter1, (Int32) Parameter2));
                default:
                    return input;
            }
        }


        /// <summary>
        /// Creates a new Rounding object set to 5 cent halfway rounded up
        /// </summary>
        public static MITEBEX_Rounding GetNewRoundingAt5Cent_HalfwayRoundedUp()
        {
            // Parameter1 of 20 gives steps of 1/20, which is 0.05, and Parameter2 of 2 keeps two
            // decimals for the result.
            return new MITEBEX_Rounding() { Method = MITEBEX_RoundingMethod.MidpointRoundingAwayFromZero, Parameter1 = 20.00, Parameter2 = 2.00 }; //5 cent
        }


     
        #endregion
        
    }
}
