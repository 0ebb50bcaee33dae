/*
 * Tree node for a list of attributes. Attribute children become AttributeTreeBinding nodes that
 * share this node's image list, and ModeAttribute children become ModeAttributeBinding nodes. Each
 * child's icon key is the attribute's Group, or the root attribute's Group for a mode attribute;
 * other elements fall back to FixtureNode.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace Weltezo.Personality.Builder.Helpers
{
    public class AttributeListTreeBinding : FixtureNode
    {
        private ImageList iconList;

        /// <summary>
        /// This constructor leaves iconList null, so Attribute children created under it get
        /// AttributeTreeBinding nodes without an image list.
        /// </summary>
        public AttributeListTreeBinding(IFixtureElement data)
            : base(data)
        {
        }

        public AttributeListTreeBinding(IFixtureElement data, IBindingList children, ImageList iconList)
            : base(data, children)
        {
            this.iconList = iconList;
        }

        public AttributeListTreeBinding(string name, string type, IFixtureElement data, IBindingList children, ImageList iconList)
            : base(name, type, data, children)
        {
            this.iconList = iconList;
        }

        protected override FixtureNode CreateChildNode(IFixtureElement item)
        {
            Attribute attribute = item as Attribute;
            if (attribute != null)
            {
                return new AttributeTreeBinding(attribute, iconList);
            }

            if (item is ModeAttribute)
            {
                return new ModeAttributeBinding(item);
            }

            return base.CreateChildNode(item);
        }

        protected override string LookupImageKey(IFixtureElement item)
        {
            Attribute attribute = item as Attribute;
            if (attribute != null)
                return attribute.Group;

            ModeAttribute modeAttribute = item as ModeAttribute;
            if (modeAttribute != null)
                return modeAttribute.RootAttribute.Group;

            return base.LookupImageKey(item);
        }
    }
}
