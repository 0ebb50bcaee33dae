using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Conditions;

namespace Weltezo.Personality
{
    public abstract partial class WheelElement : FixtureElement
    {
        public int Page { get; set; }
        public string Bank { get; set; }
        public string Wheel { get; set; }
    }

    public partial class Attribute : WheelElement
    {
        public Attribute(Fixture parent)
        {
            Parent = parent;
            Functions = new ElementList<Function>(this);
            Conditions = new ElementList<Condition>(this);
        }
        public ElementList<Function> Functions { get; private set; }
        public ElementList<Condition> Conditions { get; private set; }
        public static Attribute FromXml(Fixture parent, XPathNavigator node) { throw new NotImplementedException(); }
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }
}
