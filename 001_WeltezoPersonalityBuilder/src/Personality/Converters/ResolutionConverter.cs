/*
 * Converts an int DMX property to and from text in the program-wide format chosen by
 * PersonalityHelper.DMXInputType, sized by the byte count of the attribute behind the edited
 * element. ConvertTo and ConvertFrom take that element from the grid context and hand off to
 * MakeString and ParseString. Both of these derive the range from Bytes and MaxValue, so the text
 * shown and the text accepted follow the same resolution.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Linq;

namespace Weltezo.Personality.Converters
{
    /// <summary>
    /// DMX values as text in the display format of PersonalityHelper.DMXInputType, for the
    /// resolution of the element's attribute: Percent "50%", Decimal "32768", Decimal8 one byte
    /// a part from coarse to fine "128/0", Hex "8000".
    /// </summary>
    public class ResolutionConverter : Int32Converter
    {
        public static string MakeString(FixtureElement element, int dmx)
        {
            int bytes = Bytes(element);
            switch (PersonalityHelper.DMXInputType)
            {
                case PersonalityHelper.DMXInputTypes.Percent:
                    // Shows the percent of the range with up to one decimal: 32768 of 65535 is
                    // 50.0007, shown as "50%".
                    return (dmx * 100.0 / MaxValue(bytes)).ToString("0.#", CultureInfo.InvariantCulture) + "%";
                case PersonalityHelper.DMXInputTypes.Decimal8:
                    // Takes each byte from coarse to fine by shifting: 32768 with two bytes gives
                    // 128 and 0, so "128/0".
                    return string.Join("/", Enumerable.Range(0, bytes).Select(part => ((dmx >> (8 * (bytes - 1 - part))) & 255).ToString(CultureInfo.InvariantCulture)));
                case PersonalityHelper.DMXInputTypes.Hex:
                    // Uses two hex digits per byte, zero padded: 255 with two bytes gives "00FF".
                    return dmx.ToString("X" + (2 * bytes).ToString(CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);
                default:
                    return dmx.ToString(CultureInfo.InvariantCulture);
            }
        }

        /// <summary>
        /// Reads a DMX value typed in the current display format; text that is not one, or is
        /// out of the resolution's range, throws FormatException.
        /// </summary>
        public static int ParseString(FixtureElement element, string text)
        {
            int bytes = Bytes(element);
            long max = MaxValue(bytes);
            string trimmed = (text ?? string.Empty).Trim();
            long result = -1;
            bool read;
            switch (PersonalityHelper.DMXInputType)
            {
                case PersonalityHelper.DMXInputTypes.Percent:
                    double percent;
                    read = double.TryParse(trimmed.TrimEnd('%').Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out percent)
                        && percent >= 0 && percent <= 100;
                    if (read)
                    {
                        // Rounds half away from zero: 50% of 65535 is 32767.5, which reads as
                        // 32768.
                        result = (long)Math.Round(percent * max / 100, MidpointRounding.AwayFromZero);
                    }
                    break;
                case PersonalityHelper.DMXInputTypes.Decimal8:
                    string[] parts = trimmed.Split('/');
                    // Fewer parts than bytes fill from the coarse end: "128" with two bytes reads
                    // as 128 shifted by 8, which is 32768. A part that is not a number up to 255
                    // sets read to false and ends the loop.
                    read = parts.Length <= bytes;
                    result = 0;
                    for (int part = 0; read && part < parts.Length; part++)
                    {
                        int value;
                        read = int.TryParse(parts[part].Trim(), NumberStyles.None, CultureInfo.InvariantCulture, out value) && value <= 255;
                        result += (long)value << (8 * (bytes - 1 - part));
                    }
                    break;
                case PersonalityHelper.DMXInputTypes.Hex:
                    string hex = trimmed.StartsWith("0x", StringComparison.OrdinalIgnoreCase) ? trimmed.Substring(2) : trimmed;
                    // With AllowHexSpecifier, a value whose top bit of 64 is set reads as
                    // negative, which the result < 0 test below rejects.
                    read = long.TryParse(hex, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, out result);
                    break;
                default:
                    read = long.TryParse(trimmed, NumberStyles.None, CultureInfo.InvariantCulture, out result);
                    break;
            }
            // The error text shows the valid range in the current format, using MakeString of 0
            // and of max.
            if (!read || result < 0 || result > max)
            {
                throw new FormatException(string.Format("\"{0}\" is not a DMX value ({1} from {2} to {3})", text, PersonalityHelper.DMXInputType, MakeString(element, 0), MakeString(element, (int)max)));
            }
            return (int)result;
        }

        /// <summary>
        /// Bytes of the attribute of the element (an attribute, or a function of one); 1 when
        /// it has no resolution.
        /// </summary>
        private static int Bytes(FixtureElement element)
        {
            // A None resolution counts as one byte, and so does an element with no attribute or a
            // null element.
            var attribute = element as Attribute ?? (element == null ? null : element.Parent as Attribute);
            return attribute == null ? 1 : Math.Max((int)attribute.MaxResolution, 1);
        }

        private static long MaxValue(int bytes)
        {
            // Shifted as long so the value is computed in 64 bits; three bytes give 16777215.
            return (1L << (8 * bytes)) - 1;
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            if (value is string)
            {
                // With no context, or an instance that is not a FixtureElement, the element is
                // null and one byte is assumed.
                return ParseString(context == null ? null : context.Instance as FixtureElement, (string)value);
            }
            return base.ConvertFrom(context, culture, value);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string) && value is int)
            {
                return MakeString(context == null ? null : context.Instance as FixtureElement, (int)value);
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
