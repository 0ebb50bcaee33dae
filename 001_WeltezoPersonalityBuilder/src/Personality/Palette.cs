using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Conditions;

namespace Weltezo.Personality
{
    /// <summary>
    /// A group of palettes; it is itself the list of its palettes.
    /// </summary>
    public partial class PaletteGroup : BindingList<Palette>, IFixtureElement, INotifyPropertyChanged
    {
        public string Name { get; set; }
        public event PropertyChangedEventHandler PropertyChanged;
        public static PaletteGroup FromXml(Fixture parent, XPathNavigator node) { throw new NotImplementedException(); }
    }

    public partial class Palette : FixtureElement
    {
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }
}
