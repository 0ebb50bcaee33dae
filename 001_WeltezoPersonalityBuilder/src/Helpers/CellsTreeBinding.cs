/*
 * Passes name, type, data and children straight to the FixtureNode constructor and adds nothing.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace Weltezo.Personality.Builder.Helpers
{
    public class CellsTreeBinding : FixtureNode
    {
        public CellsTreeBinding(string name, string type, IFixtureElement data, IBindingList children)
            : base(name, type, data, children)
        {
        }
    }
}
