/*
 * Loads fixture templates by reading every *.d4t XML file in one folder and appending what each
 * file holds under its Templates root to a set of binding lists. Those lists are histories,
 * attributes, seven function lists split by section, modes, macros, palette tables and wizard
 * attributes. All loading runs once, synchronously, inside the constructor, and the read-only
 * properties hand out the same list instances for the object's lifetime. Files are merged in the
 * order GetFiles returns them, so an element that appears in two files becomes two entries. A
 * malformed file throws out of the constructor.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.ComponentModel;
using System.Xml;
using System.Xml.XPath;


namespace Weltezo.Personality.Builder
{
    public class D4Templates
    {
        /// <summary>
        /// Each list is filled only by LoadTemplates and never replaced, so a control bound to one
        /// keeps working with the same instance.
        /// </summary>
        private readonly BindingList<History> _Histories = new BindingList<History>();
        private readonly BindingList<Attribute> _Attributes = new BindingList<Attribute>();
        private readonly BindingList<Function> _IFunctions = new BindingList<Function>();
        private readonly BindingList<Function> _PFunctions = new BindingList<Function>();
        private readonly BindingList<Function> _CFunctions = new BindingList<Function>();
        private readonly BindingList<Function> _GFunctions = new BindingList<Function>();
        private readonly BindingList<Function> _BFunctions = new BindingList<Function>();
        private readonly BindingList<Function> _EFunctions = new BindingList<Function>();
        private readonly BindingList<Function> _SFunctions = new BindingList<Function>();
        private readonly BindingList<Mode> _Modes = new BindingList<Mode>();
        private readonly BindingList<Macro> _Macros = new BindingList<Macro>();
        private readonly BindingList<PaletteTable> _Palettes = new BindingList<PaletteTable>();
        private readonly BindingList<Attribute> _WizardAttributes = new BindingList<Attribute>();

        public BindingList<History> Histories
        {
            get { return _Histories; }
        }
        public BindingList<Attribute> Attributes
        {
            get { return _Attributes; }
        }
        /// <summary>
        /// The seven function lists differ only in the XPath section they are filled from:
        /// Intensity, PanTilt, Colour, Gobo, Beam, Effect and Special, in that order of properties.
        /// </summary>
        public BindingList<Function> IFunctions
        {
            get { return _IFunctions; }
        }
        public BindingList<Function> PFunctions
        {
            get { return _PFunctions; }
        }
        public BindingList<Function> CFunctions
        {
            get { return _CFunctions; }
        }
        public BindingList<Function> GFunctions
        {
            get { return _GFunctions; }
        }
        public BindingList<Function> BFunctions
        {
            get { return _BFunctions; }
        }
        public BindingList<Function> EFunctions
        {
            get { return _EFunctions; }
        }
        public BindingList<Function> SFunctions
        {
            get { return _SFunctions; }
        }
        public BindingList<Mode> Modes
        {
            get { return _Modes; }
        }
        public BindingList<Macro> Macros
        {
            get { return _Macros; }
        }
        public BindingList<PaletteTable> Palettes
        {
            get { return _Palettes; }
        }

        /// <summary>
        /// Kept apart from Attributes because it is filled from Templates/Wizard/Attribute, and the
        /// Templates/Attribute query matches only direct children of the root, so the two sets
        /// never mix.
        /// </summary>
        public BindingList<Attribute> WizardAttributes
        {
            get { return _WizardAttributes; }
        }

        /// <summary>
        /// Built once, the first time it is read, from the Templates folder beside the
        /// executable; a missing folder shows the warning box at that moment and leaves every list
        /// empty.
        /// </summary>
        public static D4Templates DefaultTemplates
        {
            // The ?? assignment happens only after the constructor returns. If loading throws, the
            // field stays null and the next read tries the folder again. Once it succeeds, every
            // caller shares one instance and sees each other's edits to its lists.
            get { return _DefaultTemplates ?? (_DefaultTemplates = new D4Templates(new DirectoryInfo(Application.StartupPath + @"\Templates\"))); }
        }
        private static D4Templates _DefaultTemplates;

        /// <summary>
        /// Construction does all the file work, and when the folder is missing it blocks on a modal
        /// message box before returning.
        /// </summary>
        public D4Templates(DirectoryInfo TemplateFolder)
        {
            LoadTemplates(TemplateFolder);
        }

        /// <summary>
        /// A value type whose Palettes field is a reference, so copies of one table share the same
        /// group list.
        /// </summary>
        public struct PaletteTable
        {
            public BindingList<PaletteGroup> Palettes;
            public String Name;
        }

        private void LoadTemplates(DirectoryInfo TemplateFolder)
        {
            
            if (TemplateFolder.Exists)
	        {
                // Load each file individually
                foreach (FileInfo file in TemplateFolder.GetFiles("*.d4t"))
                {
                    // DtdProcessing.Ignore and a null XmlResolver make the reader skip any DTD and
                    // fetch nothing outside the file.
                    XPathDocument doc;
                    using (XmlReader reader = XmlReader.Create(file.FullName, new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore, XmlResolver = null }))
                    {
                        // XPathDocument reads the whole file into memory, so the navigator keeps
                        // working after the reader is disposed at the end of the using block;
                        // XmlSpace.None drops whitespace-only text.
                        doc = new XPathDocument(reader, XmlSpace.None);
                    }
                    XPathNavigator nav = doc.CreateNavigator();
                    // Paths are relative to the document root, so a file whose root element is not
                    // Templates adds nothing and raises no error.
                    foreach (XPathNavigator node in nav.Select("Templates/History"))
                    {
                        // A null parent is passed because template elements belong to no fixture
                        // yet.
                        History TempHistory = History.FromXml(null, node);
                        // Whatever date the file stored is replaced with the load day, formatted
                        // as two-digit day, month and year joined by dashes.
                        TempHistory.Date = DateTime.Now.ToString("dd-MM-yy");
                        _Histories.Add(TempHistory);
                    }

                    // Attribute
                    foreach (XPathNavigator node in nav.Select("Templates/Attribute"))
                    {
                        Attribute Attribute = Attribute.FromXml(null, node);
                        _Attributes.Add(Attribute);
                    }

                    // Functions IFunctions
                    foreach (XPathNavigator node in nav.Select("Templates/Intensity/Function"))
                    {
                        Function Function = Function.FromXml(null, node);
                        _IFunctions.Add(Function);
                    }

                    // Pan Tilt PFunctions
                    foreach (XPathNavigator node in nav.Select("Templates/PanTilt/Function"))
                    {
                        Function Function = Function.FromXml(null, node);
                        _PFunctions.Add(Function);
                    }

                    // Colour CFunctions
                    foreach (XPathNavigator node in nav.Select("Templates/Colour/Function"))
                    {
                        Function Function = Function.FromXml(null, node);
                        _CFunctions.Add(Function);
                    }

                    // Gobo GFunctions
                    foreach (XPathNavigator node in nav.Select("Templates/Gobo/Function"))
                    {
                        Function Function = Function.FromXml(null, node);
                        _GFunctions.Add(Function);
                    }

                    // Beam BFunctions
                    foreach (XPathNavigator node in nav.Select("Templates/Beam/Function"))
                    {
                        Function Function = Function.FromXml(null, node);
                        _BFunctions.Add(Function);
                    }

                    // Effect EFunctions
                    foreach (XPathNavigator node in nav.Select("Templates/Effect/Function"))
                    {
                        Function Function = Function.FromXml(null, node);
                        _EFunctions.Add(Function);
                    }

                    // Special SFunctions
                    foreach (XPathNavigator node in nav.Select("Templates/Special/Function"))
                    {
                        Function Function = Function.FromXml(null, node);
                        _SFunctions.Add(Function);
                    }

                    // Mode
                    foreach (XPathNavigator node in nav.Select("Templates/Mode"))
                    {
                        Mode Mode = Mode.FromXml(null, node);
                        _Modes.Add(Mode);
                    }

                    // Macro
                    foreach (XPathNavigator node in nav.Select("Templates/Macro"))
                    {
                        Macro Macro = Macro.FromXml(null, node);
                        _Macros.Add(Macro);
                    }

                    // Palette tables are assembled here rather than by a FromXml call: the table
                    // takes its Name attribute and gathers its PaletteGroup children.
                    foreach (XPathNavigator node in nav.Select("Templates/PaletteTable"))
                    {
                        PaletteTable Table = new PaletteTable();
                        // GetAttribute returns an empty string when the attribute is absent, so
                        // Name is never null.
                        Table.Name = node.GetAttribute("Name", String.Empty);
                        // A table with no PaletteGroup children still gets an empty list rather
                        // than null.
                        BindingList<PaletteGroup> GroupList = new BindingList<PaletteGroup>();
                        foreach (XPathNavigator Group in node.Select("PaletteGroup"))
                        {
                            PaletteGroup Palette = PaletteGroup.FromXml(null, Group);
                            GroupList.Add(Palette);
                        }
                        Table.Palettes = GroupList;
                        _Palettes.Add(Table);
                    }

                    foreach (XPathNavigator node in nav.Select("Templates/Wizard/Attribute"))
                    {
                        Attribute attribute = Attribute.FromXml(null, node);
                        _WizardAttributes.Add(attribute);
                    }

                }

	        }
            else
            {
                // After the warning the constructor still completes normally, leaving every list
                // empty.
                MessageBox.Show("The Folder " + TemplateFolder.FullName + " could not be found. This folder is required to create Templates. No Templates will be loaded as a result.", "Loading Templates", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
    }
}
