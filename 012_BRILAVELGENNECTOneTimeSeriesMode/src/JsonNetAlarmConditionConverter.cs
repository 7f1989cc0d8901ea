/*
 * Json.NET converter for IAlarmCondition that picks the concrete type from the selector property's
 * value, using the type map built here.
 */
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class JsonNetAlarmConditionConverter : JsonNetTypeMapConverterBase<IAlarmCondition>
    {
        //******************************************************//
        public JsonNetAlarmConditionConverter(string selector) : base(selector)
        {
            // Only AlarmCondition is registered.
            TypeMap = new Dictionary<string, Type>
            {
                { AlarmCondition.TypeString, typeof(AlarmCondition) },
            };
        }
    }
}
