/*
 * List view item that carries extra Type, Data and AuthorisedNodes values; when these items are
 * dropped, Data is read for swatch resources.
 */
using System;
using System.Windows.Forms;

namespace Weltezo.Personality.Builder.Helpers
{
    public class TemplateListItem : ListViewItem
    {
        public TemplateListItem(string name)
            : base(name)
        {
        }

        public string Type { get; set; }
        public object Data { get; set; }
        public string AuthorisedNodes { get; set; }
    }
}
