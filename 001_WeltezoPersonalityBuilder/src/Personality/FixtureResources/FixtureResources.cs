using System;
using System.Xml;

namespace Weltezo.Personality.FixtureResources
{
    public partial class Swatch
    {
    }

    public partial class FixtureResourceBinding<T>
    {
        public string File { get; set; }
    }

    public partial class SwatchResourceBinding : FixtureResourceBinding<Swatch>
    {
    }

    /// <summary>
    /// The swatch images held in a fixture, written as one Swatches element under Fixture.
    /// </summary>
    public partial class SwatchCollection
    {
        public SwatchCollection(Fixture fixture) { }
        public string CreateResourceFromFile(string path) { throw new NotImplementedException(); }
        public void WriteXml(XmlWriter writer) { }
        public void ReadXml(System.Xml.XPath.XPathNavigator node) { }
    }

    public partial class FixtureResourceItem
    {
        public byte[] Data { get; set; }
    }
}
