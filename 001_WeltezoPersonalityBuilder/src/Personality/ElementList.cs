using System.Collections.Generic;
using System.ComponentModel;
using System.Xml;

namespace Weltezo.Personality
{
    /// <summary>
    /// A binding list whose items, while in it, are held by their parent, the Holder.
    /// </summary>
    public abstract class HeldList<T> : BindingList<T>
    {
        protected abstract object Holder { get; }

        protected override void InsertItem(int index, T item)
        {
            FixtureElement.Hold(item, Holder, true);
            base.InsertItem(index, item);
        }

        protected override void SetItem(int index, T item)
        {
            FixtureElement.Hold(this[index], Holder, false);
            FixtureElement.Hold(item, Holder, true);
            base.SetItem(index, item);
        }

        protected override void RemoveItem(int index)
        {
            FixtureElement.Hold(this[index], Holder, false);
            base.RemoveItem(index);
        }

        protected override void ClearItems()
        {
            foreach (T item in this)
            {
                FixtureElement.Hold(item, Holder, false);
            }
            base.ClearItems();
        }
    }

    /// <summary>
    /// The child list of an element: a binding list whose changes mark the owner's fixture as
    /// changed.
    /// </summary>
    public class ElementList<T> : HeldList<T>
    {
        public ElementList(FixtureElement owner)
        {
            Owner = owner;
        }

        [Browsable(false)]
        public FixtureElement Owner { get; private set; }

        protected override object Holder
        {
            get { return Owner; }
        }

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
            var fixture = FixtureElement.HeldFixture(Owner);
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
