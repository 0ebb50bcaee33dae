using System;

namespace Weltezo.Personality
{
    // TEMP: owner adds this
    public partial class Attribute
    {
        public int Id { get; set; }
        public string Group { get; set; }
        public Attribute(Fixture parent, Attribute source) : this(parent) { throw new NotImplementedException(); }
    }
}
