/*
 * Keeps a tree node's children in step with an attribute's else condition, its condition list and
 * its function list by listening to ListChanged on each and rebuilding the child sequence, which
 * MergeTree reconciles with the existing nodes. Conditions become ConditionTreeBinding nodes with
 * their own children, and functions get icons built on demand. An icon's base is a colour square
 * or swatch image, and a border is drawn for PowerOn, Locate, Highlight and Lowlight roles.
 * Generated icons are added to the ImageList under GUID keys and cached in static dictionaries. A
 * change to a role id on the attribute refreshes the icons of the function that lost the role and
 * the one that gained it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Weltezo.Personality.Builder.Extensions;
using Weltezo.General.ExceptionHandling;
using Weltezo.Personality.Conditions;
using System.IO;
using System.Drawing.Imaging;
using Weltezo.Personality.FixtureResources;

namespace Weltezo.Personality.Builder.Helpers
{
    public class AttributeTreeBinding : FixtureNode
    {
        ImageList iconList;
        IBindingList functions;
        IBindingList conditions;
        Condition elseCondition;

        /// <summary>
        /// The first two setters pass notify false so the tree is merged only once, by SetFunctions
        /// with its default notify, after all three sources are in place.
        /// </summary>
        public AttributeTreeBinding(Attribute attribute, ImageList iconList) : base(attribute)
        {
            this.iconList = iconList;
            // We cannot set imageKey here as we don't yet have enough info
            SetElseCondition(attribute.ElseCondition, false);
            SetConditions(attribute.Conditions, false);
            SetFunctions(attribute.Functions);
        }

        /// <summary>
        /// This overload sets up none of the three sources, so no ListChanged handler is attached
        /// by this class and the caller supplies children directly.
        /// </summary>
        public AttributeTreeBinding(IFixtureElement data, IBindingList children, ImageList iconList)
            : base(data, children)
        {
            this.iconList = iconList;
        }

        public IBindingList Functions
        {
            get { return functions; }
            set { SetFunctions(value); }
        }

        /// <summary>
        /// The old list is unsubscribed before replacement so its later changes no longer rebuild
        /// this node; assigning the same instance again does nothing.
        /// </summary>
        protected void SetFunctions(IBindingList value, bool notify=true)
        {
            if (functions != value)
            {
                if (functions != null)
                    functions.ListChanged -= OnChildrenChanged;

                functions = value;
                if (notify)
                    OnChildrenChanged(null, null);
                
                if (functions != null)
                    functions.ListChanged += OnChildrenChanged;
            }
        }

        public IBindingList Conditions
        {
            get { return conditions; }
            set { SetConditions(value); }
        }

        protected void SetConditions(IBindingList value, bool notify = true)
        {
            if (conditions != value)
            {
                if (conditions != null)
                    conditions.ListChanged -= OnChildrenChanged;

                conditions = value;
                if (notify)
                    OnChildrenChanged(null, null);

                if (conditions != null)
                    conditions.ListChanged += OnChildrenChanged;
            }
        }

        public Condition ElseCondition
        {
            get { return elseCondition; }
            set { SetElseCondition(value); }
        }

        /// <summary>
        /// The unsubscribe only detaches if ToBindingList yields the same list object that was
        /// subscribed when this condition was set.
        /// </summary>
        protected void SetElseCondition(Condition value, bool notify = true)
        {
            if (value != elseCondition)
            {
                if (elseCondition != null)
                    elseCondition.ToBindingList().ListChanged -= OnChildrenChanged;

                elseCondition = value;
                if (notify)
                    OnChildrenChanged(null, null);

                if (elseCondition != null)
                    elseCondition.ToBindingList().ListChanged += OnChildrenChanged;
            }
        }

        /// <summary>
        /// Builds the ordered children: the else condition, then the conditions, then the functions
        /// not contained in any condition. For example, with else E holding F3, conditions C1
        /// holding F1 and C2, and functions F1, F2, F3, the result is E, C1, C2, F2.
        /// </summary>
        void OnChildrenChanged(object sender, ListChangedEventArgs e)
        {
            IEnumerable<Condition> c = Enumerable.Empty<Condition>();
            // The else condition is shown only when at least one ordinary condition exists.
            if (Conditions != null && Conditions.Count > 0)
            {
                if (ElseCondition != null)
                    c = Enumerable.Repeat(ElseCondition, 1);
                c = c.Concat(Conditions.Cast<Condition>());
            }

            // When Functions is null the node gets no children at all, even if conditions exist.
            // Except also drops repeated functions, so a function listed twice appears once.
            IEnumerable<IFixtureElement> children =
                Functions != null ?
                c.Concat(Functions.Cast<IFixtureElement>().Except(c.SelectMany(condition => condition))) :
                Enumerable.Empty<IFixtureElement>();
            MergeTree(this, children);
        }

        protected override void FixtureNode_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            base.FixtureNode_PropertyChanged(sender, e);

            // The five role names carry old and new function ids, and both functions need their
            // icons recomputed because the role border moves from one to the other.
            switch (e.PropertyName)
            {
                case "Locate":
                case "Highlight":
                case "Lowlight":
                case "PowerOn":
                case "Clear":
                    PersonalityPropertyChangedEventArgs<int> pe = e as PersonalityPropertyChangedEventArgs<int>;
                    OnLocateChanged(pe.OldValue, pe.NewValue);
                    break;
                case "Group":

                    UpdateImageKeys();
                    break;
            }
        }

        /// <summary>
        /// An id matching no function yields null and is skipped. The node to update is the one
        /// stored as the function's tag.
        /// </summary>
        protected void OnLocateChanged(int oldId, int newId)
        {
            Attribute attribute = Data as Attribute;
            if (attribute != null)
            {
                Function o;
                o = attribute.LookupFunction(oldId);
                if (o != null)
                {
                    FixtureNode n = o.GetTag() as FixtureNode;
                    n.ImageKey = LookupImageKey(o);
                    n.SelectedImageKey = LookupImageKey(o);
                }

                Function f = attribute.LookupFunction(newId);
                if (f != null)
                {
                    FixtureNode n = f.GetTag() as FixtureNode;
                    n.ImageKey = LookupImageKey(f);
                    n.SelectedImageKey = LookupImageKey(f);
                }
            }
        }

        /// <summary>
        /// Conditions get a nested binding that shares this icon list and takes the condition's own
        /// list as children; functions get a function binding, and anything else gets a plain node.
        /// </summary>
        protected override FixtureNode CreateChildNode(IFixtureElement item)
        {
            Condition condition = item as Condition;
            if (condition != null)
            {
                return new ConditionTreeBinding(item, null, iconList) { Children = condition.ToBindingList() };
            }

            Function function = item as Function;
            if (function != null)
                return new FunctionTreeBinding(item);
            else
                return new FixtureNode(item);
        }

        protected override string LookupImageKey(IFixtureElement item)
        {
            if (item is Condition)
                return "Condition";
            return GetFunctionIcon(item as Function);
        }

        static Dictionary<Color, string> colourLookup = new Dictionary<Color, string>();
        static Dictionary<string, string> swatchLookup = new Dictionary<string, string>();
        static Dictionary<Tuple<string, bool, bool, bool, bool>, string> iconLookup = new Dictionary<Tuple<string, bool, bool, bool, bool>, string>();

        /// <summary>
        /// First picks a base icon name, then returns it unchanged unless the function holds one of
        /// the four roles on its parent attribute. In that case it returns a bordered copy cached
        /// per base name and role combination.
        /// </summary>
        public string GetFunctionIcon(Function function)
        {
            if (function == null)
                return "Function";

            // Create base from colour swatch or existing icon
            string lookupName = string.Empty;
            Bitmap icon = null;

            Color? col = function.GetColor();
            if (col != null)
            {
                if(!colourLookup.TryGetValue(col.Value, out lookupName))
                {
                    // The fill covers pixels 2 through 13 on both axes, a 12 by 12 square, leaving
                    // the two-pixel border that LocateIcon paints.
                    icon = new Bitmap(16, 16);
                    for (int x = 2; x <= icon.Width - 3; x++)
                        for (int y = 2; y <= icon.Height - 3; y++)
                            icon.SetPixel(x, y, col.Value);
                    lookupName = AddIcon(icon);
                    colourLookup[col.Value] = lookupName;
                }

            }
            else if (!String.IsNullOrEmpty(function.Swatch) && !function.SwatchImage.IsEmpty() && !swatchLookup.TryGetValue(function.SwatchImage.ResourceId, out lookupName) && function.SwatchImage.Resource != null)
            {
                var serializedResource = function.SwatchImage.Resource;
                icon = new Bitmap(new MemoryStream(serializedResource.Data));
                lookupName = AddIcon(icon);
                swatchLookup[function.SwatchImage.ResourceId] = lookupName;
            }
            else if (String.IsNullOrEmpty(lookupName))
            {
                lookupName = "Function";
            }

            // Now check for special functions we need an Attribute to work out
            Attribute attribute = function.Parent as Attribute;
            if (attribute == null)
                return lookupName;

            // For example, a function that is both PowerOn and Locate gets the key (base, true,
            // true, false, false), so every such function with the same base shares one bordered
            // icon.
            var lk = new Tuple<string, bool, bool, bool, bool>(lookupName, function.Id == attribute.PowerOn, function.Id == attribute.Locate, function.Id == attribute.Highlight, function.Id == attribute.Lowlight);
            if (!(lk.Item2 || lk.Item3 || lk.Item4 || lk.Item5))
                return lookupName;

            // Get existing cache
            string cachedIcon;
            if (iconLookup.TryGetValue(lk, out cachedIcon))
                return cachedIcon;

            // Nope, time to create one
            if (icon == null)
                icon = (Bitmap)iconList.Images[lk.Item1];

            LocateIcon(icon, lk.Item2, lk.Item3, lk.Item4, lk.Item5);
            cachedIcon = AddIcon(icon);
            iconLookup[lk] = cachedIcon;
            return cachedIcon;
        }

        /// <summary>
        /// A fresh GUID per call means every generated icon gets its own image list entry; the
        /// static dictionaries are what stop the same icon from being added twice.
        /// </summary>
        private string AddIcon(Bitmap icon)
        {
            Guid key = Guid.NewGuid();
            iconList.Images.Add(key.ToString(), icon);
            return key.ToString();
        }

        /// <summary>
        /// Each side starts white. The roles are applied in the order Lowlight, Highlight, PowerOn,
        /// Locate, each overriding earlier ones on some sides. For example, Highlight with Lowlight
        /// gives yellow left, top and bottom with a blue right, and PowerOn with Locate gives a
        /// green top and left with a red bottom and right.
        /// </summary>
        private void LocateIcon(Bitmap Icon, Boolean PowerOn, Boolean Locate, Boolean Highlight, Boolean Lowlight)
        {
            // Get pixels
            Color Top = System.Drawing.Color.White;
            Color Left = System.Drawing.Color.White;
            Color Bottom = System.Drawing.Color.White;
            Color Right = System.Drawing.Color.White;
            int x = 0;
            int y = 0;

            if (Lowlight) Left = System.Drawing.Color.Blue;
            if (Lowlight) Top = System.Drawing.Color.Blue;
            if (Lowlight) Bottom = System.Drawing.Color.Blue;
            if (Lowlight) Right = System.Drawing.Color.Blue;

            if (Highlight) Left = System.Drawing.Color.Yellow;
            if (Highlight) Bottom = System.Drawing.Color.Yellow;
            if (Highlight) Top = System.Drawing.Color.Yellow;
            if (Highlight && Lowlight == false) Right = System.Drawing.Color.Yellow;

            if (PowerOn) Top = System.Drawing.Color.Red;
            if (PowerOn) Bottom = System.Drawing.Color.Red;
            if (PowerOn && Highlight == false) Left = System.Drawing.Color.Red;
            if (PowerOn && Lowlight == false) Right = System.Drawing.Color.Red;

            if (Locate) Top = System.Drawing.Color.LightGreen;
            if (Locate && Highlight == false) Left = System.Drawing.Color.LightGreen;
            if (Locate && PowerOn == false) Bottom = System.Drawing.Color.LightGreen;
            if (Locate && Lowlight == false && PowerOn == false) Right = System.Drawing.Color.LightGreen;

            // Draw left
            try
            {
                x = 0;
                // Each side is two pixels thick. Top and bottom are painted last, so they own the
                // corners.
                for (y = 0; y <= Icon.Height - 1; y++)
                {
                    Icon.SetPixel(x, y, Left);
                    Icon.SetPixel(x + 1, y, Left);
                }
                // Do the extra pixel to give it the 3D Border
                x = Icon.Width - 1;
                for (y = 1; y <= Icon.Height - 1; y++)
                {
                    Icon.SetPixel(x, y, Right);
                    Icon.SetPixel(x - 1, y, Right);
                }
                // Draw top
                y = 0;
                for (x = 0; x <= Icon.Width - 1; x++)
                {
                    Icon.SetPixel(x, y, Top);
                    Icon.SetPixel(x, y + 1, Top);
                }
                // Do the extra pixel to give it the 3D Border
                y = Icon.Height - 1;
                for (x = 0; x <= Icon.Width - 1; x++)
                {
                    Icon.SetPixel(x, y, Bottom);
                    Icon.SetPixel(x, y - 1, Bottom);
                }
            }
            catch (Exception ex) { ExceptionManager.LogException(ex, System.Diagnostics.TraceEventType.Error); }
        }

    }
}
