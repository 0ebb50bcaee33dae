/*
 * Tree node for a Function element. It is titled "Id) Name", with the title refreshed when Id
 * changes, and it takes its icon from the parent AttributeTreeBinding when SwatchImage changes. It
 * accepts a dropped .png or .jpg file path, or a dropped file stream, as the function's swatch
 * image.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;

namespace Weltezo.Personality.Builder.Helpers
{
    public class FunctionTreeBinding : FixtureNode
    {
        public FunctionTreeBinding(IFixtureElement data)
            : base(data)
        {
        }

        /// <summary>
        /// The lookup is case-sensitive, so an extension such as ".PNG" is refused.
        /// </summary>
        private HashSet<string> allowedExtensions = new HashSet<string>() { ".png", ".jpg" };

        protected override void FixtureNode_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            base.FixtureNode_PropertyChanged(sender, e);

            switch (e.PropertyName)
            {
                case "Id":
                    Text = FormatTitle();
                    break;
                case "SwatchImage":
                    UpdateSwatch();
                    break;
            }
        }

        protected void UpdateSwatch()
        {
            AttributeTreeBinding attrib = Parent as AttributeTreeBinding;

            if (attrib != null)
            {
                // The parent attribute node decides swatch icons for its functions; nothing
                // happens under any other kind of parent.
                var key = attrib.GetFunctionIcon((Function)Data);
                ImageKey = key;
                SelectedImageKey = key;
            }
        }

        protected override string FormatTitle()
        {
            if (Data is Function)
            {
                // Example: Id 3 and Name "Red" give "3) Red".
                return string.Format("{0}) {1}", ((Function)Data).Id.ToString(), ((Function)Data).Name);
            }

            return base.FormatTitle();
        }

        public override bool ProcessFileDrop(string[] fileNames)
        {
            // Only the first dropped file is considered, and it is accepted only by its extension.
            string fileName = fileNames.FirstOrDefault();

            if (!string.IsNullOrEmpty(fileName))
            {
                if (allowedExtensions.Contains(Path.GetExtension(fileName)))
                {
                    (Data as Function).SwatchImage.File = fileName;
                    return true;
                }
            }

            return false;
        }

        public override bool ProcessFileDrop(MemoryStream data)
        {
            // A stream drop comes from FileContents data and, unlike a path drop, has no extension
            // check before it reaches the swatch.
            if (data != null)
            {
                (Data as Function).SwatchImage.CreateFromStream(data);
                return true;
            }

            return false;
        }
    }
}
