namespace Weltezo.Personality
{
    // TEMP: owner adds this
    public static partial class PersonalityHelper
    {
        public enum DMXInputTypes
        {
            Percent,
            Decimal,
            Decimal8,
            Hex
        }

        public static DMXInputTypes DMXInputType { get; set; }
    }
}
