/*
 * Built through the data-and-children constructor, so it has no functions, conditions or else
 * condition of its own.
 */
using System.Windows.Forms;
using System.ComponentModel;
using Weltezo.Personality.Conditions;

namespace Weltezo.Personality.Builder.Helpers
{
    public class ConditionTreeBinding : AttributeTreeBinding
    {
        public ConditionTreeBinding(IFixtureElement data, IBindingList children, ImageList iconList) : base(data, children, iconList)
        {
        }
    }
}
