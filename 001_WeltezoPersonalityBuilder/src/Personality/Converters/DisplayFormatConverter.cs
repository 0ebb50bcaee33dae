/*
 * Lets the property grid show a DisplayText as its DisplayTextFormat name and pick one from an
 * exclusive list with one DisplayText per enum value. It also formats a range value for a given
 * format.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Linq;

namespace Weltezo.Personality.Converters
{
    /// <summary>
    /// A function's range display, picked by its format name; GetDisplayValue shows a range
    /// value in that format.
    /// </summary>
    public class DisplayFormatConverter : TypeConverter
    {
        public string GetDisplayValue(DisplayText display, int value)
        {
            // Percentage appends a sign, so 50 becomes "50%"; FunctionName gives empty text; every
            // other format shows the plain invariant number.
            switch (display.Type)
            {
                case DisplayTextFormat.Percentage:
                    return value.ToString(CultureInfo.InvariantCulture) + "%";
                case DisplayTextFormat.FunctionName:
                    return string.Empty;
                default:
                    return value.ToString(CultureInfo.InvariantCulture);
            }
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
                // The name is trimmed and matched without regard to case, so " percentage " reads
                // as Percentage; a name that is not a DisplayTextFormat makes Enum.Parse throw
                // ArgumentException.
                return new DisplayText((DisplayTextFormat)Enum.Parse(typeof(DisplayTextFormat), text.Trim(), true));
            }
            return base.ConvertFrom(context, culture, value);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            var display = value as DisplayText;
            if (destinationType == typeof(string) && display != null)
            {
                // Only a DisplayText becomes its format name; other values go to the base
                // converter.
                return display.Type.ToString();
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        /// <summary>
        /// Exclusive, so the grid accepts only the listed formats.
        /// </summary>
        public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
        {
            return true;
        }

        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            return new StandardValuesCollection(Enum.GetValues(typeof(DisplayTextFormat)).Cast<DisplayTextFormat>().Select(type => new DisplayText(type)).ToArray());
        }
    }
}
