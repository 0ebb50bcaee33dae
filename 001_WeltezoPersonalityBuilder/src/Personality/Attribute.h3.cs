using System;
using System.ComponentModel;

namespace Weltezo.Personality
{
    // TEMP: owner adds this
    public partial class Attribute
    {
        public int Id { get; set; }
        public ResolutionValues MaxResolution { get; set; }
    }

    // TEMP: owner adds this
    public enum ResolutionValues
    {
        None = 0,
        Bits8 = 1,
        Bits16 = 2,
        Bits24 = 3
    }
}
