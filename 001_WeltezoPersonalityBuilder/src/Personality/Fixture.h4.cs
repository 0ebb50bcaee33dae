using System;
using Weltezo.Personality.Validation;

namespace Weltezo.Personality
{
    public partial class Fixture
    {
        // TEMP: owner adds this
        public ParseResults Load(string fileName) { throw new NotImplementedException(); }
    }
}
