/*
 * Tree node for a palette group's entries: each Palette child gets a plain node bound to the
 * palette's Code list, and every child uses the "Palette" icon whatever its type.
 */
using System.ComponentModel;

namespace Weltezo.Personality.Builder.Helpers
{
    public class PaletteTreeBinding : FixtureNode
    {
        public PaletteTreeBinding(IFixtureElement data, IBindingList children)
            : base(data, children)
        {
        }

        protected override FixtureNode CreateChildNode(IFixtureElement item)
        {
            Palette palette = item as Palette;
            if (palette != null)
            {
                return new FixtureNode(item, palette.Code);
            }

            return base.CreateChildNode(item);
        }

        protected override string LookupImageKey(IFixtureElement item)
        {
            return "Palette";
        }
    }
}
