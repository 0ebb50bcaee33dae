using System.Drawing;
using System.Resources;

namespace Weltezo.Personality.Builder.Properties
{
    /// <summary>
    /// The images of Properties/Resources.resx.
    /// </summary>
    internal static class Resources
    {
        static readonly ResourceManager resourceManager = new ResourceManager("Weltezo.Personality.Builder.Properties.Resources", typeof(Resources).Assembly);

        internal static Bitmap folder
        {
            get
            {
                return (Bitmap)resourceManager.GetObject("folder");
            }
        }

        internal static Bitmap bow
        {
            get
            {
                return (Bitmap)resourceManager.GetObject("bow");
            }
        }
    }
}
