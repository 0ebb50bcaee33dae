using System;
using System.ComponentModel;

namespace Weltezo.Personality.Converters
{
    /// <summary>
    /// Wheel names of the wheel mapping: "Wheel 1" to "Wheel 3" of a bank (index 1 to 3), and
    /// "Dimmer", "Pan" and "Tilt" (index 4 to 6); an empty name (index 0) is unassigned.
    /// </summary>
    public class WheelConverter : StringConverter
    {
        private static readonly string[] WheelNames = { "Wheel 1", "Wheel 2", "Wheel 3", "Dimmer", "Pan", "Tilt" };

        /// <summary>
        /// Slots of one page in the Pearl mapping: three wheels for each bank, then Dimmer, Pan
        /// and Tilt.
        /// </summary>
        private const int PageSlots = 30;

        private const int Pages = 10;

        public int ConvertToIndex(string wheel)
        {
            return Array.IndexOf(WheelNames, wheel) + 1;
        }

        public string WheelName(int index)
        {
            return index >= 1 && index <= WheelNames.Length ? WheelNames[index - 1] : string.Empty;
        }

        /// <summary>
        /// Index into the Pearl mapping's 301 slots: slot 0 for an element that is not placed
        /// (no wheel, unknown bank, page outside 1 to 10), else 1 + 30 per page + the slot on the
        /// page.
        /// </summary>
        public static int D4WheelIndex(int page, string bank, string wheel)
        {
            int wheelIndex = new WheelConverter().ConvertToIndex(wheel);
            if (wheelIndex == 0 || page < 1 || page > Pages)
            {
                return 0;
            }
            int slot;
            if (wheelIndex > 3)
            {
                slot = BankConverter.Banks.Length * 3 + wheelIndex - 4;
            }
            else
            {
                int bankIndex = Array.IndexOf(BankConverter.Banks, bank);
                if (bankIndex < 0)
                {
                    return 0;
                }
                slot = bankIndex * 3 + wheelIndex - 1;
            }
            return 1 + (page - 1) * PageSlots + slot;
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
            var names = new string[WheelNames.Length + 1];
            names[0] = string.Empty;
            WheelNames.CopyTo(names, 1);
            return new StandardValuesCollection(names);
        }
    }
}
