/*
 * Tree node for a single mode. While the mode has cells, its content is split under three fixed
 * category nodes (Cell Master, Cells and Compatibility Attributes), filled from the mode's
 * CellMaster list, its Cells list and the attribute list held in Children. Without cells, the
 * attributes hang directly under this node as in AttributeListTreeBinding. Changes to any of the
 * three lists rebuild the tree through UpdateTree, which creates or removes the category nodes to
 * match. ModeCell children become CellsTreeBinding nodes bound to the cell's attribute links.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace Weltezo.Personality.Builder.Helpers
{
    public class ModeTreeBinding : AttributeListTreeBinding
    {
        public ModeTreeBinding(IFixtureElement data, IBindingList children, ImageList iconList)
            : base(data, children, iconList)
        {
        }

        IBindingList cells;
        /// <summary>
        /// Replacing the list moves the ListChanged subscription and rebuilds at once; unlike the
        /// filter in FixtureNode, every ListChanged event from this list, including ItemChanged,
        /// causes a rebuild.
        /// </summary>
        public IBindingList Cells
        {
            get { return cells; }
            set
            {
                if (cells != value)
                {
                    if (cells != null)
                    {
                        cells.ListChanged -= OnChildrenChanged;
                    }

                    cells = value;
                    // Called with null arguments, which OnChildrenChanged ignores.
                    OnChildrenChanged(null, null);

                    if (cells != null)
                    {
                        cells.ListChanged += OnChildrenChanged;
                    }
                }
            }
        }

        IBindingList cellMaster;
        public IBindingList CellMaster
        {
            get { return cellMaster; }
            set
            {
                if (cellMaster != value)
                {
                    if (cellMaster != null)
                    {
                        cellMaster.ListChanged -= OnChildrenChanged;
                    }

                    cellMaster = value;
                    OnChildrenChanged(null, null);

                    if (cellMaster != null)
                    {
                        cellMaster.ListChanged += OnChildrenChanged;
                    }
                }
            }
        }

        private void OnChildrenChanged(object sender, ListChangedEventArgs e)
        {
            UpdateTree();
        }

        private TreeNode cellMasterNode;
        private TreeNode cellListNode;
        private TreeNode compatibilityNode;

        /// <summary>
        /// Creates whichever category nodes are missing; when all three are missing, the direct
        /// attribute nodes are cleared first so they are not left beside the categories.
        /// </summary>
        private void CreateCellCategories()
        {
            if (cellMasterNode == null)
            {
                if (cellListNode == null && compatibilityNode == null)
                    Nodes.Clear();

                // Category nodes are bound to the mode itself with no child list, titled by their
                // fixed names; their contents are filled by MergeTree from UpdateTree rather than
                // by their own binding.
                cellMasterNode = new FixtureNode("Cell Master", "CellMaster", (IFixtureElement)Data);
                cellMasterNode.ImageKey = "CellMaster";
                cellMasterNode.SelectedImageKey = "CellMaster";
                Nodes.Add(cellMasterNode);
            }

            if (cellListNode == null)
            {
                cellListNode = new FixtureNode("Cells", "Cells", (IFixtureElement)Data);
                cellListNode.ImageKey = "Cells";
                cellListNode.SelectedImageKey = "Cells";
                Nodes.Add(cellListNode);
            }

            if (compatibilityNode == null)
            {
                compatibilityNode = new FixtureNode("Compatibility Attributes", "ModeAttributes", (IFixtureElement)Data);
                compatibilityNode.ImageKey = "Attribute";
                compatibilityNode.SelectedImageKey = "Attribute";
                Nodes.Add(compatibilityNode);
            }

        }

        /// <summary>
        /// Detaches the category nodes together with their contents, so that base.UpdateTree can
        /// rebuild the attribute nodes directly under this node.
        /// </summary>
        private void RemoveCellCategories()
        {
            if (cellMasterNode != null)
            {
                Nodes.Remove(cellMasterNode);
                cellMasterNode = null;
            }

            if (cellListNode != null)
            {
                Nodes.Remove(cellListNode);
                cellListNode = null;
            }

            if (compatibilityNode != null)
            {
                Nodes.Remove(compatibilityNode);
                compatibilityNode = null;
            }
        }

        protected override void UpdateTree()
        {
            // Data must be a Mode here.
            Mode mode = Data as Mode;

            if (mode.HasCells())
            {
                CreateCellCategories();
                // MergeTree runs on this node, so the nodes under all three categories are made by
                // this class's CreateChildNode and get their icons from its LookupImageKey.
                MergeTree(cellMasterNode, mode.CellMaster.Cast<IFixtureElement>());
                MergeTree(cellListNode, mode.Cells.Cast<IFixtureElement>());
                MergeTree(compatibilityNode, Children.Cast<IFixtureElement>());
            }
            else
            {
                RemoveCellCategories();
                base.UpdateTree();
            }
        }

        protected override FixtureNode CreateChildNode(IFixtureElement item)
        {
            ModeCell modeCell = item as ModeCell;

            // A ModeCell becomes a node with an empty name and type "Cell", whose children track
            // the cell's AttributeLinks list; other elements go to the attribute handling in the
            // base.
            if (modeCell != null)
                return new CellsTreeBinding(string.Empty, "Cell", item, modeCell.AttributeLinks);

            return base.CreateChildNode(item);
        }

        protected override string LookupImageKey(IFixtureElement item)
        {
            // Cells use the fixed "Cell" icon, while attributes and mode attributes fall through
            // to the group-based keys.
            if (item is ModeCell)
                return "Cell";

            return base.LookupImageKey(item);
        }
    }
}
