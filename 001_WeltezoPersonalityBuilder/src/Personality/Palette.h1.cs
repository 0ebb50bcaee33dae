using System;
using System.Xml;

namespace Weltezo.Personality
{
    // TEMP: owner adds this
    public partial class PaletteGroup
    {
        public PaletteGroup(PaletteGroup source, Fixture parent) { throw new NotImplementedException(); }
        public void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }
}
