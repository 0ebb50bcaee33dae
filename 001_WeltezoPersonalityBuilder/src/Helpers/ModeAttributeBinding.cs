/*
 * Besides the base title handling, asks the parent to recompute this node's icon when Group
 * changes, because the icon key depends on the group.
 */
using System.ComponentModel;

namespace Weltezo.Personality.Builder.Helpers
{
    public class ModeAttributeBinding : FixtureNode
    {
        public ModeAttributeBinding(IFixtureElement data)
            : base(data)
        {
        }
        protected override void FixtureNode_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            base.FixtureNode_PropertyChanged(sender, e);

            if (e.PropertyName == "Group")
            {
                UpdateImageKeys();
            }
        }
    }
}
