/*
 * Converts ResolutionValues to and from display text for a property grid. Both directions share
 * Text: ConvertTo formats a value, and ConvertFrom formats every enum member and picks the one
 * whose text matches. The standard values are exclusive, so a grid offers only a fixed list.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace Weltezo.Personality.Converters
{
    /// <summary>
    /// Resolutions as "8 Bit", "16 Bit" and "24 Bit" ("None" for none).
    /// </summary>
    public class ResolutionToStringConverter : TypeConverter
    {
        private static string Text(ResolutionValues resolution)
        {
            // The text is built from the underlying number, so a value of 2 gives "16 Bit".
            return resolution == ResolutionValues.None ? "None" : string.Format(CultureInfo.InvariantCulture, "{0} Bit", 8 * (int)resolution);
        }

        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            var text = value as string;
            if (text != null)
            {
                foreach (ResolutionValues resolution in Enum.GetValues(typeof(ResolutionValues)))
                {
                    // Matching trims the input and ignores case, so " 16 bit" matches; unmatched
                    // text falls through to the base converter.
                    if (string.Equals(Text(resolution), text.Trim(), StringComparison.OrdinalIgnoreCase))
                    {
                        return resolution;
                    }
                }
            }
            return base.ConvertFrom(context, culture, value);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            // A plain int is also accepted and cast, so any number gets text, even one no member
            // has.
            if (destinationType == typeof(string) && (value is ResolutionValues || value is int))
            {
                return Text((ResolutionValues)(int)value);
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
        {
            return true;
        }

        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            // None is left out of the list, though it still converts in both directions.
            return new StandardValuesCollection(new[] { ResolutionValues.Bits8, ResolutionValues.Bits16, ResolutionValues.Bits24 });
        }
    }
}
