using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml;
using System.Xml.XPath;

namespace Weltezo.Personality.Conditions
{
    /// <summary>
    /// The level of the condition's function at which the condition applies.
    /// </summary>
    public enum Level
    {
        Any,
        Full
    }

    /// <summary>
    /// A group of an attribute's functions that apply while the If expression holds. If is a
    /// list of terms 'attribute'==functionId joined by ||, where attribute is the id or name of
    /// an attribute of the fixture. The else condition of an attribute holds the functions that
    /// no other condition holds.
    /// </summary>
    public partial class Condition : FixtureElement, IEnumerable<Function>
    {
        private static readonly Regex Term = new Regex(@"^\s*'([^']*)'\s*==\s*(-?\d+)\s*$");

        private readonly ElementList<Function> functions;
        private string ifText = string.Empty;
        private Level level = Level.Any;

        public Condition(Attribute parent)
            : this(parent, false)
        {
        }

        internal Condition(Attribute parent, bool isElseCondition)
        {
            Parent = parent;
            IsElseCondition = isElseCondition;
            functions = new ElementList<Function>(this);
            if (isElseCondition)
            {
                Name = "Else";
            }
            else
            {
                functions.ListChanged += Functions_ListChanged;
            }
        }

        /// <summary>
        /// Copies source; its functions are those of parent with the same ids.
        /// </summary>
        public Condition(FixtureElement parent, Condition source)
            : this(parent as Attribute, false)
        {
            Parent = parent;
            Name = source.Name;
            If = source.If;
            Value = source.Value;
            var attribute = parent as Attribute;
            if (attribute != null)
            {
                foreach (Function function in source)
                {
                    var own = attribute.LookupFunction(function.Id);
                    if (own != null)
                    {
                        Add(own);
                    }
                }
            }
        }

        [Browsable(false)]
        public bool IsElseCondition { get; private set; }

        [Category("General")]
        public string If
        {
            get { return ifText; }
            set { SetField(ref ifText, value ?? string.Empty, "If"); }
        }

        [Category("General")]
        public Level Value
        {
            get { return level; }
            set { SetField(ref level, value, "Value"); }
        }

        /// <summary>
        /// The function named by the first term of If; null when it is not found.
        /// </summary>
        [Browsable(false)]
        public Function Function
        {
            get
            {
                var term = Terms().FirstOrDefault();
                var fixture = Fixture;
                if (term == null || fixture == null)
                {
                    return null;
                }
                var attribute = fixture.Attributes.FirstOrDefault(a => a.Id.ToString(CultureInfo.InvariantCulture) == term.Item1 || a.Name == term.Item1);
                return attribute == null ? null : attribute.LookupFunction(term.Item2);
            }
        }

        /// <summary>
        /// Adds a function of the attribute; added to the else condition, the function leaves
        /// the other conditions.
        /// </summary>
        public void Add(Function function)
        {
            if (IsElseCondition)
            {
                var attribute = Parent as Attribute;
                if (attribute != null)
                {
                    foreach (var condition in attribute.Conditions)
                    {
                        condition.Remove(function);
                    }
                }
            }
            else if (!functions.Contains(function))
            {
                functions.Add(function);
            }
        }

        public void Remove(Function function)
        {
            if (!IsElseCondition)
            {
                functions.Remove(function);
            }
        }

        /// <summary>
        /// Detaches the condition from its attribute.
        /// </summary>
        public void Remove()
        {
            var attribute = Parent as Attribute;
            if (attribute != null)
            {
                attribute.Conditions.Remove(this);
            }
        }

        /// <summary>
        /// The list of the condition's functions; the same list on every call.
        /// </summary>
        public IBindingList ToBindingList()
        {
            return functions;
        }

        public IEnumerator<Function> GetEnumerator()
        {
            return functions.GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// The attributes (ids or names) that If names, each once.
        /// </summary>
        public List<string> GetConditionAttributes()
        {
            return Terms().Select(term => term.Item1).Distinct().ToList();
        }

        /// <summary>
        /// Evaluates If, with valueOf giving the current function id of a named attribute. An
        /// empty If holds.
        /// </summary>
        public bool Execute(Func<string, int> valueOf)
        {
            var terms = Terms();
            return terms.Count == 0 || terms.Any(term => valueOf(term.Item1) == term.Item2);
        }

        private List<Tuple<string, int>> Terms()
        {
            var terms = new List<Tuple<string, int>>();
            if (string.IsNullOrWhiteSpace(If))
            {
                return terms;
            }
            foreach (string text in If.Split(new[] { "||" }, StringSplitOptions.None))
            {
                Match match = Term.Match(text);
                if (!match.Success)
                {
                    throw new FormatException(string.Format("\"{0}\" in the condition \"{1}\" is not 'attribute'==function", text.Trim(), Name));
                }
                terms.Add(Tuple.Create(match.Groups[1].Value, int.Parse(match.Groups[2].Value, CultureInfo.InvariantCulture)));
            }
            return terms;
        }

        internal void SetFunctions(IList<Function> items)
        {
            if (functions.SequenceEqual(items))
            {
                return;
            }
            functions.RaiseListChangedEvents = false;
            functions.Clear();
            foreach (var function in items)
            {
                functions.Add(function);
            }
            functions.RaiseListChangedEvents = true;
            functions.ResetBindings();
        }

        private void Functions_ListChanged(object sender, ListChangedEventArgs e)
        {
            var attribute = Parent as Attribute;
            if (attribute != null && e.ListChangedType != ListChangedType.ItemChanged)
            {
                attribute.UpdateElseCondition();
            }
        }

        public static Condition FromXml(Attribute parent, XPathNavigator node)
        {
            var condition = new Condition(parent)
            {
                Name = XmlForm.Text(node, "Name"),
                If = XmlForm.Text(node, "If"),
                Value = XmlForm.Enum(node, "Value", Level.Any),
            };
            string ids = XmlForm.Text(node, "Functions");
            foreach (string text in ids.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
            {
                int functionId;
                if (!int.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out functionId))
                {
                    throw new FormatException(string.Format("Functions \"{0}\" of Condition \"{1}\" is not a list of numbers", ids, condition.Name));
                }
                var function = parent == null ? null : parent.LookupFunction(functionId);
                if (function == null)
                {
                    throw new FormatException(string.Format("Condition \"{0}\" names function {1}, which the attribute does not have", condition.Name, functionId));
                }
                condition.Add(function);
            }
            return condition;
        }

        public override void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("Condition");
            XmlForm.Write(writer, "Name", Name);
            XmlForm.Write(writer, "If", If);
            XmlForm.Write(writer, "Value", Value);
            XmlForm.Write(writer, "Functions", string.Join(",", functions.Select(function => function.Id.ToString(CultureInfo.InvariantCulture))));
            writer.WriteEndElement();
        }
    }

    public static class ConditionExtensions
    {
        /// <summary>
        /// The conditions that hold the function with this id.
        /// </summary>
        public static IEnumerable<Condition> FindFromFunction(this IEnumerable<Condition> conditions, int functionId)
        {
            return conditions.Where(condition => condition.Any(function => function.Id == functionId));
        }
    }
}
