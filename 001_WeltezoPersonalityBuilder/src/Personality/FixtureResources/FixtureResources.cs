using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Validation;

namespace Weltezo.Personality.FixtureResources
{
    /// <summary>
    /// A swatch image of a function.
    /// </summary>
    public partial class Swatch
    {
        /// <summary>
        /// Image file extensions, with their dot, in any case.
        /// </summary>
        public static readonly ICollection<string> SupportedFileTypes = new HashSet<string>(new[] { ".png", ".jpg", ".jpeg", ".bmp", ".gif" }, StringComparer.OrdinalIgnoreCase);
    }

    /// <summary>
    /// A resource file of type T to be put in a fixture.
    /// </summary>
    public partial class FixtureResourceBinding<T>
    {
        public virtual string File { get; set; }
    }

    /// <summary>
    /// A swatch: either an image file not yet in a fixture (a template), or the swatch of a
    /// function, naming a swatch resource of the function's fixture.
    /// </summary>
    public partial class SwatchResourceBinding : FixtureResourceBinding<Swatch>
    {
        private readonly Function owner;
        private string resourceId = string.Empty;

        public SwatchResourceBinding()
        {
        }

        internal SwatchResourceBinding(Function owner)
        {
            this.owner = owner;
        }

        /// <summary>
        /// The image file; setting it on a function's swatch copies the file into the fixture as
        /// the function's swatch.
        /// </summary>
        public override string File
        {
            get { return base.File; }
            set
            {
                base.File = value;
                var swatches = Swatches;
                if (swatches != null)
                {
                    ResourceId = swatches.CreateResourceFromFile(value);
                }
            }
        }

        /// <summary>
        /// Id of the swatch resource in the fixture; empty when there is no swatch.
        /// </summary>
        public string ResourceId
        {
            get { return resourceId; }
            set
            {
                value = value ?? string.Empty;
                if (resourceId != value)
                {
                    resourceId = value;
                    if (owner != null)
                    {
                        owner.OnSwatchImageChanged();
                    }
                }
            }
        }

        /// <summary>
        /// The resource that ResourceId names, or null.
        /// </summary>
        public FixtureResourceItem Resource
        {
            get
            {
                var swatches = Swatches;
                return swatches == null ? null : swatches.Find(ResourceId);
            }
        }

        public bool IsEmpty()
        {
            return string.IsNullOrEmpty(ResourceId);
        }

        /// <summary>
        /// Puts the image bytes into the fixture as the function's swatch; returns the id.
        /// </summary>
        public string CreateFromStream(MemoryStream stream)
        {
            var swatches = Swatches;
            if (swatches == null)
            {
                return null;
            }
            ResourceId = swatches.Add(stream.ToArray());
            return ResourceId;
        }

        private SwatchCollection Swatches
        {
            get
            {
                var fixture = owner == null ? null : owner.Fixture;
                return fixture == null ? null : fixture.Swatches;
            }
        }
    }

    /// <summary>
    /// The swatch images held in a fixture, written as one Swatches element under Fixture.
    /// </summary>
    public partial class SwatchCollection
    {
        private readonly Fixture fixture;
        private readonly List<FixtureResourceItem> items = new List<FixtureResourceItem>();

        public SwatchCollection(Fixture fixture)
        {
            this.fixture = fixture;
        }

        /// <summary>
        /// Copies the file into the fixture as a new swatch resource; returns its id.
        /// </summary>
        public string CreateResourceFromFile(string path)
        {
            return Add(System.IO.File.ReadAllBytes(path));
        }

        internal string Add(byte[] data)
        {
            var item = new FixtureResourceItem { Id = Guid.NewGuid().ToString("N"), Data = data };
            Import(item);
            fixture.OnElementChanged();
            return item.Id;
        }

        /// <summary>
        /// Adds the resource (another fixture's) unless one with its id is held already; the
        /// function copy that brings it tells the fixture of the change once it is added.
        /// </summary>
        internal void Import(FixtureResourceItem item)
        {
            if (Find(item.Id) == null)
            {
                items.Add(item);
            }
        }

        /// <summary>
        /// Adds every resource of the source (another fixture's swatches) not held already.
        /// </summary>
        internal void ImportAll(SwatchCollection source)
        {
            foreach (var item in source.items)
            {
                Import(item);
            }
        }

        internal FixtureResourceItem Find(string id)
        {
            return items.FirstOrDefault(item => item.Id == id);
        }

        public void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("Swatches");
            foreach (var item in items)
            {
                item.WriteXml(writer);
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Reads the Swatches element the navigator is on.
        /// </summary>
        public void ReadXml(XPathNavigator node)
        {
            foreach (XPathNavigator child in node.SelectChildren("FixtureResourceItem", string.Empty))
            {
                ParseResults.ReadInto(items, () => FixtureResourceItem.FromXml(this, child));
            }
        }
    }

    /// <summary>
    /// One resource of a fixture: the bytes of an image file.
    /// </summary>
    public partial class FixtureResourceItem
    {
        public string Id { get; set; }

        public byte[] Data { get; set; }

        public static FixtureResourceItem FromXml(SwatchCollection parent, XPathNavigator node)
        {
            string id = XmlForm.Text(node, "Id");
            byte[] data;
            try
            {
                data = Convert.FromBase64String(node.Value);
            }
            catch (FormatException)
            {
                throw new FormatException(string.Format("FixtureResourceItem \"{0}\" does not hold base64 data", id));
            }
            return new FixtureResourceItem { Id = id, Data = data };
        }

        public void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("FixtureResourceItem");
            XmlForm.Write(writer, "Id", Id);
            writer.WriteBase64(Data, 0, Data.Length);
            writer.WriteEndElement();
        }
    }
}
