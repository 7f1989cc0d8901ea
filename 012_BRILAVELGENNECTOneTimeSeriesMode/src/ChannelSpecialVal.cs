/*
 * Converts one raw channel sample, boxed as one of eight numeric types, to a double. Conv picks a
 * converter by the sample's runtime type from a static table. Each converter byte-swaps the value
 * when the channel metadata says "BE". Integer samples of a same-file logic channel then collapse
 * to a single 0 or 1 bit. Otherwise a sample found in a special-value dictionary is replaced by a
 * number from a shared reverse table, and any other sample is scaled by rate and offset when
 * scaling is on. Float and double look up special values by their invariant "G" text, while
 * integer types look them up by the boxed value itself.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model;

public static class ChannelSpecialVal
{
    /// <summary>
    /// Reinterprets the bits as ushort, swaps the two bytes and casts back, so a negative value
    /// keeps its bit pattern rather than its sign.
    /// </summary>
    public static short Reverse( short value )
    {
        return (short) Reverse( (ushort) value );
    }

    public static int Reverse( int value )
    {
        return (int) Reverse( (uint) value );
    }

    public static long Reverse( long value )
    {
        return (long) Reverse( (ulong) value );
    }

    /// <summary>
    /// The low byte moves up and the high byte moves down, e.g. 0x1234 becomes 0x3412.
    /// </summary>
    public static ushort Reverse( ushort value )
    {
        return (ushort) ( ( ( value & 0xFF ) << 8 ) |
                          ( ( value >> 8 ) & 0xFF ) );
    }

    /// <summary>
    /// Each byte is masked and then shifted to its mirrored position, e.g. 0x11223344 becomes
    /// 0x44332211.
    /// </summary>
    public static uint Reverse( uint value )
    {
        return ( ( value & 0xFF ) << 24 ) |
               ( ( ( value >> 8 ) & 0xFF ) << 16 ) |
               ( ( ( value >> 16 ) & 0xFF ) << 8 ) |
               ( ( value >> 24 ) & 0xFF );
    }

    /// <summary>
    /// The same mirroring over eight bytes: byte 0 moves to bits 56–63 and byte 7 moves to bits
    /// 0–7.
    /// </summary>
    public static ulong Reverse( ulong value )
    {
        return ( ( value & 0xFF ) << 56 ) |
               ( ( ( value >> 8 ) & 0xFF ) << 48 ) |
               ( ( ( value >> 16 ) & 0xFF ) << 40 ) |
               ( ( ( value >> 24 ) & 0xFF ) << 32 ) |
               ( ( ( value >> 32 ) & 0xFF ) << 24 ) |
               ( ( ( value >> 40 ) & 0xFF ) << 16 ) |
               ( ( ( value >> 48 ) & 0xFF ) << 8 ) |
               ( ( value >> 56 ) & 0xFF );
    }

    /// <summary>
    /// Shifts do not apply to float, so the bytes are reversed through an array and then read back
    /// as a float with the opposite byte order.
    /// </summary>
    public static float Reverse( float value )
    {
        var ba = BitConverter.GetBytes( value );
        Array.Reverse( ba );
        return BitConverter.ToSingle( ba, 0 );
    }

    /// <summary>
    /// The same array reversal as the float overload, over eight bytes.
    /// </summary>
    public static double Reverse( double value )
    {
        var ba = BitConverter.GetBytes( value );
        Array.Reverse( ba );
        return BitConverter.ToDouble( ba, 0 );
    }

	/// <summary>
	/// obj must not be null, because GetType is called on it. The lookup uses the exact runtime
	/// type, so types such as byte or decimal find no converter. The converters use metaValue and
	/// both dictionaries without checking them for null.
	/// </summary>
	public static double Conv( object obj, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial )
    {
        double ret;
        if( Callbacks.ContainsKey( obj.GetType( ) ) )
        {
            ret = Callbacks[obj.GetType( )]( obj, metaData, metaValue, metaSpecial, metaRawSpecial );
        }
		else
        {
            // With no converter for the type, the result is 0.0, which a caller cannot tell apart
            // from a real zero sample.
            ret = 0.0;
        }

        return ret;
    }

    /// <summary>
    /// Keyed by exact Type, with one entry for each of the eight supported types. Every converter
    /// takes the same five arguments, although only the float and double converters read
    /// metaSpecial, and only the integer converters read metaRawSpecial.
    /// </summary>
    private static readonly Dictionary<Type, Func<object, ChannelMeta.Data, ChannelMeta.Value, Dictionary<string, string>, Dictionary<object, string>, double>> Callbacks = new Dictionary<Type, Func<object, ChannelMeta.Data, ChannelMeta.Value, Dictionary<string, string>, Dictionary<object, string>, double>>
    {
        { typeof( float ), FloatValue },
        { typeof( double ), DoubleValue },
        { typeof( short ), ShortValue },
        { typeof( ushort ), UShortValue },
        { typeof( int ), IntValue },
        { typeof( uint ), UIntValue },
        { typeof( long ), LongValue },
        { typeof( ulong ), ULongValue },
    };

    private static double FloatValue(object obj, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial)
    {
        double ret;
        var value = ( float ) obj;
        // When metaData is null the whole chain gives null, so no swap happens and the sample is
        // taken in host byte order.
        var endian = metaData?._Direct._DataEndian;
        // Only the exact string "BE" triggers a swap; any other value, null included, leaves the
        // sample as read.
        if (endian == "BE")
        {
            value = Reverse(value);    
        }
       
        // Special-value keys are compared as text, so metaSpecial keys must use invariant "G"
        // form, e.g. 1.5f becomes "1.5" with a '.' separator in every culture.
        var key = value.ToString("G", CultureInfo.InvariantCulture);
		if( metaSpecial.ContainsKey( key ) )
        {
			// metaSpecial maps the text key to a name, and the reverse table maps that name to a
			// numeric string, which is parsed with the invariant culture. A special value skips
			// scaling altogether.
			ret = double.Parse( Model.Tables.Constant.TimeSeriesSpecialValueDictReverse[ metaSpecial[ key ] ], NumberStyles.Float, CultureInfo.InvariantCulture );
		}
        else if( metaValue._Scaling._IsScaling )
        {
	        // Linear scaling; for example, a raw 10 with rate 0.5 and offset 2 gives 10 × 0.5 + 2
	        // = 7.
	        ret = ( value * metaValue._Scaling._Rate ) + metaValue._Scaling._Offset;
		}
		else
        {
            ret = value;
        }

        return ret;
    }

    private static double DoubleValue(object obj, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial)
    {
        double ret;
        var value = ( double ) obj;
        var endian = metaData?._Direct._DataEndian;
		if( endian == "BE" )
		{
            value = Reverse(value);
        }
       
        // As with float, this text comparison makes 1.0 and 1 both produce the key "1".
        var key = value.ToString( "G", CultureInfo.InvariantCulture );
        if( metaSpecial.ContainsKey( key ) )
		{
			ret = double.Parse( Model.Tables.Constant.TimeSeriesSpecialValueDictReverse[ metaSpecial[ key ] ], NumberStyles.Float, CultureInfo.InvariantCulture );
        }
		else if( metaValue._Scaling._IsScaling )
        {
	        ret = ( value * metaValue._Scaling._Rate ) + metaValue._Scaling._Offset;
		}
		else
        {
            ret = value;
        }

        return ret;
    }

    private static double ShortValue(object obj, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial)
	{
		double ret;
        var value = (short) obj;
		var endian = metaData?._Direct._DataEndian;
		if( endian == "BE" )
		{
		    value = Reverse(value);    
		}
		
		// The logic check runs after the byte swap and before the special-value lookup, so a logic
		// channel never returns a special or scaled value. It needs non-null metaData and the
		// same-file channel type.
		if(metaData != null
           && metaData._Direct._DataChannelType == Common.Constant.ChannelTypeSameFile
           && metaData._Direct._IsLogicData)
		{
			// _LogicPosition is used as a bit mask, not as a bit index. The short is sign-extended
			// to long, so a negative sample has all of its upper bits set when it is tested.
			return LogicBit(value, metaData._Direct._LogicPosition);
		}
        // The key is boxed as a short, and a boxed short equals only another boxed short, so an
        // int key of the same number never matches.
        if( metaRawSpecial.ContainsKey( value ) )
		{
			ret = double.Parse( Model.Tables.Constant.TimeSeriesSpecialValueDictReverse[ metaRawSpecial[ value ] ], NumberStyles.Float, CultureInfo.InvariantCulture );
		}
		else if( metaValue._Scaling._IsScaling )
		{
	        ret = ( value * metaValue._Scaling._Rate ) + metaValue._Scaling._Offset;
		}
		else
		{
			ret = value;
		}

        return ret;
    }

    private static double UShortValue(object obj, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial)
    {
        double ret;
        var value = (ushort) obj;
        var endian = metaData?._Direct._DataEndian;
        if (endian == "BE")
        {
            value = Reverse(value);
        }
        if(metaData != null
           && metaData._Direct._DataChannelType == Common.Constant.ChannelTypeSameFile
           && metaData._Direct._IsLogicData)
        {
            // A ushort widens to long with zero extension, so only its low 16 bits can meet the
            // mask.
            return LogicBit(value, metaData._Direct._LogicPosition);
        }
        if( metaRawSpecial.ContainsKey( value ) )
        {
            ret = double.Parse( Model.Tables.Constant.TimeSeriesSpecialValueDictReverse[ metaRawSpecial[ value ] ], NumberStyles.Float, CultureInfo.InvariantCulture );
        }
        else if( metaValue._Scaling._IsScaling )
        {
	        ret = ( value * metaValue._Scaling._Rate ) + metaValue._Scaling._Offset;
        }
        else
        {
            ret = value;
        }

        return ret;
    }

    private static double IntValue(object obj, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial)
	{
		double ret;
        var value = (int)obj;
		var endian = metaData?._Direct._DataEndian;
		if( endian == "BE" )
		{
		    value = Reverse(value);    
		}

		if(metaData != null
           && metaData._Direct._DataChannelType == Common.Constant.ChannelTypeSameFile
           && metaData._Direct._IsLogicData)
		{
			return LogicBit(value, metaData._Direct._LogicPosition);
		}

		// Only boxed int keys can match here.
		if( metaRawSpecial.ContainsKey( value ) )
		{
			ret = double.Parse( Model.Tables.Constant.TimeSeriesSpecialValueDictReverse[ metaRawSpecial[ value ] ], NumberStyles.Float, CultureInfo.InvariantCulture );
		}
        else if( metaValue._Scaling._IsScaling )
        {
	        ret = ( value * metaValue._Scaling._Rate ) + metaValue._Scaling._Offset;
		}
		else
        {
            ret = value;
        }

        return ret;
    }

    private static double UIntValue(object obj, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial)
    {
        double ret;
        var value = (uint) obj;
        var endian = metaData?._Direct._DataEndian;
        if (endian == "BE")
        {
            value = Reverse(value);
        }

        if(metaData != null
           && metaData._Direct._DataChannelType == Common.Constant.ChannelTypeSameFile
           && metaData._Direct._IsLogicData)
        {
            return LogicBit(value, metaData._Direct._LogicPosition);
        }

        // Only boxed uint keys can match here.
        if( metaRawSpecial.ContainsKey( value ) )
        {
            ret = double.Parse( Model.Tables.Constant.TimeSeriesSpecialValueDictReverse[ metaRawSpecial[ value ] ], NumberStyles.Float, CultureInfo.InvariantCulture );
        }
        else if( metaValue._Scaling._IsScaling )
        {
	        ret = ( value * metaValue._Scaling._Rate ) + metaValue._Scaling._Offset;
		}
		else
        {
            ret = value;
        }

        return ret;
    }

    private static double LongValue(object obj, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial)
    {
        double ret;
        var value = (long) obj;
        var endian = metaData?._Direct._DataEndian;
        if (endian == "BE")
        {
            value = Reverse(value);
        }

        if(metaData != null
           && metaData._Direct._DataChannelType == Common.Constant.ChannelTypeSameFile
           && metaData._Direct._IsLogicData)
        {
            return LogicBit(value, metaData._Direct._LogicPosition);
        }

        // Only boxed long keys can match; for results, long values beyond 2^53 in magnitude round
        // when they become double.
        if( metaRawSpecial.ContainsKey( value ) )
        {
            ret = double.Parse( Model.Tables.Constant.TimeSeriesSpecialValueDictReverse[ metaRawSpecial[ value ] ], NumberStyles.Float, CultureInfo.InvariantCulture );
        }
        else if( metaValue._Scaling._IsScaling )
        {
	        ret = ( value * metaValue._Scaling._Rate ) + metaValue._Scaling._Offset;
		}
		else
        {
            ret = value;
        }

        return ret;
    }


    private static double ULongValue(object obj, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial)
    {
        double ret;
        var value = (ulong) obj;
        var endian = metaData?._Direct._DataEndian;
        if (endian == "BE")
        {
            value = Reverse(value);
        }

        if(metaData != null
           && metaData._Direct._DataChannelType == Common.Constant.ChannelTypeSameFile
           && metaData._Direct._IsLogicData)
        {
            // The cast keeps all 64 bits, so values above long.MaxValue turn negative, but the
            // mask test sees the same bit pattern.
            return LogicBit((long)value, metaData._Direct._LogicPosition);
        }

        if( metaRawSpecial.ContainsKey( value ) )
        {
            ret = double.Parse( Model.Tables.Constant.TimeSeriesSpecialValueDictReverse[ metaRawSpecial[ value ] ], NumberStyles.Float, CultureInfo.InvariantCulture );
        }
        else if( metaValue._Scaling._IsScaling )
        {
	        ret = ( value * metaValue._Scaling._Rate ) + metaValue._Scaling._Offset;
		}
		else
        {
            // The implicit conversion to double rounds ulong values above 2^53.
            ret = value;
        }

        return ret;
    }

	/// <summary>
	/// Returns 1 when any bit of the mask overlaps the value, e.g. 6 &amp; 4 = 4 gives 1. A mask of
	/// 0 always gives 0.
	/// </summary>
	private static int LogicBit(long value, long mask)    
    {
        if( (value & mask) == 0 )
        {
	        return 0;
		}
		return 1;
    }
}
