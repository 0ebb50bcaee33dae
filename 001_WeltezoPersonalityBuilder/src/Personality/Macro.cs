using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Conditions;

namespace Weltezo.Personality
{
    public partial class Macro : FixtureElement
    {
        public static Macro FromXml(Fixture parent, XPathNavigator node) { throw new NotImplementedException(); }
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }

    public partial class MacroStep : FixtureElement
    {
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }
}
