using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Globalization;

namespace Weltezo.Personality
{
    /// <summary>
    /// Asks the user for a colour; false on cancel.
    /// </summary>
    public interface IColourUIProvider
    {
        bool RequestColour(out Color colour);
    }

    /// <summary>
    /// Property grid editor of a colour held as "r,g,b": the colour is asked of uiProvider.
    /// </summary>
    public class ColourEditer : UITypeEditor
    {
        public static IColourUIProvider uiProvider;

        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.Modal;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            Color colour;
            if (uiProvider.RequestColour(out colour))
            {
                return string.Format(CultureInfo.InvariantCulture, "{0},{1},{2}", colour.R, colour.G, colour.B);
            }
            return value;
        }
    }
}
