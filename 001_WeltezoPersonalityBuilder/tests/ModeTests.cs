/*
 * Tests for how a mode lays out channels, links cells to other modes, finds free channels and is
 * copied into another fixture. AddAttribute and AddMode register each element with the fixture so
 * that modes can see the attributes there. A mode built by AddMode gets one ModeAttribute per
 * attribute, with an empty channel offset until AutoOffset or the test sets one.
 */
using System.Collections.Generic;
using System.Linq;
using Xunit;

namespace Weltezo.Personality.Builder.Tests
{
    public class ModeTests
    {
        /// <summary>
        /// Creates an attribute with the given id and resolution and adds it to the fixture,
        /// because modes refer to attributes the fixture holds.
        /// </summary>
        private static Attribute AddAttribute(Fixture fixture, int id, string name, ResolutionValues resolution)
        {
            var attribute = new Attribute(fixture) { Id = id, Name = name, MaxResolution = resolution };
            fixture.Attributes.Add(attribute);
            return attribute;
        }

        private static Mode AddMode(Fixture fixture, string name, params Attribute[] attributes)
        {
            var mode = new Mode(fixture) { Name = name };
            foreach (Attribute attribute in attributes)
            {
                mode.Attributes.Add(new ModeAttribute(mode, attribute));
            }
            fixture.Modes.Add(mode);
            return mode;
        }

        [Fact]
        public void AutoOffsetLaysAttributesOnConsecutiveChannels()
        {
            var fixture = new Fixture();
            Mode mode = AddMode(fixture, "Standard",
                AddAttribute(fixture, 1, "Dimmer", ResolutionValues.Bits8),
                AddAttribute(fixture, 2, "Pan", ResolutionValues.Bits16),
                AddAttribute(fixture, 3, "Tilt", ResolutionValues.Bits8));

            // Bits8 takes one channel and Bits16 takes two, so Dimmer gets 1, Pan gets 2 and 3,
            // Tilt gets 4, and the mode spans 4 channels.
            mode.AutoOffset();

            // Each offset is a comma-separated string with one channel per byte of resolution.
            Assert.Equal(new[] { "1", "2,3", "4" }, mode.Attributes.Select(a => a.ChannelOffset));
            Assert.Equal(4, mode.Channels);
        }

        [Fact]
        public void AddCellLinksTheAttributesOfTheNamedModeOnlyWithTheFlags()
        {
            var fixture = new Fixture();
            Mode pixel = AddMode(fixture, "Pixel",
                AddAttribute(fixture, 1, "Red", ResolutionValues.Bits8),
                AddAttribute(fixture, 2, "Green", ResolutionValues.Bits8));
            Mode main = AddMode(fixture, "Main");

            // The first call links the Pixel mode's attributes into the cell; the second, with
            // both flags false, adds a cell that has no attribute links.
            main.AddCell("Pixel", true, true);
            main.AddCell("Pixel", false, false);

            Assert.True(main.HasCells());
            Assert.Same(pixel, main.Cells[0].ModeLink);
            Assert.Equal(new[] { 1, 2 }, main.Cells[0].AttributeLinks.Select(link => link.AttributeId));
            Assert.Empty(main.Cells[1].AttributeLinks);
            // Cell ids are numbered from 1 in the order the cells were added.
            Assert.Equal(new[] { 1, 2 }, main.Cells.Select(cell => cell.Id));
        }

        [Fact]
        public void FirstFreeChannelFollowsTheChosenListAndTheCellsItsModesSpan()
        {
            var fixture = new Fixture();
            Attribute red = AddAttribute(fixture, 1, "Red", ResolutionValues.Bits8);
            Attribute pan = AddAttribute(fixture, 2, "Pan", ResolutionValues.Bits16);
            Mode pixel = AddMode(fixture, "Pixel", red, pan);
            // Pixel places Red at 1 and Pan at 2,3, so it spans three channels.
            pixel.AutoOffset();
            Mode main = AddMode(fixture, "Main", pan);
            main.Attributes[0].ChannelOffset = "1,2";
            main.CellMaster.Add(new ModeAttribute(main, red) { ChannelOffset = "1" });

            // With true, only CellMaster and the cells count: Red at 1 makes 2 the first free
            // channel, even though Pan in the main list holds 1 and 2.
            Assert.Equal(2, main.GetFirstFreeChannelOffset(true));
            main.AddCell("Pixel", false, true);

            // The new cell starts at that free channel, 2, and covers Pixel's three channels, 2 to
            // 4.
            Assert.Equal(2, main.Cells[0].ChannelOffset);
            // With true, the next free channel after the cell is 5; with false only the main list
            // counts, where Pan ends at 2, giving 3.
            Assert.Equal(5, main.GetFirstFreeChannelOffset(true));
            Assert.Equal(3, main.GetFirstFreeChannelOffset(false));
            var used = new HashSet<int>();
            // The used set holds CellMaster's channel 1 and the cell's channels 2 to 4.
            main.GetUsedChannelOffsets(used, true);
            Assert.Equal(new[] { 1, 2, 3, 4 }, used.OrderBy(offset => offset));
        }

        [Fact]
        public void CopiesAreIndependentOfTheirSources()
        {
            var source = new Fixture();
            Attribute dimmer = AddAttribute(source, 7, "Dimmer", ResolutionValues.Bits8);
            Mode mode = AddMode(source, "Standard", dimmer);
            var macro = new Macro(source) { Name = "Lamp On" };
            macro.Steps.Add(new MacroStep(macro));
            var group = new PaletteGroup(source) { Name = "Colour" };
            // The palette's function belongs to the source dimmer but is never added to its
            // function list; the copy must keep its id 3.
            group.Add(new Palette(group, new Function(dimmer) { Id = 3, Name = "Full" }, 0));

            var target = new Fixture();
            // The target has its own attribute with the same id 7, and the mode copy must link to
            // it rather than to the source's attribute.
            Attribute targetDimmer = AddAttribute(target, 7, "Dimmer", ResolutionValues.Bits8);
            var modeCopy = new Mode(target, mode);
            var macroCopy = new Macro(target, macro);
            var groupCopy = new PaletteGroup(group, target);
            // Each copy is edited after it is made; the asserts below show the sources keep their
            // own values, so nothing is shared.
            modeCopy.Attributes[0].ChannelOffset = "9";
            macroCopy.Steps[0].Name = "Changed";
            groupCopy[0].Code[0].Level = 50;
            groupCopy[0].Name = "Changed";

            Assert.Same(targetDimmer, modeCopy.Attributes[0].RootAttribute);
            Assert.Equal(string.Empty, mode.Attributes[0].ChannelOffset);
            // A MacroStep added to an empty macro is named Step 1.
            Assert.Equal("Step 1", macro.Steps[0].Name);
            Assert.Equal(0, group[0].Code[0].Level);
            // The palette takes its name, Full, from its function.
            Assert.Equal("Full", group[0].Name);
            Assert.Equal(3, groupCopy[0].Code[0].FunctionId);
        }
    }
}
