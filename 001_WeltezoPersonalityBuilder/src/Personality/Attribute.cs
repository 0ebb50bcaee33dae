/*
 * Models a fixture attribute as an editable object with its wheel placement, role assignments,
 * functions and the conditions that group those functions, and reads and writes it as an Attribute
 * XML element. Attribute listens to changes of its Functions and Conditions lists, and each
 * ordinary condition listens to its own function list. After any add, remove or reset, the else
 * condition is recomputed to hold exactly the functions that no ordinary condition holds. Function
 * ids link roles, conditions and XML, so GetUniqueFunctionId and AutoAssignIds keep them distinct,
 * and loading must read functions before conditions.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Conditions;
using Weltezo.Personality.Converters;
using Weltezo.Personality.Validation;

namespace Weltezo.Personality
{
    /// <summary>
    /// Number of DMX bytes (channels) of a value: 2^(8 * value) - 1 is the highest DMX value.
    /// </summary>
    public enum ResolutionValues
    {
        /// <summary>
        /// None makes GetMaxDmxValue return 0 (1 &lt;&lt; 0, minus 1), while ResolutionConverter
        /// treats None as one byte.
        /// </summary>
        None = 0,
        Bits8 = 1,
        Bits16 = 2,
        Bits24 = 3
    }

    /// <summary>
    /// An element placed on the desk's wheels: page, bank and wheel of the wheel mapping.
    /// </summary>
    public abstract partial class WheelElement : FixtureElement
    {
        /// <summary>
        /// Pages start at 1 and bank and wheel start empty; the bank and wheel setters turn null
        /// into an empty string, so callers never read null.
        /// </summary>
        private int page = 1;
        private string bank = string.Empty;
        private string wheel = string.Empty;

        [Category("Wheel Mapping")]
        [TypeConverter(typeof(PageConverter))]
        public int Page
        {
            get { return page; }
            set { SetField(ref page, value, "Page"); }
        }

        [Category("Wheel Mapping")]
        [TypeConverter(typeof(BankConverter))]
        public string Bank
        {
            get { return bank; }
            set { SetField(ref bank, value ?? string.Empty, "Bank"); }
        }

        [Category("Wheel Mapping")]
        [TypeConverter(typeof(WheelConverter))]
        public string Wheel
        {
            get { return wheel; }
            set { SetField(ref wheel, value ?? string.Empty, "Wheel"); }
        }
    }

    /// <summary>
    /// One controllable attribute of the fixture: its functions (DMX ranges), the conditions
    /// that group them, and the functions that hold the Locate, PowerOn, Highlight, Lowlight
    /// and Clear roles (function ids, -1 for none) with their values.
    /// </summary>
    public partial class Attribute : WheelElement
    {
        private int id;
        private string description = string.Empty;
        private string group = string.Empty;
        private ResolutionValues maxResolution = ResolutionValues.Bits8;
        /// <summary>
        /// Each role holds the Id of one of Functions, or -1. AutoAssignIds rewrites these ids when
        /// the functions are renumbered but leaves the At values as they are.
        /// </summary>
        private int locate = -1;
        private int powerOn = -1;
        private int highlight = -1;
        private int lowlight = -1;
        private int clear = -1;
        private int locateAt = -1;
        private int powerOnAt = -1;
        private int highlightAt = -1;
        private int lowlightAt = -1;
        private int clearAt = -1;

        public Attribute(Fixture parent)
        {
            Parent = parent;
            Functions = new FunctionList(this);
            Conditions = new ElementList<Condition>(this);
            ElseCondition = new Condition(this, true);
            // The else condition is created before the handlers are attached, because every change
            // to either list other than ItemChanged calls UpdateElseCondition, which writes into
            // it.
            Functions.ListChanged += Children_ListChanged;
            Conditions.ListChanged += Children_ListChanged;
        }

        /// <summary>
        /// Copies source with its functions and conditions; parent may be null.
        /// </summary>
        public Attribute(Fixture parent, Attribute source)
            : this(parent)
        {
            // Scalar properties go through their setters, so the null-to-empty rules apply to the
            // copy as well.
            Id = source.Id;
            Name = source.Name;
            Description = source.Description;
            Group = source.Group;
            MaxResolution = source.MaxResolution;
            Page = source.Page;
            Bank = source.Bank;
            Wheel = source.Wheel;
            Locate = source.Locate;
            PowerOn = source.PowerOn;
            Highlight = source.Highlight;
            Lowlight = source.Lowlight;
            Clear = source.Clear;
            LocateAt = source.LocateAt;
            PowerOnAt = source.PowerOnAt;
            HighlightAt = source.HighlightAt;
            LowlightAt = source.LowlightAt;
            ClearAt = source.ClearAt;
            // Functions are copied before conditions because the Condition copy constructor finds
            // each of its functions in this attribute by id through LookupFunction and drops any
            // id it cannot find; conditions copied first would come out empty.
            foreach (Function function in source.Functions)
            {
                Functions.Add(new Function(this, function));
            }
            foreach (Condition condition in source.Conditions)
            {
                Conditions.Add(new Condition(this, condition));
            }
        }

        [Category("General")]
        public int Id
        {
            get { return id; }
            set { SetField(ref id, value, "Id"); }
        }

        [Category("General")]
        public string Description
        {
            get { return description; }
            set { SetField(ref description, value ?? string.Empty, "Description"); }
        }

        [Category("General")]
        [TypeConverter(typeof(AttributeGroupConverter))]
        public string Group
        {
            get { return group; }
            set { SetField(ref group, value ?? string.Empty, "Group"); }
        }

        [Category("General")]
        public ResolutionValues MaxResolution
        {
            get { return maxResolution; }
            set { SetField(ref maxResolution, value, "MaxResolution"); }
        }

        [Category("Roles")]
        public int Locate
        {
            get { return locate; }
            set { SetField(ref locate, value, "Locate"); }
        }

        [Category("Roles")]
        public int PowerOn
        {
            get { return powerOn; }
            set { SetField(ref powerOn, value, "PowerOn"); }
        }

        [Category("Roles")]
        public int Highlight
        {
            get { return highlight; }
            set { SetField(ref highlight, value, "Highlight"); }
        }

        [Category("Roles")]
        public int Lowlight
        {
            get { return lowlight; }
            set { SetField(ref lowlight, value, "Lowlight"); }
        }

        [Category("Roles")]
        public int Clear
        {
            get { return clear; }
            set { SetField(ref clear, value, "Clear"); }
        }

        /// <summary>
        /// Value of the Locate function, in its range units; -1 for none.
        /// </summary>
        [Category("Roles")]
        public int LocateAt
        {
            get { return locateAt; }
            set { SetField(ref locateAt, value, "LocateAt"); }
        }

        [Category("Roles")]
        public int PowerOnAt
        {
            get { return powerOnAt; }
            set { SetField(ref powerOnAt, value, "PowerOnAt"); }
        }

        [Category("Roles")]
        public int HighlightAt
        {
            get { return highlightAt; }
            set { SetField(ref highlightAt, value, "HighlightAt"); }
        }

        [Category("Roles")]
        public int LowlightAt
        {
            get { return lowlightAt; }
            set { SetField(ref lowlightAt, value, "LowlightAt"); }
        }

        [Category("Roles")]
        public int ClearAt
        {
            get { return clearAt; }
            set { SetField(ref clearAt, value, "ClearAt"); }
        }

        [Browsable(false)]
        public FunctionList Functions { get; private set; }

        [Browsable(false)]
        public ElementList<Condition> Conditions { get; private set; }

        /// <summary>
        /// Holds the functions that no other condition holds.
        /// </summary>
        [Browsable(false)]
        public Condition ElseCondition { get; private set; }

        /// <summary>
        /// Highest DMX value of the attribute's resolution: 255, 65535 or 16777215.
        /// </summary>
        public int GetMaxDmxValue()
        {
            // The shift counts bits: Bits16 gives 1 << 16 = 65536, minus 1 is 65535; None gives 1
            // << 0 minus 1 = 0.
            return (1 << (8 * (int)MaxResolution)) - 1;
        }

        public Function LookupFunction(int functionId)
        {
            // Returns the first function with the id, or null; when ids are duplicated, the
            // earlier one in list order wins.
            return Functions.FirstOrDefault(function => function.Id == functionId);
        }

        /// <summary>
        /// The candidate when no function of this attribute has it, else the next unused id above
        /// it. Ids start at 1.
        /// </summary>
        public int GetUniqueFunctionId(int candidate)
        {
            // Ids below 1 are raised to 1, then the id climbs past every taken one: with ids 3 and
            // 4 in use, candidate 3 gives 5 and candidate 0 gives 1.
            int functionId = Math.Max(candidate, 1);
            while (LookupFunction(functionId) != null)
            {
                functionId++;
            }
            return functionId;
        }

        /// <summary>
        /// Numbers the functions 1, 2, … in list order; the roles follow their functions, and a
        /// role whose function is gone becomes -1.
        /// </summary>
        public void AutoAssignIds()
        {
            // Maps old ids to new ones and is built from the unchanged ids before any is
            // rewritten. With ids 5, 2, 5 in list order the map is 5 to 1 and 2 to 2: a duplicate
            // keeps the position of its first occurrence.
            var newIds = new Dictionary<int, int>();
            for (int index = 0; index < Functions.Count; index++)
            {
                if (!newIds.ContainsKey(Functions[index].Id))
                {
                    newIds[Functions[index].Id] = index + 1;
                }
            }
            // A role whose id is not among the functions, -1 included, maps to -1, so Locate 7 in
            // the example above becomes -1.
            Func<int, int> map = oldId =>
            {
                int newId;
                return newIds.TryGetValue(oldId, out newId) ? newId : -1;
            };
            Locate = map(Locate);
            PowerOn = map(PowerOn);
            Highlight = map(Highlight);
            Lowlight = map(Lowlight);
            Clear = map(Clear);
            // Ids become 1, 2, 3 here, even for the duplicate. Conditions hold Function objects
            // rather than ids, so they keep their members and write the new ids on the next
            // WriteXml.
            for (int index = 0; index < Functions.Count; index++)
            {
                Functions[index].Id = index + 1;
            }
        }

        /// <summary>
        /// Detaches the attribute from its fixture.
        /// </summary>
        public void Remove()
        {
            // An attribute whose Parent is not a Fixture, such as a copy made with a null parent,
            // is left as it is.
            var fixture = Parent as Fixture;
            if (fixture != null)
            {
                fixture.Attributes.Remove(this);
            }
        }

        private void Children_ListChanged(object sender, ListChangedEventArgs e)
        {
            // ItemChanged reports a property change of a member, which does not change which
            // functions a condition holds, so only the other kinds of change recompute the else
            // condition.
            if (e.ListChangedType != ListChangedType.ItemChanged)
            {
                UpdateElseCondition();
            }
        }

        /// <summary>
        /// Puts into the else condition the functions that no ordinary condition holds.
        /// </summary>
        internal void UpdateElseCondition()
        {
            // The else condition keeps the order of Functions. SetFunctions returns early when the
            // result equals its current list, so an unchanged result raises no reset.
            var functions = Functions.Where(function => !Conditions.Any(condition => condition.Contains(function))).ToList();
            ElseCondition.SetFunctions(functions);
        }

        public static Attribute FromXml(Fixture parent, XPathNavigator node)
        {
            // The third arguments (Bits8, 1 and -1) match the field defaults of a new attribute.
            var attribute = new Attribute(parent)
            {
                Id = XmlForm.Int(node, "Id"),
                Name = XmlForm.Text(node, "Name"),
                Description = XmlForm.Text(node, "Description"),
                Group = XmlForm.Text(node, "Group"),
                MaxResolution = XmlForm.Enum(node, "MaxResolution", ResolutionValues.Bits8),
                Page = XmlForm.Int(node, "Page", 1),
                Bank = XmlForm.Text(node, "Bank"),
                Wheel = XmlForm.Text(node, "Wheel"),
                Locate = XmlForm.Int(node, "Locate", -1),
                PowerOn = XmlForm.Int(node, "PowerOn", -1),
                Highlight = XmlForm.Int(node, "Highlight", -1),
                Lowlight = XmlForm.Int(node, "Lowlight", -1),
                Clear = XmlForm.Int(node, "Clear", -1),
                LocateAt = XmlForm.Int(node, "LocateAt", -1),
                PowerOnAt = XmlForm.Int(node, "PowerOnAt", -1),
                HighlightAt = XmlForm.Int(node, "HighlightAt", -1),
                LowlightAt = XmlForm.Int(node, "LowlightAt", -1),
                ClearAt = XmlForm.Int(node, "ClearAt", -1),
            };
            // Functions are read first because Condition.FromXml looks each listed function id up
            // in attribute and throws FormatException for an id that is not yet there.
            foreach (XPathNavigator child in node.SelectChildren("Function", string.Empty))
            {
                ParseResults.ReadInto(attribute.Functions, () => Function.FromXml(attribute, child));
            }
            foreach (XPathNavigator child in node.SelectChildren("Condition", string.Empty))
            {
                ParseResults.ReadInto(attribute.Conditions, () => Condition.FromXml(attribute, child));
            }
            return attribute;
        }

        /// <summary>
        /// Writes the fields in the order FromXml reads them, then the functions before the
        /// conditions. ElseCondition is not written, since UpdateElseCondition derives it from
        /// Functions and Conditions.
        /// </summary>
        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("Attribute");
            XmlForm.Write(writer, "Id", Id);
            XmlForm.Write(writer, "Name", Name);
            XmlForm.Write(writer, "Description", Description);
            XmlForm.Write(writer, "Group", Group);
            XmlForm.Write(writer, "MaxResolution", MaxResolution);
            XmlForm.Write(writer, "Page", Page);
            XmlForm.Write(writer, "Bank", Bank);
            XmlForm.Write(writer, "Wheel", Wheel);
            XmlForm.Write(writer, "Locate", Locate);
            XmlForm.Write(writer, "PowerOn", PowerOn);
            XmlForm.Write(writer, "Highlight", Highlight);
            XmlForm.Write(writer, "Lowlight", Lowlight);
            XmlForm.Write(writer, "Clear", Clear);
            XmlForm.Write(writer, "LocateAt", LocateAt);
            XmlForm.Write(writer, "PowerOnAt", PowerOnAt);
            XmlForm.Write(writer, "HighlightAt", HighlightAt);
            XmlForm.Write(writer, "LowlightAt", LowlightAt);
            XmlForm.Write(writer, "ClearAt", ClearAt);
            Functions.WriteXml(writer);
            Conditions.WriteXml(writer);
            writer.WriteEndElement();
        }
    }
}
