using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Conditions;

namespace Weltezo.Personality
{
    public partial class Mode : FixtureElement
    {
        public Mode(Fixture parent)
        {
            Parent = parent;
            Attributes = new ElementList<ModeAttribute>(this);
            CellMaster = new ElementList<ModeAttribute>(this);
            Cells = new ElementList<ModeCell>(this);
        }
        public ElementList<ModeAttribute> Attributes { get; private set; }
        public ElementList<ModeAttribute> CellMaster { get; private set; }
        public ElementList<ModeCell> Cells { get; private set; }
        public static Mode FromXml(Fixture parent, XPathNavigator node) { throw new NotImplementedException(); }
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }

    public partial class ModeAttribute : WheelElement
    {
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }

    public partial class ModeCell : FixtureElement
    {
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }

    public partial class AttributeLink : FixtureElement
    {
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }
}
