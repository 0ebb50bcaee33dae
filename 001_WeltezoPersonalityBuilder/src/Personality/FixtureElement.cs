using System;
using System.ComponentModel;
using System.Globalization;
using System.Xml;

namespace Weltezo.Personality
{
    /// <summary>
    /// What every element of a personality shows to the tree: a name.
    /// </summary>
    public interface IFixtureElement
    {
        string Name { get; }
    }

    /// <summary>
    /// Old and new value of a changed property, for listeners that need both.
    /// </summary>
    public class PersonalityPropertyChangedEventArgs<T> : PropertyChangedEventArgs
    {
        public PersonalityPropertyChangedEventArgs(string propertyName, T oldValue, T newValue)
            : base(propertyName)
        {
            OldValue = oldValue;
            NewValue = newValue;
        }

        public T OldValue { get; private set; }
        public T NewValue { get; private set; }
    }

    /// <summary>
    /// An element that its parent holds once it is added to it (FixtureElement, PaletteGroup).
    /// </summary>
    internal interface IHeldElement
    {
        object Parent { get; }

        bool IsHeld { get; set; }
    }

    /// <summary>
    /// Base of the personality's elements: a name, the element it belongs to, change
    /// notification that also marks the owning fixture as changed, and its own XML element.
    /// Elements keep reference equality.
    /// </summary>
    public abstract class FixtureElement : IFixtureElement, INotifyPropertyChanged, IHeldElement
    {
        private string name = string.Empty;
        private bool isHeld;

        [Category("General")]
        public virtual string Name
        {
            get { return name; }
            set { SetField(ref name, value ?? string.Empty, "Name"); }
        }

        /// <summary>
        /// The element this one belongs to; null for a template.
        /// </summary>
        [Browsable(false)]
        public object Parent { get; set; }

        /// <summary>
        /// The fixture at the top of the Parent chain, or null.
        /// </summary>
        [Browsable(false)]
        public Fixture Fixture
        {
            get
            {
                object item = this;
                while (item is FixtureElement && !(item is Fixture))
                {
                    item = ((FixtureElement)item).Parent;
                }
                return item as Fixture;
            }
        }

        bool IHeldElement.IsHeld
        {
            get { return isHeld; }
            set { isHeld = value; }
        }

        /// <summary>
        /// The fixture at the top of item's Parent chain when every element on the way is held by
        /// its parent, else null: an element being built, a copy among them, is not yet part of
        /// the fixture, and its changes are not the fixture's.
        /// </summary>
        internal static Fixture HeldFixture(object item)
        {
            var element = item as IHeldElement;
            while (element != null && !(element is Fixture))
            {
                if (!element.IsHeld)
                {
                    return null;
                }
                item = element.Parent;
                element = item as IHeldElement;
            }
            return item as Fixture;
        }

        /// <summary>
        /// Marks item as held, or no longer held, when owner is its parent.
        /// </summary>
        internal static void Hold(object item, object owner, bool held)
        {
            var element = item as IHeldElement;
            if (element != null && element.Parent == owner)
            {
                element.IsHeld = held;
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged(string propertyName)
        {
            OnPropertyChanged(new PropertyChangedEventArgs(propertyName));
        }

        protected void OnPropertyChanged<T>(string propertyName, T oldValue, T newValue)
        {
            OnPropertyChanged(new PersonalityPropertyChangedEventArgs<T>(propertyName, oldValue, newValue));
        }

        protected virtual void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            RaisePropertyChanged(e);
            var fixture = HeldFixture(this);
            if (fixture != null && fixture != this)
            {
                fixture.OnElementChanged();
            }
        }

        /// <summary>
        /// Tells the element's listeners alone, of a change that is another element's.
        /// </summary>
        protected void RaisePropertyChanged(PropertyChangedEventArgs e)
        {
            var handler = PropertyChanged;
            if (handler != null)
            {
                handler(this, e);
            }
        }

        /// <summary>
        /// Sets a field and raises PropertyChanged (with old and new value) when it changed.
        /// </summary>
        protected bool SetField<T>(ref T field, T value, string propertyName)
        {
            if (Equals(field, value))
            {
                return false;
            }
            T old = field;
            field = value;
            OnPropertyChanged(propertyName, old, value);
            return true;
        }

        public override string ToString()
        {
            return Name;
        }

        /// <summary>
        /// Writes this element as one XML element named after its class.
        /// </summary>
        public abstract void WriteXml(XmlWriter writer);
    }

    /// <summary>
    /// Helpers for the plain XML form: scalar values are XML attributes written in the invariant
    /// culture, child elements are nested XML elements.
    /// </summary>
    public static class XmlForm
    {
        public static string Text(System.Xml.XPath.XPathNavigator node, string name, string fallback = "")
        {
            var attribute = node.Clone();
            return attribute.MoveToAttribute(name, string.Empty) ? attribute.Value : fallback;
        }

        /// <summary>
        /// Reads an integer attribute; a value that is no number throws FormatException.
        /// </summary>
        public static int Int(System.Xml.XPath.XPathNavigator node, string name, int fallback = 0)
        {
            string text = Text(node, name, null);
            if (text == null)
            {
                return fallback;
            }
            int value;
            if (!int.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out value))
            {
                throw new FormatException(string.Format("{0} \"{1}\" of {2} \"{3}\" is not a number", name, text, node.Name, Text(node, "Name")));
            }
            return value;
        }

        public static bool Bool(System.Xml.XPath.XPathNavigator node, string name, bool fallback = false)
        {
            string text = Text(node, name, null);
            return text == null ? fallback : XmlConvert.ToBoolean(text.ToLowerInvariant());
        }

        public static T Enum<T>(System.Xml.XPath.XPathNavigator node, string name, T fallback) where T : struct
        {
            string text = Text(node, name, null);
            T value;
            if (text == null)
            {
                return fallback;
            }
            if (!System.Enum.TryParse(text, out value))
            {
                throw new FormatException(string.Format("{0} \"{1}\" of {2} \"{3}\" is not known", name, text, node.Name, Text(node, "Name")));
            }
            return value;
        }

        public static void Write(XmlWriter writer, string name, object value)
        {
            if (value != null)
            {
                writer.WriteAttributeString(name, Convert.ToString(value, CultureInfo.InvariantCulture));
            }
        }
    }
}
