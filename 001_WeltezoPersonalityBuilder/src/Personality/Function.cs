using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Conditions;

namespace Weltezo.Personality
{
    public partial class Function : FixtureElement
    {
        public static Function FromXml(Attribute parent, XPathNavigator node) { throw new NotImplementedException(); }
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }
}
