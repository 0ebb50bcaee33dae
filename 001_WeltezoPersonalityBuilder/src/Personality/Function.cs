using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Builder.Extensions;
using Weltezo.Personality.Converters;
using Weltezo.Personality.FixtureResources;

namespace Weltezo.Personality
{
    /// <summary>
    /// How a function's range values are shown.
    /// </summary>
    public enum DisplayTextFormat
    {
        None,
        Percentage,
        FunctionName
    }

    /// <summary>
    /// The range display of a function.
    /// </summary>
    [TypeConverter(typeof(DisplayFormatConverter))]
    public class DisplayText
    {
        public DisplayText(DisplayTextFormat type)
        {
            Type = type;
        }

        public DisplayTextFormat Type { get; private set; }

        public override string ToString()
        {
            return Type.ToString();
        }
    }

    /// <summary>
    /// One DMX range of an attribute (DMXStart to DMXEnd), shown to the user as RangeStart to
    /// RangeEnd.
    /// </summary>
    public partial class Function : FixtureElement
    {
        private int id;
        private string pbName = string.Empty;
        private int dmxStart;
        private int dmxEnd;
        private int rangeStart;
        private int rangeEnd;
        private DisplayText display = new DisplayText(DisplayTextFormat.None);
        private string displayText = string.Empty;
        private string colour;
        private string update = string.Empty;
        private int index;

        public Function(Attribute parent)
        {
            Parent = parent;
            SwatchImage = new SwatchResourceBinding(this);
        }

        /// <summary>
        /// Copies source into parent; a swatch resource of another fixture is copied into the
        /// parent's fixture.
        /// </summary>
        public Function(Attribute parent, Function source)
            : this(parent)
        {
            Id = source.Id;
            Name = source.Name;
            PBName = source.pbName;
            DMXStart = source.DMXStart;
            DMXEnd = source.DMXEnd;
            RangeStart = source.RangeStart;
            RangeEnd = source.RangeEnd;
            Display = source.Display;
            DisplayText = source.DisplayText;
            Colour = source.Colour;
            Update = source.Update;
            Index = source.Index;
            var fixture = Fixture;
            var resource = source.SwatchImage.Resource;
            if (fixture != null && resource != null)
            {
                fixture.Swatches.Import(resource);
            }
            SwatchImage.ResourceId = source.SwatchImage.ResourceId;
        }

        [Category("General")]
        public int Id
        {
            get { return id; }
            set { SetField(ref id, value, "Id"); }
        }

        /// <summary>
        /// Name shown in the template lists; the Name when none is set.
        /// </summary>
        [Category("General")]
        public string PBName
        {
            get { return string.IsNullOrEmpty(pbName) ? Name : pbName; }
            set { SetField(ref pbName, value ?? string.Empty, "PBName"); }
        }

        [Category("DMX")]
        [TypeConverter(typeof(ResolutionConverter))]
        public int DMXStart
        {
            get { return dmxStart; }
            set { SetField(ref dmxStart, value, "DMXStart"); }
        }

        [Category("DMX")]
        [TypeConverter(typeof(ResolutionConverter))]
        public int DMXEnd
        {
            get { return dmxEnd; }
            set { SetField(ref dmxEnd, value, "DMXEnd"); }
        }

        /// <summary>
        /// DMXStart as text in the current DMX display format.
        /// </summary>
        public string DMXStartConverted
        {
            get { return ResolutionConverter.MakeString(this, DMXStart); }
            set { DMXStart = ResolutionConverter.ParseString(this, value); }
        }

        public string DMXEndConverted
        {
            get { return ResolutionConverter.MakeString(this, DMXEnd); }
            set { DMXEnd = ResolutionConverter.ParseString(this, value); }
        }

        [Category("Range")]
        public int RangeStart
        {
            get { return rangeStart; }
            set { SetField(ref rangeStart, value, "RangeStart"); }
        }

        [Category("Range")]
        public int RangeEnd
        {
            get { return rangeEnd; }
            set { SetField(ref rangeEnd, value, "RangeEnd"); }
        }

        [Category("Range")]
        public DisplayText Display
        {
            get { return display; }
            set { SetField(ref display, value ?? new DisplayText(DisplayTextFormat.None), "Display"); }
        }

        /// <summary>
        /// Text shown for the function on the desk's wheel.
        /// </summary>
        [Category("General")]
        public string DisplayText
        {
            get { return displayText; }
            set { SetField(ref displayText, value ?? string.Empty, "DisplayText"); }
        }

        /// <summary>
        /// Colour as "r,g,b"; null when the function has none.
        /// </summary>
        [Category("General")]
        [Editor(typeof(ColourEditer), typeof(System.Drawing.Design.UITypeEditor))]
        public string Colour
        {
            get { return colour; }
            set { SetField(ref colour, value, "Colour"); }
        }

        /// <summary>
        /// Comma-separated references of the attributes this function updates.
        /// </summary>
        [Category("General")]
        public string Update
        {
            get { return update; }
            set { SetField(ref update, value ?? string.Empty, "Update"); }
        }

        [Category("General")]
        public int Index
        {
            get { return index; }
            set { SetField(ref index, value, "Index"); }
        }

        /// <summary>
        /// Id of the swatch resource; empty when none.
        /// </summary>
        [Browsable(false)]
        public string Swatch
        {
            get { return SwatchImage.ResourceId; }
        }

        [Browsable(false)]
        public SwatchResourceBinding SwatchImage { get; private set; }

        /// <summary>
        /// The function's tag in TagExtension, for callers that reach it late-bound.
        /// </summary>
        [Browsable(false)]
        public object Tag
        {
            get { return this.GetTag(); }
            set { this.SetTag(value); }
        }

        internal void OnSwatchImageChanged()
        {
            OnPropertyChanged("SwatchImage");
        }

        /// <summary>
        /// The Colour, or null when it is not set or not "r,g,b".
        /// </summary>
        public Color? GetColor()
        {
            if (string.IsNullOrEmpty(Colour))
            {
                return null;
            }
            string[] parts = Colour.Split(',');
            int red, green, blue;
            if (parts.Length != 3
                || !int.TryParse(parts[0].Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out red)
                || !int.TryParse(parts[1].Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out green)
                || !int.TryParse(parts[2].Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out blue)
                || red < 0 || red > 255 || green < 0 || green > 255 || blue < 0 || blue > 255)
            {
                return null;
            }
            return Color.FromArgb(red, green, blue);
        }

        /// <summary>
        /// Detaches the function from its attribute and the attribute's conditions.
        /// </summary>
        public void Remove()
        {
            var attribute = Parent as Attribute;
            if (attribute != null)
            {
                foreach (var condition in attribute.Conditions)
                {
                    condition.Remove(this);
                }
                attribute.Functions.Remove(this);
            }
        }

        public static Function FromXml(Attribute parent, XPathNavigator node)
        {
            var function = new Function(parent)
            {
                Id = XmlForm.Int(node, "Id"),
                Name = XmlForm.Text(node, "Name"),
                PBName = XmlForm.Text(node, "PBName"),
                DMXStart = XmlForm.Int(node, "DMXStart"),
                DMXEnd = XmlForm.Int(node, "DMXEnd"),
                RangeStart = XmlForm.Int(node, "RangeStart"),
                RangeEnd = XmlForm.Int(node, "RangeEnd"),
                Display = new DisplayText(XmlForm.Enum(node, "Display", DisplayTextFormat.None)),
                DisplayText = XmlForm.Text(node, "DisplayText"),
                Colour = XmlForm.Text(node, "Colour", null),
                Update = XmlForm.Text(node, "Update"),
                Index = XmlForm.Int(node, "Index"),
            };
            function.SwatchImage.ResourceId = XmlForm.Text(node, "Swatch");
            return function;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("Function");
            XmlForm.Write(writer, "Id", Id);
            XmlForm.Write(writer, "Name", Name);
            XmlForm.Write(writer, "PBName", pbName);
            XmlForm.Write(writer, "DMXStart", DMXStart);
            XmlForm.Write(writer, "DMXEnd", DMXEnd);
            XmlForm.Write(writer, "RangeStart", RangeStart);
            XmlForm.Write(writer, "RangeEnd", RangeEnd);
            XmlForm.Write(writer, "Display", Display.Type);
            XmlForm.Write(writer, "DisplayText", DisplayText);
            XmlForm.Write(writer, "Colour", Colour);
            XmlForm.Write(writer, "Update", Update);
            XmlForm.Write(writer, "Index", Index);
            XmlForm.Write(writer, "Swatch", Swatch);
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// The functions of an attribute: a function added to it belongs to the attribute.
    /// </summary>
    public class FunctionList : ElementList<Function>
    {
        public FunctionList(Attribute owner)
            : base(owner)
        {
        }

        protected override void InsertItem(int index, Function item)
        {
            item.Parent = Owner;
            base.InsertItem(index, item);
        }

        /// <summary>
        /// Moves the function to newIndex (an index taken before the move).
        /// </summary>
        public void Move(Function item, int newIndex)
        {
            if (Remove(item))
            {
                Insert(Math.Min(Math.Max(newIndex, 0), Count), item);
            }
        }
    }

    public static class FunctionExtensions
    {
        /// <summary>
        /// The first function whose name is the given name (exactMatch) or contains it, ignoring
        /// case; null when none.
        /// </summary>
        public static Function ItemByName(this IEnumerable<Function> functions, string name, bool exactMatch)
        {
            return functions.FirstOrDefault(function => exactMatch
                ? string.Equals(function.Name, name, StringComparison.OrdinalIgnoreCase)
                : function.Name.IndexOf(name, StringComparison.OrdinalIgnoreCase) >= 0);
        }

        /// <summary>
        /// The first function whose DMX range holds the value; null when none.
        /// </summary>
        public static Function ItemByDmx(this IEnumerable<Function> functions, int dmx)
        {
            return functions.FirstOrDefault(function => dmx >= Math.Min(function.DMXStart, function.DMXEnd) && dmx <= Math.Max(function.DMXStart, function.DMXEnd));
        }
    }
}
