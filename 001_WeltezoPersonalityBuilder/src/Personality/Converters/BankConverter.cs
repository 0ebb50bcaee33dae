/*
 * Offers the nine bank names as the drop-down list of the Bank property.
 * GetStandardValuesExclusive is not overridden, so the list is not exclusive and other text can
 * still be typed.
 */
using System.ComponentModel;

namespace Weltezo.Personality.Converters
{
    /// <summary>
    /// The banks of the wheel mapping, each with three wheels.
    /// </summary>
    public class BankConverter : StringConverter
    {
        internal static readonly string[] Banks = { "Intensity", "Colour", "Gobo 1", "Gobo 2", "Colour Mix", "Effect", "Beam", "Special", "Control" };

        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            return new StandardValuesCollection(Banks);
        }
    }
}
