/*
 * Tests for reading, saving and change tracking of fixture personalities, and for two helpers,
 * using temporary .d4 files and XML strings. TempFile writes text to a fresh temp file for
 * Fixture.Load. Xml renders a fixture through WriteXml so that two fixtures can be compared as
 * text. The tests cover the shipped templates, a save-and-reload round trip, a partial load that
 * reports messages, the Changed and Clean events, attribute id allocation and quoted-string
 * splitting.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using Xunit;

namespace Weltezo.Personality.Builder.Tests
{
    public class FixtureFilesTests
    {
        /// <summary>
        /// Writes the text to a new file in the temp folder and returns its path. The GUID name
        /// keeps repeated or parallel runs from sharing a file, and the file is left in place
        /// afterwards.
        /// </summary>
        private static string TempFile(string text)
        {
            string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".d4");
            File.WriteAllText(path, text);
            return path;
        }

        /// <summary>
        /// Renders a fixture to XML text in memory so two fixtures can be compared by plain string
        /// equality.
        /// </summary>
        private static string Xml(Fixture fixture)
        {
            var text = new StringBuilder();
            // The writer is disposed before the text is read, which flushes its buffered output
            // into the StringBuilder.
            using (XmlWriter writer = XmlWriter.Create(text))
            {
                fixture.WriteXml(writer);
            }
            return text.ToString();
        }

        [Fact]
        public void TheShippedTemplatesFillEveryList()
        {
            // Loads the templates from a Templates folder beside the test assembly, so that folder
            // must be copied to the output directory.
            var templates = new D4Templates(new DirectoryInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates")));

            // All thirteen template lists are taken as IBindingList so one NotEmpty assertion
            // covers every one of them.
            var lists = new IBindingList[]
            {
                templates.Histories, templates.Attributes, templates.IFunctions, templates.PFunctions,
                templates.CFunctions, templates.GFunctions, templates.BFunctions, templates.EFunctions,
                templates.SFunctions, templates.Modes, templates.Macros, templates.Palettes, templates.WizardAttributes
            };
            Assert.All(lists, list => Assert.NotEmpty(list));
            // The wizard groups must appear in exactly this order once duplicates are removed, so
            // reordering the template data breaks this check.
            Assert.Equal(new[] { "Intensity", "Pan/Tilt", "Colour", "Gobo", "Beam", "Effect", "Special" },
                templates.WizardAttributes.Select(a => a.Group).Distinct());
            // The first argument is the expected superset, so all five names must be among the
            // palette template names; extra palettes are allowed.
            Assert.Subset(templates.Palettes.Select(t => t.Name).ToHashSet(),
                new[] { "RGB Standard", "C-Mix Standard", "Positions", "Shutter", "Beam" }.ToHashSet());
            // Every entry in CFunctions must give a non-null result from GetColor.
            Assert.All(templates.CFunctions, f => Assert.NotNull(f.GetColor()));
        }

        [Fact]
        public void ASavedFixtureLoadsBackEqual()
        {
            // The source has one of each nested element, including a condition, a mode cell with a
            // link, a macro step and a palette set, so the round trip exercises the nested readers
            // and writers.
            string source = TempFile(
                "<Fixture Name=\"Spot\" ShortName=\"SPOT\" Company=\"Maker\">" +
                "<Physical Type=\"Head\" PanMax=\"540\" TiltMax=\"270\" /><Manual />" +
                "<History Author=\"Ann\" Comment=\"First\" Date=\"05-03-24\" />" +
                "<Attribute Id=\"1\" Name=\"Dimmer\" Group=\"Intensity\">" +
                "<Function Id=\"1\" Name=\"Closed\" DMXStart=\"0\" DMXEnd=\"0\" />" +
                "<Function Id=\"2\" Name=\"Open\" DMXStart=\"1\" DMXEnd=\"255\" />" +
                "<Condition Name=\"When open\" If=\"'1'==2\" Functions=\"2\" />" +
                "</Attribute>" +
                "<Mode Name=\"Standard\"><Attributes><ModeAttribute Attribute=\"1\" ChannelOffset=\"1\" /></Attributes>" +
                "<ModeCell Name=\"Cell 1\" ModeName=\"Standard\" ChannelOffset=\"2\"><AttributeLink Name=\"Link\" AttributeId=\"1\" /></ModeCell></Mode>" +
                "<Macro Name=\"Lamp On\"><MacroStep Name=\"Step 1\" AttributeId=\"1\" FunctionId=\"2\" /></Macro>" +
                "<PaletteGroup Name=\"Intensity\"><Palette Id=\"1\" Number=\"1\" Name=\"Full\"><PaletteSet AttributeId=\"1\" FunctionId=\"2\" Level=\"100\" /></Palette></PaletteGroup>" +
                "</Fixture>");
            var first = new Fixture();
            // Load returns its parse messages; an empty list means nothing was skipped.
            Assert.Empty(first.Load(source));
            // Saving under a new name keeps the source file apart, so the second fixture is built
            // only from what Save wrote.
            first.FileName = Path.ChangeExtension(source, ".saved.d4");

            first.Save(true, true, true);
            var second = new Fixture();
            Assert.Empty(second.Load(first.FileName));

            string written = Xml(first);
            // Comparing the two XML renderings checks equality of everything WriteXml emits rather
            // than object identity.
            Assert.Equal(written, Xml(second));
            // Equality alone would also pass if both sides lost the same children, so each nested
            // element is required to appear as well.
            foreach (string element in new[] { "<History", "<Function", "<Condition", "<ModeAttribute", "<AttributeLink", "<MacroStep", "<PaletteSet" })
            {
                Assert.Contains(element, written);
            }
        }

        [Fact]
        public void AnUnreadableOrUnknownElementGivesAMessageAndTheRestLoads()
        {
            // PanMax holds text that is not a number and Lens is an element the reader does not
            // know; both should be reported while the rest of the file still loads.
            string path = TempFile("<Fixture Name=\"Spot\"><Physical PanMax=\"wide\" /><Lens /><Manual /></Fixture>");
            var fixture = new Fixture();

            var results = fixture.Load(path);

            // Messages come in document order: the Physical error first, then the unknown Lens
            // element.
            Assert.Equal(2, results.Count);
            Assert.Contains("PanMax", results[0].Message);
            Assert.Contains("Lens", results[1].Message);
            Assert.Equal("Spot", fixture.Name);
            // A load that produced messages still sets FileName and leaves the fixture clean, so
            // messages do not count as unsaved changes.
            Assert.Equal(path, fixture.FileName);
            Assert.False(fixture.IsDirty);
        }

        [Fact]
        public void AnElementChangeMarksTheFixtureDirtyAndSaveCleansIt()
        {
            // FileName is set first so that Save has a path to write to.
            var fixture = new Fixture { FileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".d4") };
            int changes = 0;
            bool cleaned = false;
            fixture.Changed += (sender, e) => changes++;
            // The test expects Clean to be raised with null event args once the save completes.
            fixture.Clean += (sender, e) => cleaned = e == null;

            // One property change on a child element raises Changed exactly once and marks the
            // fixture dirty.
            fixture.Physical.PanMax = 540;
            Assert.True(fixture.IsDirty);
            Assert.Equal(1, changes);

            fixture.Save(true, true, true);
            Assert.False(fixture.IsDirty);
            Assert.True(cleaned);
        }

        [Fact]
        public void AnElementChangesItsFixtureOnlyWhileTheFixtureHoldsIt()
        {
            // The template attribute has a null parent, so its own edits reach no fixture; only
            // the copy made below is held by one.
            var template = new Attribute(null) { Name = "Colour1" };
            template.Functions.Add(new Function(template) { Name = "Red", Id = 1 });
            template.Functions.Add(new Function(template) { Name = "Blue", Id = 2 });
            var fixture = new Fixture();
            int changes = 0;
            fixture.Changed += (sender, e) => changes++;

            // Adding the copy counts as the first change.
            fixture.Attributes.Add(new Attribute(fixture, template));
            Assert.Equal(1, changes);

            var group = new PaletteGroup(fixture);
            group.Add(new Palette(group, fixture.Attributes[0].Functions[0], 0));
            fixture.Palettes.Add(group);
            // Adding the palette to the group before the group is in the fixture raises nothing;
            // adding the group makes 2 and the level edit makes 3.
            group[0].Code[0].Level = 50;
            Assert.Equal(3, changes);

            var mode = new Mode(fixture);
            mode.Attributes.Add(new ModeAttribute(mode, fixture.Attributes[0]));
            fixture.Modes.Add(mode);
            // Adding the mode makes 4 and the rename makes 5.
            fixture.Attributes[0].Name = "Colour2";
            Assert.Equal(5, changes);

            Function removed = fixture.Attributes[0].Functions[1];
            fixture.Attributes[0].Functions.Remove(removed);
            // The removal makes 6; the later rename of the removed function raises nothing,
            // because the fixture no longer holds it.
            removed.Name = "Gone";
            Assert.Equal(6, changes);
        }

        [Fact]
        public void AllocateAttributeIdSkipsUsedIds()
        {
            // Ids 3 and 4 are taken: starting at 3 the search walks past both and returns 5, while
            // a start of 1 is free and comes back unchanged.
            var siblings = new BindingList<Attribute> { new Attribute(null) { Id = 3 }, new Attribute(null) { Id = 4 } };

            Assert.Equal(5, PersonalityHelper.AllocateAttributeId(siblings, 3));
            Assert.Equal(1, PersonalityHelper.AllocateAttributeId(siblings, 1));
        }

        [Fact]
        public void EnclosedStringKeepsAQuotedPieceWhole()
        {
            // Runs of spaces outside quotes separate the pieces, and the quotes themselves are
            // dropped; a null input gives null rather than an empty array.
            Assert.Equal(new[] { "DEVICE", "Demo Spot", "x" }, PersonalityHelper.EnclosedString("DEVICE \"Demo Spot\"   x"));
            Assert.Null(PersonalityHelper.EnclosedString(null));
        }
    }
}
