using System;

namespace Weltezo.Personality
{
    // TEMP: owner adds this
    public partial class Macro
    {
        public Macro(Fixture parent, Macro source) { throw new NotImplementedException(); }
    }
}
