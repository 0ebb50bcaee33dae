using System;

namespace Weltezo.Personality
{
    // TEMP: owner adds this
    public partial class Mode
    {
        public Mode(Fixture parent, Mode source) : this(parent) { throw new NotImplementedException(); }
    }
}
