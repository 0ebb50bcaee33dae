/*
 * Models a fixture's palettes as a three-level tree: a PaletteGroup is the list of its Palettes,
 * and each Palette's Code lists PaletteSets that each set one attribute to one function at a
 * level. Trees are built in one of two ways: copy constructors that deep-copy every level under
 * new parents, or FromXml methods that read the same element names WriteXml writes. On a round
 * trip, names, ids, numbers, levels and colour are kept. Edits to a group reach its
 * PropertyChanged listeners and the fixture found through FixtureElement.HeldFixture.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Validation;

namespace Weltezo.Personality
{
    /// <summary>
    /// A group of palettes; it is itself the list of its palettes.
    /// </summary>
    public partial class PaletteGroup : HeldList<Palette>, IFixtureElement, INotifyPropertyChanged, IHeldElement
    {
        /// <summary>
        /// Never null, because the Name setter turns null into an empty string.
        /// </summary>
        private string name = string.Empty;
        /// <summary>
        /// Backs IHeldElement.IsHeld, which can be read and set only through the interface.
        /// </summary>
        private bool isHeld;

        public PaletteGroup(Fixture parent)
        {
            Parent = parent;
        }

        /// <summary>
        /// Deep copy: every palette is rebuilt with this group as its parent, keeping its name,
        /// number, id and settings. The parent fixture is passed separately, so the copy can belong
        /// to a different fixture.
        /// </summary>
        public PaletteGroup(PaletteGroup source, Fixture parent)
            : this(parent)
        {
            // Written to the field, so the copy raises no change event.
            name = source.Name;
            foreach (Palette palette in source)
            {
                Add(new Palette(this, palette));
            }
        }

        [Category("General")]
        public string Name
        {
            get { return name; }
            set
            {
                string old = name;
                // Mapping null to empty means that assigning null over an empty name counts as no
                // change.
                value = value ?? string.Empty;
                // The event fires only on a real change, so assigning the same name is silent.
                if (old != value)
                {
                    name = value;
                    OnPropertyChanged(new PersonalityPropertyChangedEventArgs<string>("Name", old, value));
                }
            }
        }

        /// <summary>
        /// The fixture the group belongs to; null for a template.
        /// </summary>
        [Browsable(false)]
        public object Parent { get; set; }

        /// <summary>
        /// The group names itself as the holder of its palettes.
        /// </summary>
        protected override object Holder
        {
            get { return this; }
        }

        bool IHeldElement.IsHeld
        {
            get { return isHeld; }
            set { isHeld = value; }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        private void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            var handler = PropertyChanged;
            if (handler != null)
            {
                handler(this, e);
            }
            // Runs after the listeners. A group with no held fixture, such as a template, notifies
            // only its listeners.
            var fixture = FixtureElement.HeldFixture(this);
            if (fixture != null)
            {
                fixture.OnElementChanged();
            }
        }

        protected override void OnListChanged(ListChangedEventArgs e)
        {
            base.OnListChanged(e);
            var fixture = FixtureElement.HeldFixture(this);
            // ItemChanged is left out here, so only structural changes such as adds, removes and
            // resets mark the fixture changed from this path.
            if (fixture != null && e.ListChangedType != ListChangedType.ItemChanged)
            {
                fixture.OnElementChanged();
            }
        }

        public override string ToString()
        {
            return Name;
        }

        /// <summary>
        /// Takes the group out of its fixture.
        /// </summary>
        public void Remove()
        {
            ((Fixture)Parent).Palettes.Remove(this);
        }

        public static PaletteGroup FromXml(Fixture parent, XPathNavigator node)
        {
            var group = new PaletteGroup(parent);
            // Set through the field, not Name, so reading raises no PropertyChanged and no fixture
            // notification.
            group.name = XmlForm.Text(node, "Name");
            foreach (XPathNavigator child in node.SelectChildren("Palette", string.Empty))
            {
                // Each Palette child is parsed inside ParseResults.ReadInto, which receives the
                // parse as a delegate and the group as its target.
                ParseResults.ReadInto(group, () => Palette.FromXml(group, child));
            }
            return group;
        }

        public void WriteXml(XmlWriter writer)
        {
            // The element names written here are the ones FromXml selects, which keeps a round
            // trip consistent.
            writer.WriteStartElement("PaletteGroup");
            XmlForm.Write(writer, "Name", Name);
            foreach (Palette palette in this)
            {
                palette.WriteXml(writer);
            }
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// A palette: attributes set to functions, recalled together.
    /// </summary>
    public partial class Palette : FixtureElement
    {
        private int number;
        private int id;

        /// <summary>
        /// Every other constructor chains here, so each palette gets its parent and a Code list
        /// owned by this palette before anything is added.
        /// </summary>
        private Palette(PaletteGroup group)
        {
            Parent = group;
            Code = new PaletteCode(this);
        }

        /// <summary>
        /// A palette named after function that sets its attribute to it at level, with the next
        /// free id of the group.
        /// </summary>
        public Palette(PaletteGroup group, Function function, int level)
            : this(group)
        {
            Name = function.Name;
            // The next id is one past the highest in the group, or 1 when the group is empty. For
            // ids 1, 4 and 2 the new palette gets 5, so gaps are never refilled.
            id = group.Count == 0 ? 1 : group.Max(palette => palette.Id) + 1;
            // With a null function, PaletteCode.Add adds nothing, and the palette stays named but
            // has empty code.
            AddFunction(function, level);
        }

        public Palette(PaletteGroup group, Palette source)
            : this(group)
        {
            Name = source.Name;
            // Fields are copied directly, so the copy triggers no SetField notifications.
            number = source.number;
            id = source.id;
            // Each setting is rebuilt with this palette as its parent, so the copy shares no
            // PaletteSet with its source.
            foreach (PaletteSet set in source.Code)
            {
                Code.Add(new PaletteSet(this, set));
            }
        }

        [Category("General")]
        public int Number
        {
            get { return number; }
            set { SetField(ref number, value, "Number"); }
        }

        [Category("General")]
        public int Id
        {
            get { return id; }
            set { SetField(ref id, value, "Id"); }
        }

        /// <summary>
        /// The settings of the palette, one an attribute.
        /// </summary>
        [Browsable(false)]
        public PaletteCode Code { get; private set; }

        public void AddFunction(Function function)
        {
            // Level 0 is the default level.
            AddFunction(function, 0);
        }

        public void AddFunction(Function function, int level)
        {
            Code.Add(function, level);
        }

        /// <summary>
        /// Takes the palette out of its group.
        /// </summary>
        public void Remove()
        {
            ((PaletteGroup)Parent).Remove(this);
        }

        public static Palette FromXml(PaletteGroup parent, XPathNavigator node)
        {
            var palette = new Palette(parent);
            palette.Name = XmlForm.Text(node, "Name");
            palette.id = XmlForm.Int(node, "Id");
            palette.number = XmlForm.Int(node, "Number");
            foreach (XPathNavigator child in node.SelectChildren("PaletteSet", string.Empty))
            {
                // Settings are read into the palette's Code list, with the palette passed as their
                // parent.
                ParseResults.ReadInto(palette.Code, () => PaletteSet.FromXml(palette, child));
            }
            return palette;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("Palette");
            XmlForm.Write(writer, "Name", Name);
            XmlForm.Write(writer, "Id", Id);
            XmlForm.Write(writer, "Number", Number);
            // The settings are written inside the Palette element, which is where FromXml looks
            // for PaletteSet children.
            Code.WriteXml(writer);
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// The settings of a palette (Palette.Code).
    /// </summary>
    public class PaletteCode : ElementList<PaletteSet>
    {
        public PaletteCode(Palette owner)
            : base(owner)
        {
        }

        /// <summary>
        /// Sets function's attribute to function at level, in place of an earlier setting of
        /// that attribute. A null function (none found) adds nothing.
        /// </summary>
        public void Add(Function function, int level)
        {
            if (function == null)
            {
                return;
            }
            // The set is built first so that its AttributeId, taken from the function's parent,
            // can be used for matching.
            var set = new PaletteSet((Palette)Owner, function, level);
            // Matching is by AttributeId, so the list holds at most one set per attribute id. A
            // function whose parent is not an Attribute yields -1, so two such functions replace
            // each other.
            PaletteSet earlier = this.FirstOrDefault(s => s.AttributeId == set.AttributeId);
            if (earlier == null)
            {
                Add(set);
            }
            else
            {
                // A replacement keeps the earlier setting's position in the list.
                this[IndexOf(earlier)] = set;
            }
        }

        /// <summary>
        /// The colour of the first setting whose function has one; Color.Empty when none has.
        /// </summary>
        public Color GetColor()
        {
            // Order matters here. If two settings have colours, the one earlier in the list wins,
            // and a replaced setting keeps its slot.
            PaletteSet set = this.FirstOrDefault(s => s.Colour.HasValue);
            return set == null ? Color.Empty : set.Colour.Value;
        }
    }

    /// <summary>
    /// One setting of a palette: an attribute, by id, set to one of its functions at a level.
    /// </summary>
    public partial class PaletteSet : FixtureElement
    {
        /// <summary>
        /// -1 stands for "no attribute". FromXml uses the same default when AttributeId is missing.
        /// </summary>
        private int attributeId = -1;
        private int functionId = -1;
        private int level;

        private PaletteSet(Palette parent)
        {
            Parent = parent;
        }

        internal PaletteSet(Palette parent, Function function, int level)
            : this(parent)
        {
            var attribute = function.Parent as Attribute;
            // A function under an attribute is named "attribute: function", so attribute "Colour"
            // and function "Red" give "Colour: Red". Otherwise the function name is used alone.
            Name = attribute == null ? function.Name : attribute.Name + ": " + function.Name;
            attributeId = attribute == null ? -1 : attribute.Id;
            functionId = function.Id;
            this.level = level;
            // The colour is captured once, at creation, and is not refreshed if the function
            // changes later.
            Colour = function.GetColor();
        }

        internal PaletteSet(Palette parent, PaletteSet source)
            : this(parent)
        {
            Name = source.Name;
            attributeId = source.attributeId;
            functionId = source.functionId;
            level = source.level;
            // The colour is copied along with the ids, so the copy keeps it without needing the
            // function.
            Colour = source.Colour;
        }

        [Category("General")]
        public int AttributeId
        {
            get { return attributeId; }
            set { SetField(ref attributeId, value, "AttributeId"); }
        }

        [Category("General")]
        public int FunctionId
        {
            get { return functionId; }
            set { SetField(ref functionId, value, "FunctionId"); }
        }

        [Category("General")]
        public int Level
        {
            get { return level; }
            set { SetField(ref level, value, "Level"); }
        }

        /// <summary>
        /// The colour of the function when it was set, kept so that a template palette has it.
        /// </summary>
        internal Color? Colour { get; private set; }

        /// <summary>
        /// Takes the set out of its palette.
        /// </summary>
        public void Remove()
        {
            ((Palette)Parent).Code.Remove(this);
        }

        public static PaletteSet FromXml(Palette parent, XPathNavigator node)
        {
            var set = new PaletteSet(parent);
            set.Name = XmlForm.Text(node, "Name");
            // The -1 defaults match the field initialisers, so a missing element reads the same as
            // a fresh set.
            set.attributeId = XmlForm.Int(node, "AttributeId", -1);
            set.functionId = XmlForm.Int(node, "FunctionId", -1);
            set.level = XmlForm.Int(node, "Level");
            // A null default tells a missing Colour apart from a present one, and leaves Colour
            // null when it is absent.
            string colour = XmlForm.Text(node, "Colour", null);
            if (colour != null)
            {
                // Expects "red,green,blue". For example, "255,128,0" becomes an opaque colour with
                // those components, and any extra parts are ignored.
                string[] parts = colour.Split(',');
                try
                {
                    // Too few parts, a non-number, or a component outside 0 to 255 all throw
                    // inside this try block.
                    set.Colour = Color.FromArgb(int.Parse(parts[0], CultureInfo.InvariantCulture), int.Parse(parts[1], CultureInfo.InvariantCulture), int.Parse(parts[2], CultureInfo.InvariantCulture));
                }
                catch (Exception ex)
                {
                    // Each of those failures is rethrown as a FormatException that names the text
                    // and the set, keeping the cause as the inner exception.
                    throw new FormatException(string.Format("Colour \"{0}\" of PaletteSet \"{1}\" is not \"red,green,blue\"", colour, set.Name), ex);
                }
            }
            return set;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("PaletteSet");
            XmlForm.Write(writer, "Name", Name);
            XmlForm.Write(writer, "AttributeId", AttributeId);
            XmlForm.Write(writer, "FunctionId", FunctionId);
            XmlForm.Write(writer, "Level", Level);
            // When there is no colour, nothing is written, so reading back gives null again.
            if (Colour.HasValue)
            {
                // Only R, G and B are written, and alpha is dropped, so the value reads back as an
                // opaque colour. The invariant culture keeps the numbers in the form that FromXml
                // parses.
                XmlForm.Write(writer, "Colour", string.Format(CultureInfo.InvariantCulture, "{0},{1},{2}", Colour.Value.R, Colour.Value.G, Colour.Value.B));
            }
            writer.WriteEndElement();
        }
    }
}
