/*
 * Initialise registers an instance as ColourEditer's colour source, and RequestColour then asks
 * the user for a colour in a fully expanded Windows Forms colour dialog.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Weltezo.Personality.Builder.Editors
{
    public class ColourUIProvider : IColourUIProvider
    {
        public static void Initialise()
        {
            ColourEditer.uiProvider = new ColourUIProvider();
        }

        public bool RequestColour(out Color colour)
        {

            ColorDialog dialog = new ColorDialog();
            dialog.FullOpen = true;

            if (dialog.ShowDialog() == DialogResult.OK)
            {
                colour = dialog.Color;
                return true;
            }

            // On cancel or close the out value must still be set, so black is returned along with
            // false.
            colour = Color.Black;
            return false;
        }
    }
}
