/*
 * Property-grid converters for import file-group data. Each nested ExpandableObjectConverter turns
 * its collection into a fixed or derived summary string. The Headers, Channels, Files and
 * Instruments converters also return true from GetPropertiesSupported, then expand the collection
 * into one string row per element through a private SimplePropertyDescriptor. Header rows are
 * named from the header key, mapped through ModelConstant.CommonInstrumentHeaderKeys. Channel,
 * file and instrument rows are named "[index]". Channel and file rows are then ordered by
 * NumericNaturalComparer, which compares the first number found in each row name.
 * FileGroupDataConverter only shortens the group to a label built by Helper.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using System.Text.RegularExpressions;
using System.IO;
using System.Globalization;
using System.Linq;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model {
    /// <summary>
    /// Acts only as a container for the nested converters.
    /// </summary>
    public class ImportTypeConverter {
        internal class FileGroupDataConverter : ExpandableObjectConverter {
            public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType) {
                // Any other value or destination type falls back to the base
                // ExpandableObjectConverter behaviour.
                if (destType == typeof(string) && value is FileGroupData) {
                    return Helper.MakeFileGroupDisplayName((FileGroupData)value);
                }

                return base.ConvertTo(context, culture, value, destType);
            }
        }


        internal class HeadersConverter : ExpandableObjectConverter {
            public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) {
                // The summary is the fixed word "Headers"; the individual entries appear only once
                // the row is expanded.
                if (destinationType == typeof(string) && value is Dictionary<string, string>) {
                    return "Headers";
                }

                return base.ConvertTo(context, culture, value, destinationType);
            }


            public override bool GetPropertiesSupported(ITypeDescriptorContext context) {
                return true;
            }


            /// <summary>
            /// Enumerating the dictionary yields KeyValuePair entries, and each becomes a row in
            /// enumeration order. This list is not sorted.
            /// </summary>
            public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes) {
                List<PropertyDescriptor> pdList = new List<PropertyDescriptor>();

                IEnumerable enumerable = value as IEnumerable;
                if (enumerable != null) {
                    foreach (var element in enumerable) {
                        pdList.Add(new MemberDescriptor(element, pdList.Count));
                    }
                }

                return new PropertyDescriptorCollection(pdList.ToArray());
            }


            //############
            //## ""Descriptor"" is needed to customize the member name and item name in the WFPropertyGrid (following GetPropertiesSupported()).
            //############
            private class MemberDescriptor : SimplePropertyDescriptor {
                public object Member { private set; get; }


                /// <summary>
                /// Row names come from the header key, not from the index; a null name becomes an
                /// empty string.
                /// </summary>
                public MemberDescriptor(object member, int index) : base(member.GetType(), (GetHeaderKeyName(member) ?? ""), typeof(string)) {
                    Member = member;
                }


                public override object GetValue(object component) {
                    // The cast requires the member to be a KeyValuePair<string, string>; any other
                    // type throws InvalidCastException.
                    KeyValuePair<string, string> member = (KeyValuePair<string, string>)Member;
                    return member.Value;
                }


                public override void SetValue(object component, object value) {
                    Member = value;
                }


                /// <summary>
                /// Lookup order: an exact key in the common header map first; then a key of the
                /// form SPCL, optional whitespace and digits; otherwise the raw key.
                /// </summary>
                private static string GetHeaderKeyName(object member) {
                    KeyValuePair<string, string> member2 = (KeyValuePair<string, string>)member;

                    if (ModelConstant.CommonInstrumentHeaderKeys.ContainsKey(member2.Key)) {
                        return ModelConstant.CommonInstrumentHeaderKeys[member2.Key];
                    }

                    if (Regex.IsMatch(member2.Key, @"^SPCL[\s]*[0-9]+$")) {
                        Regex regex = new Regex(@"^(SPCL)[\s]*([0-9]+)$");
                        Match match = regex.Match(member2.Key);

                        // If "SPCL" itself has no mapped label, the raw key is shown unchanged.
                        if (match == null || match.Groups.Count != 3 || !ModelConstant.CommonInstrumentHeaderKeys.ContainsKey(@"SPCL")) {
                            return member2.Key;
                        }

                        // Example: key "SPCL 3" becomes the mapped label for "SPCL", a space and
                        // "3".
                        return string.Format(@"{0} {1}", ModelConstant.CommonInstrumentHeaderKeys[@"SPCL"], match.Groups[2].ToString().ToUpperInvariant());
                    }

                    return member2.Key;
                }
            }
        }

        // -> needed because the default behavior in ordering item sequence is broken when putting it in the dictionary.
        internal class ChannelsConverter : ExpandableObjectConverter {
            public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType) {
                // The summary is the fixed word "Channels"; the expanded rows show each channel's
                // display name.
                if (destType == typeof(string) && value is List<FileGroupData.ChannelData>) {
                    return "Channels";
                }

                return base.ConvertTo(context, culture, value, destType);
            }


            public override bool GetPropertiesSupported(ITypeDescriptorContext context) {
                return true;
            }


            public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes) {
                List<PropertyDescriptor> pdList = new List<PropertyDescriptor>();

                IEnumerable enumerable = value as IEnumerable;
                if (enumerable != null) {
                    foreach (var element in enumerable) {
                        pdList.Add(new MemberDescriptor(element, pdList.Count));
                    }
                }

                // Rows are named "[0]", "[1]" and so on. Plain string order would put "[10]"
                // before "[2]", but the numeric comparer keeps 2 before 10.
                return new PropertyDescriptorCollection(pdList.ToArray()).Sort(new NumericNaturalComparer());
            }


            //############
            //## ""Descriptor"" is needed to customize the member name and item name in the WFPropertyGrid (following GetPropertiesSupported()).
            //############
            private class MemberDescriptor : SimplePropertyDescriptor {
                public object Member { private set; get; }


                /// <summary>
                /// The index is the count of rows before this one, so names are zero-based
                /// positions.
                /// </summary>
                public MemberDescriptor(object member, int index) : base(member.GetType(), string.Format("[{0}]", index), typeof(string)) {
                    Member = member;
                }


                public override object GetValue(object component) {
                    FileGroupData.ChannelData member = (FileGroupData.ChannelData)Member;
                    // The row value is the channel's display name, so the grid shows readable
                    // names under numeric row labels.
                    return member.DisplayName;
                }


                public override void SetValue(object component, object value) {
                    Member = value;
                }
            }
        }


        internal class FilessConverter : ExpandableObjectConverter {
            public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType) {
                // The summary is the fixed word "Files".
                if (destType == typeof(string) && value is List<FileGroupData.FileData>) {
                    return "Files";
                }

                return base.ConvertTo(context, culture, value, destType);
            }


            public override bool GetPropertiesSupported(ITypeDescriptorContext context) {
                return true;
            }


            public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes) {
                List<PropertyDescriptor> pdList = new List<PropertyDescriptor>();

                IEnumerable enumerable = value as IEnumerable;
                if (enumerable != null) {
                    foreach (var element in enumerable) {
                        pdList.Add(new MemberDescriptor(element, pdList.Count));
                    }
                }

                // Sorted the same way as the channel rows, so "[2]" stays ahead of "[10]".
                return new PropertyDescriptorCollection(pdList.ToArray()).Sort(new NumericNaturalComparer());
            }


            //############
            //## ""Descriptor"" is needed to customize the member name and item name in the WFPropertyGrid (following GetPropertiesSupported()).
            //############
            private class MemberDescriptor : SimplePropertyDescriptor {
                public object Member { private set; get; }


                public MemberDescriptor(object member, int index) : base(member.GetType(), string.Format("[{0}]", index), typeof(string)) {
                    Member = member;
                }


                public override object GetValue(object component) {
                    FileGroupData.FileData member = (FileGroupData.FileData)Member;
                    // Only the file name is shown; for example, a path ending in \data\a.csv shows
                    // "a.csv".
                    return Path.GetFileName(member.FilePath);
                }


                public override void SetValue(object component, object value) {
                    Member = value;
                }
            }
        }


        internal class InstrumentsConverter : ExpandableObjectConverter {
            public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) {
                // The summary is the fixed word "Instruments".
                if (destinationType == typeof(string) && value is List<FileGroupData.FileDataInstrument>) {
                    return "Instruments";
                }

                return base.ConvertTo(context, culture, value, destinationType);
            }


            public override bool GetPropertiesSupported(ITypeDescriptorContext context) {
                return true;
            }


            public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes) {
                List<PropertyDescriptor> pdList = new List<PropertyDescriptor>();

                IEnumerable enumerable = value as IEnumerable;
                if (enumerable != null) {
                    foreach (var element in enumerable) {
                        pdList.Add(new MemberDescriptor(element, pdList.Count));
                    }
                }

                // Instrument rows are not sorted and keep the list order.
                return new PropertyDescriptorCollection(pdList.ToArray());
            }


            //############
            //## ""Descriptor"" is needed to customize the member name and item name in the WFPropertyGrid (following GetPropertiesSupported()).
            //############
            private class MemberDescriptor : SimplePropertyDescriptor {
                public object Member { private set; get; }


                public MemberDescriptor(object member, int index) : base(member.GetType(), string.Format("[{0}]", index), typeof(string)) {
                    Member = member;
                }


                public override object GetValue(object component) {
                    FileGroupData.FileDataInstrument member = (FileGroupData.FileDataInstrument)Member;
                    // The row value uses the same model#serial shape as the channel tree's
                    // instrument keys.
                    return string.Format("{0}" + "#" + "{1}", member.Model, member.Serial);
                }


                public override void SetValue(object component, object value) {
                    Member = value;
                }
            }
        }
    }

    /// <summary>
    /// 名前と番号の昇順ソート。
    /// </summary>
    /// <seealso cref="System.Collections.IComparer" />
    internal class NumericNaturalComparer : IComparer {
        /// <summary>
        /// Compares only the first run of digits in each display name, so "[2]" against "[10]"
        /// compares 2 with 10 and gives a negative result. If either name has no digits, the names
        /// are compared as strings instead. A digit run too large for int makes int.Parse throw
        /// OverflowException.
        /// </summary>
        public int Compare(object x, object y) {
            Regex numregex = new Regex(@"([0-9]+)");
            Match m1 = numregex.Match(((PropertyDescriptor)x).DisplayName);
            Match m2 = numregex.Match(((PropertyDescriptor)y).DisplayName);

            if (m1.Success && m2.Success) {
                return int.Parse(m1.Groups[1].Value).CompareTo(int.Parse(m2.Groups[1].Value));
            } else {
                // String.CompareTo uses the current culture's comparison, not an ordinal one.
                return ((PropertyDescriptor)x).DisplayName.CompareTo(((PropertyDescriptor)y).DisplayName);
            }
        }
    }
}
