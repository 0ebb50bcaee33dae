/*
 * Binds a TreeNode to a fixture element and, optionally, to a binding list of child elements.
 * Through PropertyChanged, the node's title follows the element's Name unless a fixed name was
 * given. Through ListChanged, each structural change to the list runs UpdateTree, and MergeTree
 * then reuses existing child nodes keyed by their data element, creates missing ones through the
 * overridable CreateChildNode, and reorders or trims the rest. Subclasses customise the title, the
 * child nodes, the icon keys and file-drop handling through the virtual members. The element also
 * gets this node as its tag, which links data back to the tree.
 */
using Weltezo.Personality.Builder.Extensions;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Weltezo.Personality.Builder.Helpers
{
    /// <summary>
    /// Contains source fixture element and source binding list for children
    /// </summary>
    public class FixtureNode : TreeNode
    {
        /// <summary>
        /// Backing fields; they are changed only through Data and Children so that event handlers
        /// move from the old object to the new one.
        /// </summary>
        IFixtureElement data;
        IBindingList children;

        public FixtureNode(IFixtureElement data)
            : this(data, null)
        {
        }

        /// <summary>
        /// Uses the element's runtime type name as the node type and an empty name, so the title
        /// comes from the element's Name; GetType is called on data, so data must be non-null here.
        /// </summary>
        public FixtureNode(IFixtureElement data, IBindingList children)
            : this(string.Empty, data.GetType().Name, data, children)
        {
        }

        public FixtureNode(string name, string type, IFixtureElement data)
            : this(name, type, data, null)
        {
        }

        /// <summary>
        /// A non-empty name fixes the title, while an empty one lets the title follow data.Name.
        /// </summary>
        private string name = string.Empty;
        private string type = string.Empty;

        public FixtureNode(string name, string type, IFixtureElement data, IBindingList children)
        {
            this.name = name;
            this.Type = type;
            // Setting Data hooks PropertyChanged and sets Text; it runs before Children, whose
            // setter builds child nodes at once and may read Data in an overridden UpdateTree.
            this.Data = data;
            this.Children = children;
            // Tag links this node to its element, and SetTag links the element back to this node;
            // SetTag ignores a null element.
            Tag = data;
            data.SetTag(this);

            // Base title on data or name
            if (data == null)
            {
                // With null data the Data setter sees no change and never sets Text, so the title,
                // which is just the name, is set here.
                Text = FormatTitle();
            }
        }

        /// <summary>
        /// Gets or sets the type.
        /// </summary>
        /// <value>The type.</value>
        public string Type
        {
            get { return type; }
            protected set { type = value; }
        }

        /// <summary>
        /// The setter unhooks PropertyChanged from the old element before hooking the new one, so a
        /// replaced element no longer retitles this node; assigning the same element does nothing,
        /// and a value that is not an IFixtureElement throws on the cast.
        /// </summary>
        public virtual object Data
        {
            get
            {
                return data;
            }
            protected set
            {
                if (data != value)
                {
                    // Unhook events from old data
                    if (data is INotifyPropertyChanged)
                    {
                        ((INotifyPropertyChanged)data).PropertyChanged -= FixtureNode_PropertyChanged;
                    }

                    data = (IFixtureElement)value;
                    Text = FormatTitle();

                    // Watch new data
                    if (data is INotifyPropertyChanged)
                    {
                        ((INotifyPropertyChanged)data).PropertyChanged += FixtureNode_PropertyChanged;
                    }
                }
            }
        }

        /// <summary>
        /// Overrides that react to other properties call this base so the Name-driven title keeps
        /// working.
        /// </summary>
        protected virtual void FixtureNode_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // If the element name changes, update our title
            if (e.PropertyName == "Name")
            {
                Text = FormatTitle();
            }
        }

        protected virtual string FormatTitle()
        {
            // Example: name "Cells" gives "Cells" whatever the element; an empty name with element
            // Name "Dimmer" gives "Dimmer"; an empty name with null data or a null Name gives an
            // empty string.
            return ((string.IsNullOrEmpty(name) && data != null) ? data.Name : name) ?? string.Empty;
        }

        public IBindingList Children
        {
            get { return children; }
            // A new list rebuilds child nodes at once through UpdateTree and moves the ListChanged
            // subscription; setting null stops listening, and the base UpdateTree then leaves the
            // existing child nodes in place.
            set
            {
                if (children != value)
                {
                    // Stop listening to old
                    if (children != null)
                    {
                        children.ListChanged -= new ListChangedEventHandler(children_ListChanged);
                    }

                    children = value;
                    UpdateTree();

                    // Start listening to new
                    if (children != null)
                    {
                        children.ListChanged += new ListChangedEventHandler(children_ListChanged);
                    }
                }
            }
        }

        #region File drops

        /// <summary>
        /// The default refuses file drops; the result says whether the drop was handled, and nodes
        /// that accept files override these.
        /// </summary>
        public virtual bool ProcessFileDrop(string[] fileNames)
        {
            return false;
        }

        public virtual bool ProcessFileDrop(MemoryStream data)
        {
            return false;
        }

        #endregion File drops

        #region Tree management

        /// <summary>
        /// Only structural changes rebuild child nodes; ItemChanged and property-descriptor events
        /// are ignored here.
        /// </summary>
        void children_ListChanged(object sender, ListChangedEventArgs e)
        {
            // See MSDN for ListChangedType; additions, deletions, moves and resets
            // mean that the overall list structure has changed
            switch (e.ListChangedType)
            {
                case (ListChangedType.ItemAdded):
                case (ListChangedType.ItemDeleted):
                case (ListChangedType.ItemMoved):
                case (ListChangedType.Reset):
                    UpdateTree();
                    break;
            }
        }

        /// <summary>
        /// Virtual so that a subclass can spread its children under several category nodes instead
        /// of directly under this one.
        /// </summary>
        protected virtual void UpdateTree()
        {
            if (Children != null)
            {
                MergeTree(this, Children.Cast<IFixtureElement>());
            }
        }

        protected void MergeTree(TreeNode rootNode, IEnumerable<IFixtureElement> children)
        {
            // Existing child nodes keyed by their data element; ToDictionary throws if two child
            // nodes share one element, and child nodes that are not FixtureNodes are never reused,
            // so they end up displaced or trimmed.
            Dictionary<IFixtureElement, FixtureNode> existingNodes = rootNode.Nodes
                                                                         .OfType<FixtureNode>()
                                                                         .ToDictionary(node => (IFixtureElement)node.Data, node => node);

            // Repainting is suspended during the merge only when the node is already in a
            // TreeView, and the finally block ensures EndUpdate runs even if creating a node
            // throws.
            if (rootNode.TreeView != null)
            {
                rootNode.TreeView.BeginUpdate();
            }

            try
            {
                int index = 0;
                foreach (IFixtureElement child in children)
                {
                    FixtureNode node;

                    if (!existingNodes.TryGetValue(child, out node))
                    {
                        node = CreateChildNode(child);
                        // Only newly created nodes get image keys here; reused nodes keep theirs,
                        // so later icon changes go through UpdateImageKeys().
                        UpdateImageKeys(node);
                    }

                    if (index >= rootNode.Nodes.Count)
                    {
                        rootNode.Nodes.Add(node);
                    }
                    else if (node != rootNode.Nodes[index])
                    {
                        // Example: nodes [A,B,C] with children [C,A]. At index 0, C is taken out,
                        // A (now at 0) is removed and C is inserted, giving [C,B]. At index 1, A
                        // comes from the dictionary, B is removed and A is inserted, giving [C,A].
                        node.Remove();
                        rootNode.Nodes[index].Remove();
                        rootNode.Nodes.Insert(index, node);
                    }

                    ++index;
                }

                // Nodes past the last child belong to elements no longer in the list and are
                // dropped.
                while (index < rootNode.Nodes.Count)
                {
                    rootNode.Nodes.RemoveAt(index);
                }
            }
            finally
            {
                if (rootNode.TreeView != null)
                {
                    rootNode.TreeView.EndUpdate();
                }
            }
        }

        #endregion Tree management

        #region Node Creation

        /// <summary>
        /// The default child is a plain node titled by the element's Name, with no child list.
        /// </summary>
        protected virtual FixtureNode CreateChildNode(IFixtureElement item)
        {
            return new FixtureNode(item);
        }

        protected virtual string LookupImageKey(IFixtureElement item)
        {
            return item.GetType().Name;
        }

        /// <summary>
        /// The parent is asked for the key because the parent's LookupImageKey override decides the
        /// icons of its children.
        /// </summary>
        private void UpdateImageKeys(FixtureNode node)
        {
            node.ImageKey = LookupImageKey((IFixtureElement)node.Data);
            node.SelectedImageKey = LookupImageKey((IFixtureElement)node.Data);
        }

        /// <summary>
        /// Lets a child refresh its own icon when a property the icon depends on changes; it does
        /// nothing when the parent is not a FixtureNode.
        /// </summary>
        protected void UpdateImageKeys()
        {
            FixtureNode parent = Parent as FixtureNode;
            if (parent != null)
            {
                parent.UpdateImageKeys(this);
            }
        }

        #endregion Node Creation
    }
}
