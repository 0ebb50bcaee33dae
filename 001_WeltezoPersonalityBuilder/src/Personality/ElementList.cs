using System.Collections.Generic;
using System.ComponentModel;
using System.Xml;

namespace Weltezo.Personality
{
    /// <summary>
    /// The child list of an element: a binding list whose changes mark the owner's fixture as
    /// changed.
    /// </summary>
    public class ElementList<T> : BindingList<T>
    {
        public ElementList(FixtureElement owner)
        {
            Owner = owner;
        }

        [Browsable(false)]
        public FixtureElement Owner { get; private set; }

        /// <summary>
        /// The owning element, under the name the program's code reads it by.
        /// </summary>
        [Browsable(false)]
        public object Parent
        {
            get { return Owner; }
        }

        protected override void OnListChanged(ListChangedEventArgs e)
        {
            base.OnListChanged(e);
            var fixture = Owner == null ? null : Owner.Fixture;
            if (fixture != null && e.ListChangedType != ListChangedType.ItemChanged)
            {
                fixture.OnElementChanged();
            }
        }

        public void AddRange(IEnumerable<T> items)
        {
            foreach (T item in items)
            {
                Add(item);
            }
        }

        internal void WriteXml(XmlWriter writer)
        {
            foreach (T item in this)
            {
                var element = item as FixtureElement;
                if (element != null)
                {
                    element.WriteXml(writer);
                }
            }
        }
    }
}
