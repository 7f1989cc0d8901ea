/*
 * Channel data for the file group model that adds a harmonic order number and a flag saying
 * whether that order applies. Every constructor sets both properties. The full constructor takes
 * them as arguments, while the other two constructors set Order to 0 and IsOrderRequired to false.
 */
using System;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import
{
    public class HarmChannelData : FileGroupData.ChannelData
    {
        /// <summary>
        /// Forwards the first fifteen arguments unchanged to the base constructor, then stores
        /// order and isOrderRequired.
        /// </summary>
        public HarmChannelData(
           string displayName
         , string idChannelName
         , string id
         , string unit           //V
         , string unitPrefix     //kmV...
         , string model          //LR8410
         , string serial
         , double interval
         , string valueType
         , int valueSize
         , bool isConvRequired   //GENNECT
         , double convRate       //GENNECT
         , double convOffset     //GENNECT
         , Dictionary<String, String> header
         , long measuremntDataCount
         , int order //Harmonic: for GENNECT 3000
         , bool isOrderRequired
         ) //for GENNECT 3000

            : base(displayName, idChannelName, id, unit, unitPrefix, model, serial, interval, valueType, valueSize, isConvRequired, convRate, convOffset, header, measuremntDataCount)
        {
            this.Order = order; //for GENNECT 3000
            this.IsOrderRequired = isOrderRequired;
        }


        public HarmChannelData(
              string displayName
            , string idChannelName
            , string id
            , string unit
            , string unitPrefix
            , string model
            , string serial
            , double interval
            , string valueType
            , int valueSize
            , bool isConvRequired
            , double convRate
            , double convOffset
            , Dictionary<String, String> header
            , long measuremntDataCount
        )

            : base(displayName, idChannelName, id, unit, unitPrefix, model, serial, interval, valueType, valueSize, isConvRequired, convRate, convOffset, header, measuremntDataCount)
        {
            // Uses the same signature as the base constructor, with the order defaults applied.
            this.Order = 0; //for GENNECT 3000
            this.IsOrderRequired = false;
        }

        //GENNECT 3000 Harmonic
        public HarmChannelData()
        {

            // Base-class fields get whatever the base parameterless constructor sets.
            this.Order = 0; //for GENNECT 3000
            this.IsOrderRequired = false;
        }

        public int Order { get; set; }

        public bool IsOrderRequired { get; set; }
    }
}
