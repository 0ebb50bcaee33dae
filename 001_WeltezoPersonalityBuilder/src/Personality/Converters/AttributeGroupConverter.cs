using System;
using System.ComponentModel;

namespace Weltezo.Personality.Converters
{
    /// <summary>
    /// The attribute groups, in the order of the function picker's tabs.
    /// </summary>
    public class AttributeGroupConverter : StringConverter
    {
        private static readonly string[] Groups = { "Intensity", "Pan/Tilt", "Colour", "Gobo", "Beam", "Effect", "Special" };

        /// <summary>
        /// The picker tab of the group, or -1 for a group that has none.
        /// </summary>
        public int ConvertToNumber(string group)
        {
            return Array.IndexOf(Groups, group);
        }

        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            return new StandardValuesCollection(Groups);
        }
    }
}
