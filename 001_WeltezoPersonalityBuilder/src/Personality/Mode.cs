using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Validation;

namespace Weltezo.Personality
{
    /// <summary>
    /// A DMX mode: the attributes it lays on channels and, for a fixture of cells, the cell
    /// master attributes and the cells, each of which repeats another mode.
    /// </summary>
    public partial class Mode : FixtureElement
    {
        private string pearlRef = string.Empty;

        public Mode(Fixture parent)
        {
            Parent = parent;
            Attributes = new ModeAttributeList(this);
            CellMaster = new ModeAttributeList(this);
            Cells = new ElementList<ModeCell>(this);
        }

        /// <summary>
        /// A copy of source for parent. Its mode attributes refer to parent's attributes of the
        /// same id; those parent does not hold are left out.
        /// </summary>
        public Mode(Fixture parent, Mode source)
            : this(parent)
        {
            Name = source.Name;
            PearlRef = source.PearlRef;
            CopyAttributes(source.Attributes, Attributes);
            CopyAttributes(source.CellMaster, CellMaster);
            foreach (ModeCell cell in source.Cells)
            {
                Cells.Add(new ModeCell(this, cell));
            }
        }

        private void CopyAttributes(ModeAttributeList source, ModeAttributeList target)
        {
            foreach (ModeAttribute attribute in source)
            {
                ModeAttribute copy = ModeAttribute.Copy(this, attribute);
                if (copy != null)
                {
                    target.Add(copy);
                }
            }
        }

        /// <summary>
        /// The mode's attributes; with cells, the compatibility attributes.
        /// </summary>
        [Browsable(false)]
        public ModeAttributeList Attributes { get; private set; }

        [Browsable(false)]
        public ModeAttributeList CellMaster { get; private set; }

        [Browsable(false)]
        public ElementList<ModeCell> Cells { get; private set; }

        /// <summary>
        /// The mode's reference on a Pearl console; never null.
        /// </summary>
        [Category("General")]
        public string PearlRef
        {
            get { return pearlRef; }
            set { SetField(ref pearlRef, value ?? string.Empty, "PearlRef"); }
        }

        /// <summary>
        /// The highest channel the mode uses.
        /// </summary>
        [Category("General")]
        public int Channels
        {
            get
            {
                var offsets = new HashSet<int>();
                GetUsedChannelOffsets(offsets, false);
                GetUsedChannelOffsets(offsets, true);
                return offsets.Count == 0 ? 0 : offsets.Max();
            }
        }

        public bool HasCells()
        {
            return Cells.Count > 0;
        }

        /// <summary>
        /// Adds to offsets every channel used by the mode's attributes, or with cellMaster by
        /// the cell master attributes and the cells.
        /// </summary>
        public void GetUsedChannelOffsets(HashSet<int> offsets, bool cellMaster)
        {
            foreach (ModeAttribute attribute in cellMaster ? CellMaster : Attributes)
            {
                offsets.UnionWith(attribute.GetChannelOffsets());
            }
            if (cellMaster)
            {
                foreach (ModeCell cell in Cells)
                {
                    foreach (int offset in cell.GetLinkedChannelOffsets())
                    {
                        offsets.Add(cell.ChannelOffset + offset - 1);
                    }
                }
            }
        }

        /// <summary>
        /// The channel after the last one used by the chosen list (the cell master and cells, or
        /// the attributes); 1 when it uses none.
        /// </summary>
        public int GetFirstFreeChannelOffset(bool cellMaster)
        {
            var offsets = new HashSet<int>();
            GetUsedChannelOffsets(offsets, cellMaster);
            return offsets.Count == 0 ? 1 : offsets.Max() + 1;
        }

        /// <summary>
        /// Appends a cell that repeats the mode named modeName. With addAttributeLinks it links
        /// each attribute of that mode; with autoOffset it starts after the last used channel of
        /// the cell master and cells.
        /// </summary>
        public void AddCell(string modeName, bool addAttributeLinks, bool autoOffset)
        {
            var cell = new ModeCell(this);
            cell.Id = Cells.Count == 0 ? 1 : Cells.Max(c => c.Id) + 1;
            cell.Name = "Cell " + cell.Id.ToString(CultureInfo.InvariantCulture);
            cell.ModeName = modeName;
            if (autoOffset)
            {
                cell.ChannelOffset = GetFirstFreeChannelOffset(true);
            }
            Mode link = cell.ModeLink;
            if (addAttributeLinks && link != null)
            {
                foreach (ModeAttribute attribute in link.Attributes)
                {
                    cell.AttributeLinks.Add(new AttributeLink(cell) { AttributeId = attribute.Id, Name = attribute.Name });
                }
            }
            Cells.Add(cell);
        }

        /// <summary>
        /// Lays the attributes, and the cell master attributes followed by the cells, on
        /// consecutive channels from 1.
        /// </summary>
        public void AutoOffset()
        {
            Attributes.AutoOffset();
            int next = CellMaster.AutoOffset();
            foreach (ModeCell cell in Cells)
            {
                cell.ChannelOffset = next;
                next += cell.Channels;
            }
        }

        /// <summary>
        /// Takes the mode out of its fixture.
        /// </summary>
        public void Remove()
        {
            ((Fixture)Parent).Modes.Remove(this);
        }

        public static Mode FromXml(Fixture parent, XPathNavigator node)
        {
            var mode = new Mode(parent);
            mode.Name = XmlForm.Text(node, "Name");
            mode.PearlRef = XmlForm.Text(node, "PearlRef");
            mode.ReadAttributes(node, "Attributes", mode.Attributes);
            mode.ReadAttributes(node, "CellMaster", mode.CellMaster);
            foreach (XPathNavigator child in node.SelectChildren("ModeCell", string.Empty))
            {
                ParseResults.ReadInto(mode.Cells, () => ModeCell.FromXml(mode, child));
            }
            return mode;
        }

        private void ReadAttributes(XPathNavigator node, string listName, ModeAttributeList list)
        {
            foreach (XPathNavigator child in node.Select(listName + "/ModeAttribute"))
            {
                ParseResults.ReadInto(list, () => ModeAttribute.FromXml(this, child));
            }
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("Mode");
            XmlForm.Write(writer, "Name", Name);
            XmlForm.Write(writer, "PearlRef", PearlRef);
            writer.WriteStartElement("Attributes");
            Attributes.WriteXml(writer);
            writer.WriteEndElement();
            writer.WriteStartElement("CellMaster");
            CellMaster.WriteXml(writer);
            writer.WriteEndElement();
            Cells.WriteXml(writer);
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// The mode attributes of a mode (Mode.Attributes, Mode.CellMaster).
    /// </summary>
    public class ModeAttributeList : ElementList<ModeAttribute>
    {
        public ModeAttributeList(Mode owner)
            : base(owner)
        {
        }

        /// <summary>
        /// Lays the attributes, in list order, on consecutive channels from 1, each on as many
        /// channels as its resolution has bytes. Returns the channel after the last.
        /// </summary>
        public int AutoOffset()
        {
            int next = 1;
            foreach (ModeAttribute attribute in this)
            {
                int count = (int)attribute.Resolution;
                attribute.ChannelOffset = string.Join(",", Enumerable.Range(next, count));
                next += count;
            }
            return next;
        }
    }

    public static class ModeAttributeListExtensions
    {
        /// <summary>
        /// The mode attribute whose root attribute has this id, or null.
        /// </summary>
        public static ModeAttribute LookupId(this BindingList<ModeAttribute> list, int id)
        {
            return list.FirstOrDefault(attribute => attribute.Id == id);
        }
    }

    /// <summary>
    /// An attribute of the fixture as a mode places it: on which channels, at which resolution.
    /// </summary>
    public partial class ModeAttribute : WheelElement
    {
        private Attribute rootAttribute;
        private int attributeId;
        private string channelOffset = string.Empty;
        private ResolutionValues resolution;
        private bool allowCustomWheel;

        /// <summary>
        /// Places root in mode at root's resolution and wheel.
        /// </summary>
        public ModeAttribute(Mode mode, Attribute root)
        {
            Parent = mode;
            rootAttribute = root;
            if (root != null)
            {
                attributeId = root.Id;
                resolution = root.MaxResolution;
                Page = root.Page;
                Bank = root.Bank;
                Wheel = root.Wheel;
                root.PropertyChanged += RootAttribute_PropertyChanged;
            }
        }

        /// <summary>
        /// A copy of source for mode, on mode's fixture attribute of the same id; null when that
        /// fixture has none.
        /// </summary>
        internal static ModeAttribute Copy(Mode mode, ModeAttribute source)
        {
            Attribute root = source.RootAttribute;
            Fixture fixture = mode.Fixture;
            if (fixture != null)
            {
                root = fixture.Attributes.FirstOrDefault(a => a.Id == source.Id);
                if (root == null)
                {
                    return null;
                }
            }
            var copy = new ModeAttribute(mode, root);
            copy.attributeId = source.Id;
            copy.channelOffset = source.channelOffset;
            copy.resolution = source.resolution;
            copy.allowCustomWheel = source.allowCustomWheel;
            copy.Page = source.Page;
            copy.Bank = source.Bank;
            copy.Wheel = source.Wheel;
            return copy;
        }

        private void RootAttribute_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "Name" || e.PropertyName == "Group")
            {
                RaisePropertyChanged(new PropertyChangedEventArgs(e.PropertyName));
            }
        }

        /// <summary>
        /// The fixture's attribute this one places.
        /// </summary>
        [Browsable(false)]
        public Attribute RootAttribute
        {
            get { return rootAttribute; }
        }

        /// <summary>
        /// The id of the root attribute.
        /// </summary>
        [Category("General")]
        public int Id
        {
            get { return rootAttribute == null ? attributeId : rootAttribute.Id; }
        }

        /// <summary>
        /// The root attribute's name.
        /// </summary>
        [ReadOnly(true)]
        public override string Name
        {
            get { return rootAttribute == null ? base.Name : rootAttribute.Name; }
            set { base.Name = value; }
        }

        /// <summary>
        /// The channels, as a comma list such as "5,6".
        /// </summary>
        [Category("DMX")]
        public string ChannelOffset
        {
            get { return channelOffset; }
            set { SetField(ref channelOffset, value ?? string.Empty, "ChannelOffset"); }
        }

        /// <summary>
        /// As a number, the count of channels the attribute takes.
        /// </summary>
        [Category("DMX")]
        public ResolutionValues Resolution
        {
            get { return resolution; }
            set { SetField(ref resolution, value, "Resolution"); }
        }

        [Category("Wheel")]
        public bool AllowCustomWheel
        {
            get { return allowCustomWheel; }
            set { SetField(ref allowCustomWheel, value, "AllowCustomWheel"); }
        }

        /// <summary>
        /// The channels of ChannelOffset; entries that are no number are left out.
        /// </summary>
        public IEnumerable<int> GetChannelOffsets()
        {
            foreach (string entry in channelOffset.Split(','))
            {
                int offset;
                if (int.TryParse(entry.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out offset))
                {
                    yield return offset;
                }
            }
        }

        /// <summary>
        /// The first channel, the order of the channel list; 0 when none is set.
        /// </summary>
        public int GetAttributeSortIndex()
        {
            return GetChannelOffsets().FirstOrDefault();
        }

        /// <summary>
        /// Takes the mode attribute out of its mode's attributes or cell master.
        /// </summary>
        public void Remove()
        {
            if (!((Mode)Parent).Attributes.Remove(this))
            {
                ((Mode)Parent).CellMaster.Remove(this);
            }
        }

        /// <summary>
        /// Reads a mode attribute; its root is the attribute of the mode's fixture with the id
        /// read (a template mode, without fixture, keeps the id alone).
        /// </summary>
        public static ModeAttribute FromXml(Mode parent, XPathNavigator node)
        {
            int id = XmlForm.Int(node, "Attribute");
            Attribute root = null;
            Fixture fixture = parent == null ? null : parent.Fixture;
            if (fixture != null)
            {
                root = fixture.Attributes.FirstOrDefault(a => a.Id == id);
                if (root == null)
                {
                    throw new FormatException(string.Format("ModeAttribute of mode \"{0}\" refers to attribute {1}, which the fixture does not hold", parent.Name, id));
                }
            }
            var attribute = new ModeAttribute(parent, root);
            attribute.attributeId = id;
            attribute.channelOffset = XmlForm.Text(node, "ChannelOffset");
            attribute.resolution = XmlForm.Enum(node, "Resolution", attribute.resolution);
            attribute.allowCustomWheel = XmlForm.Bool(node, "AllowCustomWheel");
            attribute.Page = XmlForm.Int(node, "Page", attribute.Page);
            attribute.Bank = XmlForm.Text(node, "Bank", attribute.Bank);
            attribute.Wheel = XmlForm.Text(node, "Wheel", attribute.Wheel);
            return attribute;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("ModeAttribute");
            XmlForm.Write(writer, "Attribute", Id);
            XmlForm.Write(writer, "ChannelOffset", ChannelOffset);
            XmlForm.Write(writer, "Resolution", Resolution);
            XmlForm.Write(writer, "AllowCustomWheel", AllowCustomWheel);
            XmlForm.Write(writer, "Page", Page);
            XmlForm.Write(writer, "Bank", Bank);
            XmlForm.Write(writer, "Wheel", Wheel);
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// A cell of a mode: another mode, repeated from a channel of this one.
    /// </summary>
    [TypeConverter(typeof(Converters.ModeCellPropertyFilter))]
    public partial class ModeCell : FixtureElement
    {
        private int id;
        private string modeName = string.Empty;
        private int channelOffset;
        private int position;

        public ModeCell(Mode parent)
        {
            Parent = parent;
            AttributeLinks = new ElementList<AttributeLink>(this);
        }

        public ModeCell(Mode parent, ModeCell source)
            : this(parent)
        {
            Name = source.Name;
            id = source.id;
            modeName = source.modeName;
            channelOffset = source.channelOffset;
            position = source.position;
            foreach (AttributeLink link in source.AttributeLinks)
            {
                AttributeLinks.Add(new AttributeLink(this) { AttributeId = link.AttributeId, Name = link.Name });
            }
        }

        [Category("General")]
        public int Id
        {
            get { return id; }
            set { SetField(ref id, value, "Id"); }
        }

        /// <summary>
        /// The name of the mode the cell repeats.
        /// </summary>
        [Category("General")]
        public string ModeName
        {
            get { return modeName; }
            set { SetField(ref modeName, value ?? string.Empty, "ModeName"); }
        }

        /// <summary>
        /// The fixture's mode named ModeName, or null.
        /// </summary>
        [Category("General")]
        public Mode ModeLink
        {
            get
            {
                Fixture fixture = Fixture;
                return fixture == null ? null : fixture.Modes.FirstOrDefault(mode => mode.Name == modeName);
            }
        }

        /// <summary>
        /// The first channel of the cell.
        /// </summary>
        [Category("DMX")]
        public int ChannelOffset
        {
            get { return channelOffset; }
            set { SetField(ref channelOffset, value, "ChannelOffset"); }
        }

        /// <summary>
        /// The channels the cell takes: the last channel its mode uses.
        /// </summary>
        [Category("DMX")]
        public int Channels
        {
            get { return GetLinkedChannelOffsets().DefaultIfEmpty(0).Max(); }
        }

        /// <summary>
        /// The place of the cell in the fixture's layout of cells.
        /// </summary>
        [Category("General")]
        public int Position
        {
            get { return position; }
            set { SetField(ref position, value, "Position"); }
        }

        [Category("Advanced")]
        public ElementList<AttributeLink> AttributeLinks { get; private set; }

        /// <summary>
        /// The names of the attribute links, comma separated.
        /// </summary>
        [Category("Advanced")]
        public string AttributeLinksString
        {
            get { return string.Join(", ", AttributeLinks.Select(link => link.Name)); }
        }

        /// <summary>
        /// The channels used by the attributes of the cell's mode, from 1.
        /// </summary>
        internal IEnumerable<int> GetLinkedChannelOffsets()
        {
            var offsets = new HashSet<int>();
            Mode link = ModeLink;
            if (link != null)
            {
                link.GetUsedChannelOffsets(offsets, false);
            }
            return offsets;
        }

        /// <summary>
        /// Takes the cell out of its mode.
        /// </summary>
        public void Remove()
        {
            ((Mode)Parent).Cells.Remove(this);
        }

        public static ModeCell FromXml(Mode parent, XPathNavigator node)
        {
            var cell = new ModeCell(parent);
            cell.Name = XmlForm.Text(node, "Name");
            cell.id = XmlForm.Int(node, "Id");
            cell.modeName = XmlForm.Text(node, "ModeName");
            cell.channelOffset = XmlForm.Int(node, "ChannelOffset");
            cell.position = XmlForm.Int(node, "Position");
            foreach (XPathNavigator child in node.SelectChildren("AttributeLink", string.Empty))
            {
                ParseResults.ReadInto(cell.AttributeLinks, () => AttributeLink.FromXml(cell, child));
            }
            return cell;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("ModeCell");
            XmlForm.Write(writer, "Name", Name);
            XmlForm.Write(writer, "Id", Id);
            XmlForm.Write(writer, "ModeName", ModeName);
            XmlForm.Write(writer, "ChannelOffset", ChannelOffset);
            XmlForm.Write(writer, "Position", Position);
            AttributeLinks.WriteXml(writer);
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// Links a cell to an attribute of the mode it repeats.
    /// </summary>
    public partial class AttributeLink : FixtureElement
    {
        private int attributeId = -1;

        public AttributeLink(ModeCell cell)
        {
            Name = "Attribute Link";
            Parent = cell;
        }

        /// <summary>
        /// The id of the linked attribute; -1 for none.
        /// </summary>
        [Category("General")]
        public int AttributeId
        {
            get { return attributeId; }
            set { SetField(ref attributeId, value, "AttributeId"); }
        }

        /// <summary>
        /// Takes the link out of its cell.
        /// </summary>
        public void Remove()
        {
            ((ModeCell)Parent).AttributeLinks.Remove(this);
        }

        public static AttributeLink FromXml(ModeCell parent, XPathNavigator node)
        {
            var link = new AttributeLink(parent);
            link.Name = XmlForm.Text(node, "Name");
            link.attributeId = XmlForm.Int(node, "AttributeId", -1);
            return link;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("AttributeLink");
            XmlForm.Write(writer, "Name", Name);
            XmlForm.Write(writer, "AttributeId", AttributeId);
            writer.WriteEndElement();
        }
    }
}

namespace Weltezo.Personality.Converters
{
    /// <summary>
    /// Shows a mode cell's properties without those of category "Advanced" while
    /// ShowAdvancedProperties is off.
    /// </summary>
    public class ModeCellPropertyFilter : TypeConverter
    {
        public static bool ShowAdvancedProperties { get; set; } = true;

        public override bool GetPropertiesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, System.Attribute[] attributes)
        {
            PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(value, attributes);
            if (ShowAdvancedProperties)
            {
                return properties;
            }
            return new PropertyDescriptorCollection(properties.Cast<PropertyDescriptor>().Where(property => property.Category != "Advanced").ToArray());
        }
    }
}
