/*
 * Defines the shapes that Newtonsoft.Json deserializes OData responses into, with the
 * "odata.metadata" key mapped to Metadata.
 */
using System.Collections.Generic;
using System.Data.Linq;
using System.Data.Common;
using RestSharp;
using DataServiceWrapper;
using DataServiceWrapper.Interfaces;
using DataServiceWrapper.Handlers;
using DataServiceWrapper.TechEntities;
using Newtonsoft.Json;
using log4net;
using DataServiceWrapper.Utils;

namespace DataServiceWrapper.TechEntities
{
    public class OData
    {
        [JsonProperty("odata.metadata")]
        public string Metadata { get; set; }
        /// <summary>
        /// No attribute is needed here, because Newtonsoft matches the "value" key to this property
        /// by ignoring case by default.
        /// </summary>
        public List<tabGiacenze> Value { get; set; }
    }

    public class ODataMagazzini
    {
        [JsonProperty("odata.metadata")]
        public string Metadata { get; set; }
        public List<tabMagazzini> Value { get; set; }
    }
}
