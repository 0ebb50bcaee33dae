using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Validation;

namespace Weltezo.Personality
{
    /// <summary>
    /// A macro of the fixture: steps that set attributes to functions in turn.
    /// </summary>
    public partial class Macro : FixtureElement
    {
        public Macro(Fixture parent)
        {
            Parent = parent;
            Steps = new ElementList<MacroStep>(this);
        }

        public Macro(Fixture parent, Macro source)
            : this(parent)
        {
            Name = source.Name;
            foreach (MacroStep step in source.Steps)
            {
                Steps.Add(new MacroStep(this, step));
            }
        }

        [Browsable(false)]
        public ElementList<MacroStep> Steps { get; private set; }

        /// <summary>
        /// A macro named after a control function (Lamp On, Reset, …) whose step sets the
        /// function's attribute to the start of the function's DMX range.
        /// </summary>
        public static Macro BuildMacro(Fixture fixture, Function function)
        {
            var macro = new Macro(fixture);
            macro.Name = function.Name;
            var step = new MacroStep(macro);
            step.Name = function.Name;
            step.AttributeId = ((Attribute)function.Parent).Id;
            step.FunctionId = function.Id;
            step.Value = function.DMXStart;
            macro.Steps.Add(step);
            return macro;
        }

        /// <summary>
        /// Takes the macro out of its fixture.
        /// </summary>
        public void Remove()
        {
            ((Fixture)Parent).Macros.Remove(this);
        }

        public static Macro FromXml(Fixture parent, XPathNavigator node)
        {
            var macro = new Macro(parent);
            macro.Name = XmlForm.Text(node, "Name");
            foreach (XPathNavigator child in node.SelectChildren("MacroStep", string.Empty))
            {
                ParseResults.ReadInto(macro.Steps, () => MacroStep.FromXml(macro, child));
            }
            return macro;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("Macro");
            XmlForm.Write(writer, "Name", Name);
            Steps.WriteXml(writer);
            writer.WriteEndElement();
        }
    }

    /// <summary>
    /// One step of a macro: an attribute set to one of its functions at a DMX value.
    /// </summary>
    public partial class MacroStep : FixtureElement
    {
        private int attributeId = -1;
        private int functionId = -1;
        private int dmxValue;

        /// <summary>
        /// A new step, named after its place at the end of the macro.
        /// </summary>
        public MacroStep(Macro parent)
        {
            Name = "Step " + (parent.Steps.Count + 1).ToString(CultureInfo.InvariantCulture);
            Parent = parent;
        }

        public MacroStep(Macro parent, MacroStep source)
            : this(parent)
        {
            Name = source.Name;
            attributeId = source.attributeId;
            functionId = source.functionId;
            dmxValue = source.dmxValue;
        }

        /// <summary>
        /// The id of the attribute the step sets; -1 for none.
        /// </summary>
        [Category("General")]
        public int AttributeId
        {
            get { return attributeId; }
            set { SetField(ref attributeId, value, "AttributeId"); }
        }

        /// <summary>
        /// The id of the function the step sets; -1 for none.
        /// </summary>
        [Category("General")]
        public int FunctionId
        {
            get { return functionId; }
            set { SetField(ref functionId, value, "FunctionId"); }
        }

        /// <summary>
        /// The DMX value the step sends.
        /// </summary>
        [Category("DMX")]
        public int Value
        {
            get { return dmxValue; }
            set { SetField(ref dmxValue, value, "Value"); }
        }

        /// <summary>
        /// Takes the step out of its macro.
        /// </summary>
        public void Remove()
        {
            ((Macro)Parent).Steps.Remove(this);
        }

        public static MacroStep FromXml(Macro parent, XPathNavigator node)
        {
            var step = new MacroStep(parent);
            step.Name = XmlForm.Text(node, "Name");
            step.attributeId = XmlForm.Int(node, "AttributeId", -1);
            step.functionId = XmlForm.Int(node, "FunctionId", -1);
            step.dmxValue = XmlForm.Int(node, "Value");
            return step;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("MacroStep");
            XmlForm.Write(writer, "Name", Name);
            XmlForm.Write(writer, "AttributeId", AttributeId);
            XmlForm.Write(writer, "FunctionId", FunctionId);
            XmlForm.Write(writer, "Value", Value);
            writer.WriteEndElement();
        }
    }
}
