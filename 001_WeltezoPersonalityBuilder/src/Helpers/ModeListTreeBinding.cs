/*
 * Tree node for the list of modes: each Mode child becomes a ModeTreeBinding that shares this
 * node's image list and is bound to the mode's Attributes, Cells and CellMaster lists, and other
 * elements get default nodes.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace Weltezo.Personality.Builder.Helpers
{
    public class ModeListTreeBinding : FixtureNode
    {
        private ImageList iconList;

        public ModeListTreeBinding(string name, string type, IFixtureElement data, IBindingList children, ImageList iconList)
            : base(name, type, data, children)
        {
            this.iconList = iconList;
        }

        protected override FixtureNode CreateChildNode(IFixtureElement item)
        {
            Mode mode = item as Mode;

            if (mode != null)
            {
                // Children, Cells and CellMaster are assigned after construction, and each setter
                // rebuilds the mode's subtree, so the layout is final only after the last
                // assignment.
                return new ModeTreeBinding(item, null, this.iconList)
                {
                    Children = mode.Attributes,
                    Cells = mode.Cells,
                    CellMaster = mode.CellMaster
                };
            }

            return base.CreateChildNode(item);
        }

        protected override string LookupImageKey(IFixtureElement item)
        {
            return base.LookupImageKey(item);
        }
    }
}
