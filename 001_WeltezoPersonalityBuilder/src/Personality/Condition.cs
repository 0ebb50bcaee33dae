using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml;

namespace Weltezo.Personality.Conditions
{
    public partial class Condition : FixtureElement, IEnumerable<Function>
    {
        public IEnumerator<Function> GetEnumerator() { throw new NotImplementedException(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
        public IBindingList ToBindingList() { throw new NotImplementedException(); }
        public override void WriteXml(XmlWriter writer) { throw new NotImplementedException(); }
    }
}
