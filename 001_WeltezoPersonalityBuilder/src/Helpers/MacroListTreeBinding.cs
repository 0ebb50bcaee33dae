/*
 * Tree node for a macro list: each Macro child gets a plain node bound to its Steps list, so steps
 * show beneath their macro, and other elements get default nodes.
 */
using Weltezo.Personality.FixtureResources;
using System.ComponentModel;

namespace Weltezo.Personality.Builder.Helpers
{
    public class MacroListTreeBinding : FixtureNode
    {
        public MacroListTreeBinding(string name, string type, IFixtureElement data, IBindingList children)
            : base(name, type, data, children)
        {
        }

        protected override FixtureNode CreateChildNode(IFixtureElement item)
        {
            Macro macro = item as Macro;
            if (macro != null)
                return new FixtureNode(item, macro.Steps);

            return base.CreateChildNode(item);
        }
    }
}
