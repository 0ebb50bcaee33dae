using System;
using System.Drawing;

namespace Weltezo.Personality
{
    // TEMP: owner adds this
    public partial class Function
    {
        public Function(Attribute parent)
        {
            Parent = parent;
        }
        public int Id { get; set; }
        public int DMXStart { get; set; }
        public Color? GetColor() { return null; }
    }
}
