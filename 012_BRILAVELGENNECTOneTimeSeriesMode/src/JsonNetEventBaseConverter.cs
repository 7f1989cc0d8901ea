/*
 * Json.NET converter for EventBase that chooses the concrete event class by looking up the
 * selector property's value in the map below.
 */
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class JsonNetEventBaseConverter : JsonNetTypeMapConverterBase<EventBase>
    {
        //******************************************************//
        public JsonNetEventBaseConverter(string selector) : base(selector)
        {
            // Maps the analysis, arbitral and alarm events, each by its own TypeString.
            TypeMap = new Dictionary<string, Type>
            {
                { AnalysisEvent.TypeString, typeof(AnalysisEvent) },
                { ArbitralEvent.TypeString, typeof(ArbitralEvent) },
                { AlarmEvent.TypeString, typeof(AlarmEvent) },
            };
        }
    }
}
