/*
 * Tree node for palette groups: each PaletteGroup child gets a PaletteTreeBinding that uses the
 * group itself as its child list, and every child, of any type, shows the "Palette" icon.
 */
using System.ComponentModel;

namespace Weltezo.Personality.Builder.Helpers
{
    public class PaletteGroupTreeBinding : FixtureNode
    {
        public PaletteGroupTreeBinding(string name, string type, IFixtureElement data, IBindingList children)
            : base(name, type, data, children)
        {
        }

        protected override FixtureNode CreateChildNode(IFixtureElement item)
        {
            PaletteGroup paletteGroup = item as PaletteGroup;
            if (paletteGroup != null)
            {
                return new PaletteTreeBinding(item, paletteGroup);
            }

            return base.CreateChildNode(item);
        }

        protected override string LookupImageKey(IFixtureElement item)
        {
            return "Palette";
        }
    }
}
