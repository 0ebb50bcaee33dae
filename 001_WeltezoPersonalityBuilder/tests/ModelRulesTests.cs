/*
 * Tests for the rules of the personality model: value converters, the D4 wheel index, function id
 * allocation, DMX text parsing, attribute copying, conditions, XML read-back and the attribute
 * tree. Most tests start from MakeAttribute, which builds a 16-bit attribute with one named
 * function per given id, optionally owned by a fixture.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using System.Xml.XPath;
using Weltezo.Personality.Builder.Helpers;
using Weltezo.Personality.Conditions;
using Weltezo.Personality.Converters;
using Xunit;

namespace Weltezo.Personality.Builder.Tests
{
    public class ModelRulesTests
    {
        /// <summary>
        /// Builds a 16-bit attribute whose functions are named F followed by their id; the
        /// attribute is not added to the fixture's list, so callers add it when they need to.
        /// </summary>
        private static Attribute MakeAttribute(Fixture fixture, params int[] functionIds)
        {
            var attribute = new Attribute(fixture) { Name = "Colour1", MaxResolution = ResolutionValues.Bits16 };
            foreach (int id in functionIds)
            {
                attribute.Functions.Add(new Function(attribute) { Id = id, Name = "F" + id });
            }
            return attribute;
        }

        [Fact]
        public void ConvertersMapWheelsPagesAndGroups()
        {
            var wheels = new WheelConverter();
            // Index 0 is the empty wheel name; it is followed by the three wheels and then Dimmer,
            // Pan and Tilt.
            Assert.Equal(new[] { 0, 1, 2, 3, 4, 5, 6 }, new[] { "", "Wheel 1", "Wheel 2", "Wheel 3", "Dimmer", "Pan", "Tilt" }.Select(wheels.ConvertToIndex));
            // WheelName reverses that mapping and gives an empty name for the out-of-range index
            // 7.
            Assert.Equal(new[] { "", "Wheel 1", "Dimmer", "Tilt", "" }, new[] { 0, 1, 4, 6, 7 }.Select(wheels.WheelName));
            // PageNumber maps 0 to 1 and keeps 1 and 3 as they are.
            Assert.Equal(new[] { 1, 1, 3 }, new[] { 0, 1, 3 }.Select(new PageConverter().PageNumber));
            var groups = new AttributeGroupConverter();
            // Groups are numbered by position, with Special at 6, and an unknown group gives -1.
            Assert.Equal(new[] { 0, 1, 2, 6, -1 }, new[] { "Intensity", "Pan/Tilt", "Colour", "Special", "Other" }.Select(groups.ConvertToNumber));
        }

        [Fact]
        public void D4WheelIndexGivesEachPlaceItsOwnSlotAndUnplacedSlotZero()
        {
            // Nine banks of three wheels, plus Dimmer, Pan and Tilt, make 30 places a page; over
            // 10 pages that is 300.
            var banks = new[] { "Intensity", "Colour", "Gobo 1", "Gobo 2", "Colour Mix", "Effect", "Beam", "Special", "Control" };
            var indexes = new List<int>();
            for (int page = 1; page <= 10; page++)
            {
                foreach (string bank in banks)
                    foreach (string wheel in new[] { "Wheel 1", "Wheel 2", "Wheel 3" })
                        indexes.Add(WheelConverter.D4WheelIndex(page, bank, wheel));
                foreach (string wheel in new[] { "Dimmer", "Pan", "Tilt" })
                    indexes.Add(WheelConverter.D4WheelIndex(page, wheel, wheel));
            }

            // Once sorted, the indexes must be exactly 1 to 300, so no two places share a slot and
            // none is skipped.
            Assert.Equal(Enumerable.Range(1, 300), indexes.OrderBy(i => i));
            // An empty wheel, an unknown bank or a page past 10 has no slot and gives 0.
            Assert.Equal(0, WheelConverter.D4WheelIndex(1, "Colour", ""));
            Assert.Equal(0, WheelConverter.D4WheelIndex(1, "Unknown", "Wheel 1"));
            Assert.Equal(0, WheelConverter.D4WheelIndex(11, "Colour", "Wheel 1"));
        }

        [Fact]
        public void GetUniqueFunctionIdSkipsUsedIds()
        {
            // Ids 1, 2 and 4 are in use: the search finds 3 when starting from 1, finds 5 when
            // starting from 4, and returns a free starting id of 3 unchanged.
            var attribute = MakeAttribute(null, 1, 2, 4);

            Assert.Equal(3, attribute.GetUniqueFunctionId(1));
            Assert.Equal(5, attribute.GetUniqueFunctionId(4));
            Assert.Equal(3, attribute.GetUniqueFunctionId(3));
        }

        /// <summary>
        /// Each row gives a display format, a text that must parse to 32768 on the 16-bit function,
        /// and a text that format must refuse. In Decimal8 the value is written as high/low bytes,
        /// so 128/0 is 128×256 = 32768, and 256 does not fit in a byte. Hex 8000 is also 32768, and
        /// decimal 65536 is one past the 16-bit maximum.
        /// </summary>
        [Theory]
        [InlineData(PersonalityHelper.DMXInputTypes.Percent, "50%", 32768, "bad%")]
        [InlineData(PersonalityHelper.DMXInputTypes.Decimal, "32768", 32768, "65536")]
        [InlineData(PersonalityHelper.DMXInputTypes.Decimal8, "128/0", 32768, "128/256")]
        [InlineData(PersonalityHelper.DMXInputTypes.Hex, "8000", 32768, "1G")]
        public void ResolutionConverterParsesTheDisplayFormatAndRefusesBadText(PersonalityHelper.DMXInputTypes format, string text, int dmx, string bad)
        {
            var function = MakeAttribute(null, 1).Functions[0];
            // DMXInputType is a shared static setting, so it is restored in finally to keep other
            // tests on their own format.
            var old = PersonalityHelper.DMXInputType;
            PersonalityHelper.DMXInputType = format;
            try
            {
                Assert.Equal(dmx, ResolutionConverter.ParseString(function, text));
                // Making a string with MakeString and parsing it back must return the same value
                // in every format.
                Assert.Equal(dmx, ResolutionConverter.ParseString(function, ResolutionConverter.MakeString(function, dmx)));
                Assert.Throws<FormatException>(() => ResolutionConverter.ParseString(function, bad));
            }
            finally
            {
                PersonalityHelper.DMXInputType = old;
            }
        }

        [Fact]
        public void CopiedAttributeIsIndependentOfItsSource()
        {
            var source = MakeAttribute(null, 1, 2, 3);
            source.Locate = 2;
            // The condition selects F2; F1 and F3 are not in it.
            var condition = new Condition(source) { Name = "Spin", If = "'7'==2" };
            condition.Add(source.Functions[1]);
            source.Conditions.Add(condition);

            // The copy has no fixture, and it must own new functions and conditions that point to
            // those new functions.
            var copy = new Attribute(null, source);
            copy.Functions[1].Name = "Changed";
            copy.Conditions[0].Add(copy.Functions[0]);

            Assert.Equal(2, copy.Locate);
            Assert.Equal("F2", source.Functions[1].Name);
            Assert.Same(copy, copy.Functions[0].Parent);
            // The copied condition holds the copy's F2 and then the added F1, while the source
            // condition keeps only its own F2.
            Assert.Equal(new[] { copy.Functions[1], copy.Functions[0] }, copy.Conditions[0]);
            Assert.Equal(new[] { source.Functions[1] }, source.Conditions[0]);
            // ElseCondition holds the functions that no condition selects, here F3 alone.
            Assert.Equal(new[] { copy.Functions[2] }, copy.ElseCondition);
        }

        [Fact]
        public void ConditionEvaluatesItsIfTermsAndRefusesABadOne()
        {
            var attribute = MakeAttribute(null, 1, 2);
            // Two quoted terms joined by ||; the quoted parts are the attribute keys the condition
            // reads.
            var condition = new Condition(attribute) { If = "'7'==2||'Gobo1Rot'==5" };
            condition.Add(attribute.Functions[1]);
            attribute.Conditions.Add(condition);

            Assert.Equal(new[] { "7", "Gobo1Rot" }, condition.GetConditionAttributes());
            // Execute asks the delegate for each key's value: Gobo1Rot at 5 makes the second term
            // true, while 3 for every key matches neither term.
            Assert.True(condition.Execute(key => key == "Gobo1Rot" ? 5 : 0));
            Assert.False(condition.Execute(key => 3));
            // FindFromFunction returns the conditions that select the function with the given id:
            // F2 is in this one, and F1 is in none.
            Assert.Equal(new[] { condition }, attribute.Conditions.FindFromFunction(2));
            Assert.Empty(attribute.Conditions.FindFromFunction(1));
            // A single = is not an accepted comparison, and Execute throws FormatException.
            condition.If = "'7'=2";
            Assert.Throws<FormatException>(() => condition.Execute(key => 2));
        }

        [Fact]
        public void AttributeXmlReadsBackWithItsConditionAndSwatch()
        {
            var fixture = new Fixture();
            var attribute = MakeAttribute(fixture, 1, 2);
            attribute.Functions[0].Colour = "255,0,0";
            // The swatch bytes do not have to form a real image for the round trip.
            attribute.Functions[1].SwatchImage.CreateFromStream(new MemoryStream(new byte[] { 1, 2, 3 }));
            var condition = new Condition(attribute) { Name = "C", If = "'3'==1", Value = Level.Full };
            condition.Add(attribute.Functions[1]);
            attribute.Conditions.Add(condition);

            var text = new StringWriter();
            using (var writer = XmlWriter.Create(text))
            {
                // The attribute and the swatches are written under one Fixture root to match the
                // paths the reader selects below.
                writer.WriteStartElement("Fixture");
                attribute.WriteXml(writer);
                fixture.Swatches.WriteXml(writer);
                writer.WriteEndElement();
            }
            var root = new XPathDocument(new StringReader(text.ToString())).CreateNavigator();
            var loaded = new Fixture();
            // The swatches are read into the loaded fixture before the attribute, which is then
            // read against that fixture.
            loaded.Swatches.ReadXml(root.SelectSingleNode("Fixture/Swatches"));
            var read = Attribute.FromXml(loaded, root.SelectSingleNode("Fixture/Attribute"));

            // The colour string 255,0,0 reads back as red.
            Assert.Equal(System.Drawing.Color.FromArgb(255, 0, 0), read.Functions[0].GetColor());
            Assert.Equal(new byte[] { 1, 2, 3 }, read.Functions[1].SwatchImage.Resource.Data);
            Assert.Equal(new[] { read.Functions[1] }, read.Conditions[0]);
            Assert.Equal(Level.Full, read.Conditions[0].Value);
            // F1 is outside the condition, so it forms the else case.
            Assert.Equal(new[] { read.Functions[0] }, read.ElseCondition);
        }

        [Fact]
        public void AttributeListTreeFollowsAddedFunctionsAndRenames()
        {
            var fixture = new Fixture();
            var attribute = MakeAttribute(fixture);
            fixture.Attributes.Add(attribute);
            // The tree is bound to the fixture's attribute list with an empty image list; node 0
            // is the attribute added above.
            var tree = new AttributeListTreeBinding("Attributes", "AttributeRoot", fixture, fixture.Attributes, new ImageList());
            var node = tree.Nodes[0];

            attribute.Functions.Add(new Function(attribute) { Id = 1, Name = "Red" });
            attribute.Name = "Colour Wheel";

            // Function nodes are labelled with the id, a closing parenthesis and the name, and the
            // tree reflects both the added function and the rename.
            Assert.Equal("1) Red", node.Nodes.Cast<TreeNode>().Single().Text);
            Assert.Equal("Colour Wheel", node.Text);
        }
    }
}
