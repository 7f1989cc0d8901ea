/*
 * Extension helpers over a dictionary that maps serial-bearing keys to channel lists, plus a
 * pass-through to the shared module-setting reader. The lookups match by substring, not by exact
 * key. They take the first match in the dictionary's enumeration order, so when several keys
 * contain the serial, which entry is chosen is not tied to any particular key.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.Properties;
using System.Collections.Generic;
using System.Linq;

namespace MonitoringLibrary.XHelper
{
    public static class ClassHelper
    {
        /// <summary>
        /// The module's record, low-power and member settings, as 002's ModuleHelper.GetSetting
        /// reads them.
        /// </summary>
        public static void GetSetting(Brilavel.SmartSite.MainObject.ClassMeasModule mm, ref Brilavel.SmartSite.MainObject.H2300.ClassRecord r, ref Brilavel.SmartSite.MainObject.Module230x.ClassLowPower l, ref Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting[] m)
        {
            // All four references pass straight through, so whatever ModuleHelper assigns to r, l
            // and m is what the caller receives.
            Brilavel.SmartSite.MainObject.ModuleHelper.GetSetting(mm, ref r, ref l, ref m);
        }

        /// <summary>
        /// Find the channels that contain input model serial number, then get it out
        /// </summary>
        /// <param name="myDic"></param>
        /// <param name="_ModelSerial"></param>
        /// <returns></returns>
        public static List<ChannelInfo> ContainsModelSerial(this Dictionary<string, List<ChannelInfo>> myDic, string _ModelSerial)
        {
            // Key.Contains matches any key that holds the serial anywhere; for example, serial
            // "A12" matches both "A12" and "XA123".
            IEnumerable<KeyValuePair<string, List<ChannelInfo>>> matched
                = myDic.Where(ch => ch.Key.Contains(_ModelSerial));
            if (matched.Count() > 0)
            {
                return matched.First().Value;
            }
            else
            {
                // Returns a new empty list rather than null when nothing matches, so callers can
                // iterate without a null check.
                return new List<ChannelInfo>();
            }
        }

        /// <summary>
        /// Find the channels that contain input key
        /// </summary>
        /// <param name="myDic"></param>
        /// <param name="_ModelSerial"></param>
        /// <returns></returns>
        public static bool ContainsKey_ModelSerial(this Dictionary<string, List<ChannelInfo>> myDic, string _ModelSerial)
        {
            var outDic = new Dictionary<string, List<ChannelInfo>>();
            // The dictionary created above is discarded; only the bool from the three-argument
            // overload is returned.
            return ContainsModelSerial(myDic, _ModelSerial, out outDic);
        }

        /// <summary>
        /// Find the channels that contain input model serial number, then get it out
        /// </summary>
        /// <param name="myDic"></param>
        /// <param name="_ModelSerial"></param>
        /// <param name="outDic"></param>
        /// <returns></returns>
        public static bool ContainsModelSerial(this Dictionary<string, List<ChannelInfo>> myDic, string _ModelSerial, out Dictionary<string, List<ChannelInfo>> outDic)
        {
            IEnumerable<KeyValuePair<string, List<ChannelInfo>>> matched
                = myDic.Where(ch => ch.Key.Contains(_ModelSerial));
            // outDic is always a new dictionary holding at most one entry, even when false is
            // returned.
            outDic = new Dictionary<string, List<ChannelInfo>>();
            if (matched.Count() > 0)
            {
                outDic.Add(matched.First().Key, matched.First().Value);
                return true;
            }
            else
            {
                return false;
            }
        }

        public static bool ContainsModelSerialChanels(this Dictionary<string, List<ChannelInfo>> myChannels, string modelSerial, out Dictionary<string, List<ChannelInfo>> outChannels)
        {
            var dataViewChannels = myChannels.Where(c => c.Key.Contains(modelSerial)); //条件があたっているものよりてきとうに取る
            outChannels = new Dictionary<string, List<ChannelInfo>>();
            if(dataViewChannels is null)
            {
                return false;
            }
            if (dataViewChannels.Count() > 0)
            {
                var setChannel = dataViewChannels.First();

                var serialKey = setChannel.Key;
                var serialAllChannels = setChannel.Value;
                // A matched entry with a null key or null list returns false and leaves
                // outChannels empty.
                if (serialKey is null || serialAllChannels is null)
                {
                    return false;
                }
                // An empty channel list still records its key in outChannels, with a new empty
                // list, but returns false, so callers can tell "key found, no channels" from "no
                // key" by outChannels.Count.
                if(serialAllChannels.Count > 0)
                {
                    outChannels[serialKey] = serialAllChannels;
                    return true;
                }
                else
                {
                    outChannels[serialKey] = new List<ChannelInfo>();
                    return false;
                }
              
            }
            return false;
        }
    }


   
}
