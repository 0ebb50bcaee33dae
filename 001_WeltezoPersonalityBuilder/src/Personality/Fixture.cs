using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Validation;

namespace Weltezo.Personality
{
    /// <summary>
    /// How the fixture moves, as the R20 MIRROR line tells it: 1 = Mirror, 2 = Head, else Fixed.
    /// </summary>
    public enum FixtureType
    {
        Fixed,
        Mirror,
        Head
    }

    /// <summary>
    /// One personality: its attributes, modes, macros, palettes and history, read from and
    /// written to a .d4 file.
    /// </summary>
    public partial class Fixture : FixtureElement
    {
        private string shortName = string.Empty;
        private string company = string.Empty;

        public Fixture()
        {
            Attributes = new AttributeList(this);
            Modes = new ElementList<Mode>(this);
            Macros = new ElementList<Macro>(this);
            History = new ElementList<History>(this);
            Palettes = new ElementList<PaletteGroup>(this);
            Physical = new Physical(this);
            Manual = new Manual(this);
            Swatches = new FixtureResources.SwatchCollection(this);
            FileName = string.Empty;
        }

        /// <summary>
        /// A deep copy (an undo snapshot): every element is copied through its own copy
        /// constructor, attributes before modes so that mode attributes find their root attribute.
        /// The copy raises no events while it is built and keeps the source's IsDirty.
        /// </summary>
        public Fixture(Fixture source)
            : this()
        {
            IsLoading = true;
            Name = source.Name;
            ShortName = source.ShortName;
            Company = source.Company;
            FileName = source.FileName;
            Physical = new Physical(this, source.Physical);
            Manual = new Manual(this, source.Manual);
            foreach (History history in source.History)
            {
                History.Add(new History(this, history));
            }
            foreach (Attribute attribute in source.Attributes)
            {
                Attributes.Add(new Attribute(this, attribute));
            }
            foreach (Mode mode in source.Modes)
            {
                Modes.Add(new Mode(this, mode));
            }
            foreach (Macro macro in source.Macros)
            {
                Macros.Add(new Macro(this, macro));
            }
            foreach (PaletteGroup group in source.Palettes)
            {
                Palettes.Add(new PaletteGroup(group, this));
            }
            Swatches.ImportAll(source.Swatches);
            IsLoading = false;
            IsDirty = source.IsDirty;
        }

        /// <summary>
        /// Raised for every change of the fixture or of an element in it, except while it loads.
        /// </summary>
        public event EventHandler Changed;

        /// <summary>
        /// Raised, with null event arguments, when the fixture has been saved and so is clean.
        /// </summary>
        public event PropertyChangedEventHandler Clean;

        /// <summary>
        /// Raised when the fixture's Name changes.
        /// </summary>
        public event EventHandler FixtureNameChanged;

        [Category("General")]
        public string ShortName
        {
            get { return shortName; }
            set { SetField(ref shortName, value, "ShortName"); }
        }

        [Category("General")]
        [TypeConverter("Personality_Builder.ManufacturerList, PersonalityBuilder")]
        public string Company
        {
            get { return company; }
            set { SetField(ref company, value, "Company"); }
        }

        [Browsable(false)]
        public AttributeList Attributes { get; private set; }
        [Browsable(false)]
        public ElementList<Mode> Modes { get; private set; }
        [Browsable(false)]
        public ElementList<Macro> Macros { get; private set; }
        [Browsable(false)]
        public ElementList<History> History { get; private set; }
        [Browsable(false)]
        public ElementList<PaletteGroup> Palettes { get; private set; }
        [Browsable(false)]
        public Physical Physical { get; private set; }
        [Browsable(false)]
        public Manual Manual { get; private set; }
        [Browsable(false)]
        public FixtureResources.SwatchCollection Swatches { get; private set; }

        /// <summary>
        /// The .d4 file the fixture was loaded from or is saved to; empty when never saved.
        /// </summary>
        [Browsable(false)]
        public string FileName { get; set; }

        /// <summary>
        /// True once anything changed since the fixture was created, loaded or saved.
        /// </summary>
        [Browsable(false)]
        public bool IsDirty { get; set; }

        /// <summary>
        /// True while Load (or the copy constructor) fills the fixture.
        /// </summary>
        [Browsable(false)]
        public bool IsLoading { get; private set; }

        /// <summary>
        /// The attribute with this name, else the attribute whose Id has this text (condition
        /// keys are attribute ids); null when none.
        /// </summary>
        public Attribute LookupAttribute(string key)
        {
            return Attributes.FirstOrDefault(attribute => attribute.Name == key)
                ?? Attributes.FirstOrDefault(attribute => attribute.Id.ToString(CultureInfo.InvariantCulture) == key);
        }

        /// <summary>
        /// Called by every element of this fixture when it or one of its lists changed: marks the
        /// fixture dirty and raises Changed, except while it loads.
        /// </summary>
        internal void OnElementChanged()
        {
            if (IsLoading)
            {
                return;
            }
            IsDirty = true;
            var handler = Changed;
            if (handler != null)
            {
                handler(this, EventArgs.Empty);
            }
        }

        protected override void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);
            OnElementChanged();
            var handler = FixtureNameChanged;
            if (e.PropertyName == "Name" && handler != null && !IsLoading)
            {
                handler(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Reads the .d4 file into this fixture and makes it the fixture's FileName. What cannot
        /// be read (an unknown element, an unreadable value) is skipped and told in the returned
        /// messages; a file that is no personality throws.
        /// </summary>
        public ParseResults Load(string path)
        {
            var results = new ParseResults();
            var previous = ParseResults.Current;
            ParseResults.Current = results;
            IsLoading = true;
            try
            {
                XPathDocument document;
                using (Stream stream = File.OpenRead(path))
                using (XmlReader reader = XmlReader.Create(stream, new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore, XmlResolver = null }))
                {
                    document = new XPathDocument(reader, XmlSpace.None);
                }
                XPathNavigator root = document.CreateNavigator().SelectSingleNode("Fixture");
                if (root == null)
                {
                    throw new FormatException(string.Format("{0} holds no Fixture element", path));
                }
                Name = XmlForm.Text(root, "Name");
                ShortName = XmlForm.Text(root, "ShortName");
                Company = XmlForm.Text(root, "Company");
                foreach (XPathNavigator node in root.SelectChildren(XPathNodeType.Element))
                {
                    XPathNavigator child = node.Clone();
                    switch (child.Name)
                    {
                        case "Physical":
                            Physical = ParseResults.Try(() => Physical.FromXml(this, child)) ?? Physical;
                            break;
                        case "Manual":
                            Manual = ParseResults.Try(() => Manual.FromXml(this, child)) ?? Manual;
                            break;
                        case "History":
                            ParseResults.ReadInto(History, () => Weltezo.Personality.History.FromXml(this, child));
                            break;
                        case "Attribute":
                            ParseResults.ReadInto(Attributes, () => Attribute.FromXml(this, child));
                            break;
                        case "Mode":
                            ParseResults.ReadInto(Modes, () => Mode.FromXml(this, child));
                            break;
                        case "Macro":
                            ParseResults.ReadInto(Macros, () => Macro.FromXml(this, child));
                            break;
                        case "PaletteGroup":
                            ParseResults.ReadInto(Palettes, () => PaletteGroup.FromXml(this, child));
                            break;
                        case "Swatches":
                            ParseResults.Try<object>(() =>
                            {
                                Swatches.ReadXml(child);
                                return null;
                            });
                            break;
                        default:
                            results.Add(new ParseResult(string.Format("Unknown element {0} in Fixture \"{1}\" was skipped", child.Name, Name)));
                            break;
                    }
                }
                FileName = path;
            }
            finally
            {
                IsLoading = false;
                ParseResults.Current = previous;
            }
            IsDirty = false;
            return results;
        }

        /// <summary>
        /// Writes the fixture to FileName; a failure throws. Afterwards the fixture is clean and
        /// Clean is raised. The three flags keep the form the callers use (PersWiz passes True,
        /// True, True, the R20 converter True, False, True); no caller tells what they choose, and
        /// the whole fixture is always written whatever their values.
        /// </summary>
        public void Save(bool a, bool b, bool c)
        {
            using (Stream stream = File.Create(FileName))
            using (XmlWriter writer = XmlWriter.Create(stream, new XmlWriterSettings { Indent = true, Encoding = new UTF8Encoding(false) }))
            {
                writer.WriteStartDocument();
                WriteXml(writer);
                writer.WriteEndDocument();
            }
            IsDirty = false;
            var handler = Clean;
            if (handler != null)
            {
                handler(this, null);
            }
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("Fixture");
            XmlForm.Write(writer, "Name", Name);
            XmlForm.Write(writer, "ShortName", ShortName);
            XmlForm.Write(writer, "Company", Company);
            Physical.WriteXml(writer);
            Manual.WriteXml(writer);
            History.WriteXml(writer);
            Attributes.WriteXml(writer);
            Modes.WriteXml(writer);
            Macros.WriteXml(writer);
            foreach (PaletteGroup group in Palettes)
            {
                group.WriteXml(writer);
            }
            Swatches.WriteXml(writer);
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// The fixture's attributes, which the program also looks up by name.
    /// </summary>
    public class AttributeList : ElementList<Attribute>
    {
        public AttributeList(Fixture owner)
            : base(owner)
        {
        }

        /// <summary>
        /// True when an attribute has exactly this name.
        /// </summary>
        public bool Contains(string name)
        {
            return this.Any(attribute => attribute.Name == name);
        }

        /// <summary>
        /// The attributes whose name holds the text: "Colour" gives Colour1, Colour2 ….
        /// </summary>
        public IEnumerable<Attribute> FindByName(string text)
        {
            return this.Where(attribute => attribute.Name.Contains(text)).ToList();
        }
    }

    /// <summary>
    /// How the fixture moves.
    /// </summary>
    public partial class Physical : FixtureElement
    {
        private FixtureType type;
        private int panMax;
        private int tiltMax;

        internal Physical(Fixture parent)
        {
            Parent = parent;
            Hold(this, parent, true);
        }

        internal Physical(Fixture parent, Physical source)
            : this(parent)
        {
            type = source.Type;
            panMax = source.PanMax;
            tiltMax = source.TiltMax;
        }

        [Category("Movement")]
        public FixtureType Type
        {
            get { return type; }
            set { SetField(ref type, value, "Type"); }
        }

        /// <summary>
        /// Maximum pan movement in degrees.
        /// </summary>
        [Category("Movement")]
        public int PanMax
        {
            get { return panMax; }
            set { SetField(ref panMax, value, "PanMax"); }
        }

        /// <summary>
        /// Maximum tilt movement in degrees.
        /// </summary>
        [Category("Movement")]
        public int TiltMax
        {
            get { return tiltMax; }
            set { SetField(ref tiltMax, value, "TiltMax"); }
        }

        public static Physical FromXml(Fixture parent, XPathNavigator node)
        {
            var physical = new Physical(parent);
            physical.type = XmlForm.Enum(node, "Type", FixtureType.Fixed);
            physical.panMax = XmlForm.Int(node, "PanMax");
            physical.tiltMax = XmlForm.Int(node, "TiltMax");
            return physical;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("Physical");
            XmlForm.Write(writer, "Type", Type);
            XmlForm.Write(writer, "PanMax", PanMax);
            XmlForm.Write(writer, "TiltMax", TiltMax);
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// The manual's node of the fixture; the program shows it in the property grid only.
    /// </summary>
    public partial class Manual : FixtureElement
    {
        internal Manual(Fixture parent)
        {
            Parent = parent;
            Hold(this, parent, true);
        }

        internal Manual(Fixture parent, Manual source)
            : this(parent)
        {
        }

        public static Manual FromXml(Fixture parent, XPathNavigator node)
        {
            return new Manual(parent);
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("Manual");
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// One entry of the fixture's history: who changed it, when (dd-MM-yy) and why.
    /// </summary>
    public partial class History : FixtureElement
    {
        private string author = string.Empty;
        private string comment = string.Empty;
        private string date = string.Empty;

        public History(Fixture parent)
        {
            Parent = parent;
        }

        public History(Fixture parent, History source)
            : this(parent)
        {
            author = source.Author;
            comment = source.Comment;
            date = source.Date;
        }

        [Category("History")]
        public string Author
        {
            get { return author; }
            set { SetField(ref author, value, "Author"); }
        }

        [Category("History")]
        public string Comment
        {
            get { return comment; }
            set { SetField(ref comment, value, "Comment"); }
        }

        /// <summary>
        /// The day of the entry, as dd-MM-yy.
        /// </summary>
        [Category("History")]
        public string Date
        {
            get { return date; }
            set { SetField(ref date, value, "Date"); }
        }

        /// <summary>
        /// Stamps the entry with today's date, as the entry of the version being made.
        /// </summary>
        public void SetCurrentVersion()
        {
            Date = DateTime.Now.ToString("dd-MM-yy", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Takes the entry out of its fixture.
        /// </summary>
        public void Remove()
        {
            ((Fixture)Parent).History.Remove(this);
        }

        public static History FromXml(Fixture parent, XPathNavigator node)
        {
            var history = new History(parent);
            history.author = XmlForm.Text(node, "Author");
            history.comment = XmlForm.Text(node, "Comment");
            history.date = XmlForm.Text(node, "Date");
            return history;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("History");
            XmlForm.Write(writer, "Author", Author);
            XmlForm.Write(writer, "Comment", Comment);
            XmlForm.Write(writer, "Date", Date);
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// The program's settings kept in its config, and helpers shared by its parts.
    /// </summary>
    public static partial class PersonalityHelper
    {
        /// <summary>
        /// How DMX values are shown and typed; the values follow the order of the Tools > DMX
        /// Values menu.
        /// </summary>
        public enum DMXInputTypes
        {
            Decimal,
            Decimal8,
            Percent,
            Hex
        }

        /// <summary>
        /// What the program does at start; the values are the Tags of the startup menu items.
        /// </summary>
        public enum StartupTypes
        {
            Empty,
            Template,
            LastFile,
            Wizard
        }

        public static DMXInputTypes DMXInputType { get; set; }
        public static StartupTypes StartupType { get; set; } = StartupTypes.Template;
        public static bool SaveWheelMapping { get; set; }
        public static string DebugApplication { get; set; }

        /// <summary>
        /// The requested attribute Id, or the first Id above it that no sibling attribute uses.
        /// </summary>
        public static int AllocateAttributeId(IBindingList siblings, int requested)
        {
            var used = new HashSet<int>(siblings.OfType<Attribute>().Select(attribute => attribute.Id));
            while (used.Contains(requested))
            {
                requested++;
            }
            return requested;
        }

        /// <summary>
        /// The DMX value of a value in the function's range, laid linearly from RangeStart..RangeEnd
        /// onto DMXStart..DMXEnd and rounded; DMXStart for -1 (no value) or a one-value range. The
        /// third argument keeps the callers' form; no caller tells its meaning and it is not used.
        /// </summary>
        public static int FindDMX(Function function, int value, bool flag)
        {
            double rangeStart = Convert.ToDouble(function.RangeStart);
            double rangeEnd = Convert.ToDouble(function.RangeEnd);
            if (value == -1 || rangeEnd == rangeStart)
            {
                return function.DMXStart;
            }
            return (int)Math.Round(function.DMXStart + (value - rangeStart) / (rangeEnd - rangeStart) * (function.DMXEnd - function.DMXStart));
        }

        /// <summary>
        /// The pieces of one line of text: runs of non-blank characters, where a double-quoted
        /// run is one piece without its quotes. Null for null.
        /// </summary>
        public static string[] EnclosedString(string text)
        {
            if (text == null)
            {
                return null;
            }
            var pieces = new List<string>();
            var piece = new StringBuilder();
            bool quoted = false;
            bool inPiece = false;
            foreach (char character in text)
            {
                if (character == '"')
                {
                    quoted = !quoted;
                    inPiece = true;
                }
                else if (char.IsWhiteSpace(character) && !quoted)
                {
                    if (inPiece)
                    {
                        pieces.Add(piece.ToString());
                        piece.Clear();
                        inPiece = false;
                    }
                }
                else
                {
                    piece.Append(character);
                    inPiece = true;
                }
            }
            if (inPiece)
            {
                pieces.Add(piece.ToString());
            }
            return pieces.ToArray();
        }
    }
}
