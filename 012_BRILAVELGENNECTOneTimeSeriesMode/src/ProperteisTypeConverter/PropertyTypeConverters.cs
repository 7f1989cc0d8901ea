/*
 * Type converters for a property grid. Most classes here add nothing to ExpandableObjectConverter,
 * so a value shown with them expands into its own public properties. ListConverter and
 * HeadersConverter instead show a collection as its entry count and expand it into one read-only
 * row per entry. DateTimeTickConverter shows a long as a date, and ColorConverter joins the three
 * color parts after "#". Each ConvertTo handles only conversion to string of the value type it
 * expects and leaves every other case to its base converter.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model.ProperteisTypeConverter
{
    /// <summary>
    /// PropertyGrid converters of the channel meta data (ChannelMeta, LatestChannel): nested
    /// objects expand, lists and dictionaries show their entries, ticks show as date and time,
    /// colors as #RRGGBB.
    /// </summary>
    public class ColorConverter : ExpandableObjectConverter
    {
        /// <summary>
        /// A channel color (hexadecimal R, G and B) shows as "#RRGGBB".
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            // Only string conversion of a ChannelMeta.Color is handled here; any other value or
            // target type goes to the base converter.
            if (destinationType == typeof(string) && value is ChannelMeta.Color color)
            {
                // The three parts are concatenated unchanged after "#", so the text is whatever
                // _R, _G and _B hold, with no padding or reformatting.
                return "#" + color._R + color._G + color._B;
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }

    /// <summary>
    /// This adds nothing to its base: the text comes from the base converter, and expanding lists
    /// the value's public properties.
    /// </summary>
    public class InstrumentConverter : ExpandableObjectConverter
    {
    }

    public class TimeConverter : ExpandableObjectConverter
    {
    }

    public class ValueConverter : ExpandableObjectConverter
    {
    }

    public class DataConverter : ExpandableObjectConverter
    {
    }

    public class IntervalConverter : ExpandableObjectConverter
    {
    }

    public class TriggerConverter : ExpandableObjectConverter
    {
    }

    public class StatisticConverter : ExpandableObjectConverter
    {
    }

    public class ScalingConverter : ExpandableObjectConverter
    {
    }

    public class CalcConverter : ExpandableObjectConverter
    {
    }

    public class AggrConverter : ExpandableObjectConverter
    {
    }

    public class DirectConverter : ExpandableObjectConverter
    {
    }

    /// <summary>
    /// Shows a list as its item count and expands it into one property per item.
    /// </summary>
    public class ListConverter : ExpandableObjectConverter
    {
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            // A collection of three items reads "(3)", with invariant digits.
            if (destinationType == typeof(string) && value is ICollection collection)
            {
                return "(" + collection.Count.ToString(CultureInfo.InvariantCulture) + ")";
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

        public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
        {
            // Indexing needs IList. A value that is only an ICollection still reads as its count
            // but expands into its ordinary properties.
            var list = value as IList;
            if (list == null)
            {
                return base.GetProperties(context, value, attributes);
            }
            var props = new PropertyDescriptor[list.Count];
            for (int i = 0; i < list.Count; i++)
            {
                // Rows are named "[0]", "[1]" and so on, in list order, and each row holds the
                // item itself.
                props[i] = new ItemPropertyDescriptor("[" + i.ToString(CultureInfo.InvariantCulture) + "]", list[i]);
            }
            return new PropertyDescriptorCollection(props);
        }

        /// <summary>
        /// Read-only property of one entry.
        /// </summary>
        protected class ItemPropertyDescriptor : PropertyDescriptor
        {
            private readonly object item;

            /// <summary>
            /// The attribute lets a nested object inside an entry expand in turn.
            /// </summary>
            public ItemPropertyDescriptor(string name, object item) : base(name, new Attribute[] { new TypeConverterAttribute(typeof(ExpandableObjectConverter)) })
            {
                this.item = item;
            }

            public override Type ComponentType => typeof(object);
            public override bool IsReadOnly => true;
            /// <summary>
            /// The runtime type of the item picks the grid's editor; a null item is typed as
            /// object.
            /// </summary>
            public override Type PropertyType => this.item?.GetType() ?? typeof(object);
            public override bool CanResetValue(object component) => false;
            public override object GetValue(object component) => this.item;
            public override void ResetValue(object component) { }
            /// <summary>
            /// Writes are ignored, matching IsReadOnly.
            /// </summary>
            public override void SetValue(object component, object value) { }
            public override bool ShouldSerializeValue(object component) => false;
        }
    }

    /// <summary>
    /// This inherits the count text and per-index rows of ListConverter unchanged.
    /// </summary>
    public class InterChannelListConverter : ListConverter
    {
    }

    public class AggrListConverter : ListConverter
    {
    }

    /// <summary>
    /// Shows a string dictionary (measurement information, special values) as key = value entries.
    /// </summary>
    public class HeadersConverter : ListConverter
    {
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            // Only string dictionaries are counted here; anything else falls back to
            // ListConverter's handling of ICollection.
            if (destinationType == typeof(string) && value is IDictionary<string, string> dict)
            {
                return "(" + dict.Count.ToString(CultureInfo.InvariantCulture) + ")";
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

        public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
        {
            // A non-dictionary, such as a list, is still expanded by ListConverter.
            var dict = value as IDictionary<string, string>;
            if (dict == null)
            {
                return base.GetProperties(context, value, attributes);
            }
            // Each row is named by its key and holds the string value, in the dictionary's
            // enumeration order; keys cannot repeat, so row names are distinct.
            return new PropertyDescriptorCollection(dict.Select(kv => (PropertyDescriptor)new ItemPropertyDescriptor(kv.Key, kv.Value)).ToArray());
        }
    }

    /// <summary>
    /// Shows a tick count (100 ns units) as date and time.
    /// </summary>
    public class DateTimeTickConverter : Int64Converter
    {
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            // The range check avoids the exception new DateTime throws for ticks outside its
            // range; an out-of-range or non-long value falls back to the plain number from
            // Int64Converter.
            if (destinationType == typeof(string) && value is long ticks && ticks >= DateTime.MinValue.Ticks && ticks <= DateTime.MaxValue.Ticks)
            {
                // No time zone is applied. For example, 0 ticks gives "0001-01-01
                // 00:00:00.0000000".
                return new DateTime(ticks).ToString("yyyy-MM-dd HH:mm:ss.fffffff", CultureInfo.InvariantCulture);
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
