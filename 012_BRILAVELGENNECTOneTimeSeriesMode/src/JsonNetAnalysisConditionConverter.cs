/*
 * Json.NET converter for IAnalysisCondition that resolves the concrete class from the selector
 * property's value through the map built here.
 */
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class JsonNetAnalysisConditionConverter : JsonNetTypeMapConverterBase<IAnalysisCondition>
    {
        //******************************************************//
        public JsonNetAnalysisConditionConverter(string selector) : base(selector)
        {
            // Each key is the class's own TypeString, so a new condition type needs its own entry
            // here to be readable.
            TypeMap = new Dictionary<string, Type>
            {
                { AnalysisConditionLevel.TypeString, typeof(AnalysisConditionLevel) },
                { AnalysisConditionNone.TypeString, typeof(AnalysisConditionNone) },
                { AnalysisConditionVariation.TypeString, typeof(AnalysisConditionVariation) },
                { AnalysisConditionWindow.TypeString, typeof(AnalysisConditionWindow) },
            };
        }
    }
}
