using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Conditions;

namespace Weltezo.Personality
{
    public enum FixtureType { }

    public partial class Fixture : FixtureElement
    {
        public Fixture()
        {
            Attributes = new ElementList<Attribute>(this);
            Modes = new ElementList<Mode>(this);
            Macros = new ElementList<Macro>(this);
            History = new ElementList<History>(this);
            Palettes = new ElementList<PaletteGroup>(this);
            Physical = new Physical { Parent = this };
            Manual = new Manual { Parent = this };
            Swatches = new FixtureResources.SwatchCollection(this);
        }
        public ElementList<Attribute> Attributes { get; private set; }
        public ElementList<Mode> Modes { get; private set; }
        public ElementList<Macro> Macros { get; private set; }
        public ElementList<History> History { get; private set; }
        public ElementList<PaletteGroup> Palettes { get; private set; }
        public Physical Physical { get; private set; }
        public Manual Manual { get; private set; }
        public string FileName { get; set; }
        public FixtureResources.SwatchCollection Swatches { get; private set; }
        internal void OnElementChanged() { }
        public void Save(bool a, bool b, bool c) { throw new NotImplementedException(); }
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }

    public partial class Physical : FixtureElement
    {
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }

    public partial class Manual : FixtureElement
    {
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }

    public partial class History : FixtureElement
    {
        public static History FromXml(Fixture parent, XPathNavigator node) { throw new NotImplementedException(); }
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }

    public static partial class PersonalityHelper
    {
        public static string DebugApplication { get; set; }
    }
}
