/*
 * Tests for function swatch images and colours: automatic assignment from a folder, save and
 * reload, drops onto the attribute tree, and the colour editor. MakeFolder and MakeImage write
 * small PNG files to a fresh temp folder, and AddFunction adds functions to an attribute. MakeTree
 * builds a tree with one attribute and returns that attribute's node for the drop tests.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using Weltezo.Personality.Builder.Editors;
using Weltezo.Personality.Builder.Helpers;
using Xunit;

namespace Weltezo.Personality.Builder.Tests
{
    public class SwatchTests
    {
        private static string MakeFolder()
        {
            string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        /// <summary>
        /// Writes a 4×4 PNG with one coloured pixel, so images of different colours have different
        /// bytes.
        /// </summary>
        private static string MakeImage(string folder, string name, Color colour)
        {
            string path = Path.Combine(folder, name);
            using (var image = new Bitmap(4, 4))
            {
                image.SetPixel(0, 0, colour);
                image.Save(path, ImageFormat.Png);
            }
            return path;
        }

        private static Function AddFunction(Attribute attribute, int id, string name)
        {
            var function = new Function(attribute) { Id = id, Name = name };
            attribute.Functions.Add(function);
            return function;
        }

        [Fact]
        public void AutoAssignGivesMatchingFunctionsTheirImage()
        {
            string folder = MakeFolder();
            // The file names join the attribute name and the function name; the Gobo Wheel file
            // matches no attribute in this fixture.
            string red = MakeImage(folder, "Colour Wheel.Red.png", Color.Red);
            string blue = MakeImage(folder, "Colour Wheel.Blue.png", Color.Blue);
            MakeImage(folder, "Gobo Wheel.Star.png", Color.Green);
            var fixture = new Fixture();
            var attribute = new Attribute(fixture) { Name = "Colour Wheel" };
            fixture.Attributes.Add(attribute);
            var redFunction = AddFunction(attribute, 1, "Red");
            var greenFunction = AddFunction(attribute, 2, "Green");
            var blueFunction = AddFunction(attribute, 3, "Blue");

            var editor = new SwatchEditor { SwatchFolder = new DirectoryInfo(folder), Personality = fixture };
            editor.AutoAssign();

            // The editor lists all three images, but only the red and blue files match functions,
            // so Green keeps an empty swatch.
            Assert.Equal(3, editor.Items.Count);
            Assert.Equal(File.ReadAllBytes(red), redFunction.SwatchImage.Resource.Data);
            Assert.Equal(File.ReadAllBytes(blue), blueFunction.SwatchImage.Resource.Data);
            Assert.True(greenFunction.SwatchImage.IsEmpty());
        }

        [Fact]
        public void SwatchSurvivesSaveAndLoad()
        {
            string folder = MakeFolder();
            string red = MakeImage(folder, "Red.png", Color.Red);
            var fixture = new Fixture { FileName = Path.Combine(folder, "Swatch.d4") };
            var attribute = new Attribute(fixture) { Name = "Colour Wheel" };
            fixture.Attributes.Add(attribute);
            // Setting File loads the image from disk into the swatch.
            AddFunction(attribute, 1, "Red").SwatchImage.File = red;

            fixture.Save(true, true, true);
            var loaded = new Fixture();
            loaded.Load(fixture.FileName);

            // The reloaded swatch data must equal the original file's bytes.
            Assert.Equal(File.ReadAllBytes(red), loaded.Attributes[0].Functions[0].SwatchImage.Resource.Data);
        }

        private static AttributeTreeBinding MakeTree(out Function function)
        {
            var fixture = new Fixture();
            var attribute = new Attribute(fixture) { Name = "Colour Wheel" };
            fixture.Attributes.Add(attribute);
            function = AddFunction(attribute, 1, "Red");
            // The list is passed as null and set through Children afterwards, which must still
            // build one node per attribute.
            var tree = new AttributeListTreeBinding("Attributes", "AttributeRoot", fixture, null, new ImageList());
            tree.Children = fixture.Attributes;
            return (AttributeTreeBinding)tree.Nodes[0];
        }

        [Fact]
        public void DroppedImageFileBecomesTheSwatchAndKeepsItsIcon()
        {
            string red = MakeImage(MakeFolder(), "Red.png", Color.Red);
            Function function;
            var attributeNode = MakeTree(out function);
            var functionNode = attributeNode.Nodes[0];

            // Simulates a file-list drop from the shell onto the function node.
            DragDropHelper.ProcessDrop(new DragEventArgs(new DataObject(DataFormats.FileDrop, new[] { red }), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy), (FixtureNode)functionNode);

            Assert.Equal(File.ReadAllBytes(red), function.SwatchImage.Resource.Data);
            // After the drop, the node's icon changes from the plain Function key to the key
            // GetFunctionIcon gives for this function.
            Assert.NotEqual("Function", functionNode.ImageKey);
            Assert.Equal(functionNode.ImageKey, attributeNode.GetFunctionIcon(function));
        }

        [Fact]
        public void DroppedTileBecomesTheSwatch()
        {
            string folder = MakeFolder();
            string red = MakeImage(folder, "Red.png", Color.Red);
            Function function;
            var attributeNode = MakeTree(out function);
            var editor = new SwatchEditor { SwatchFolder = new DirectoryInfo(folder) };
            editor.CreateControl();
            // The only image in the folder is the first tile, and selecting it makes it the drag
            // payload.
            editor.Items[0].Selected = true;

            // The selected editor items become the drag data, dropped on the attribute's first
            // function node.
            DragDropHelper.ProcessDrop(new DragEventArgs(new DataObject(editor.SelectedItems), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy), (FixtureNode)attributeNode.Nodes[0]);

            Assert.Equal(File.ReadAllBytes(red), function.SwatchImage.Resource.Data);
        }

        /// <summary>
        /// Stub colour source: it gives a fixed colour when Picked is true and reports a cancel
        /// otherwise.
        /// </summary>
        private class PickedColour : IColourUIProvider
        {
            public bool Picked;

            public bool RequestColour(out Color colour)
            {
                colour = Picked ? Color.FromArgb(1, 2, 3) : Color.Black;
                return Picked;
            }
        }

        [Fact]
        public void ColourEditorWritesThePickedColourAndKeepsItOnCancel()
        {
            var function = new Function(null);
            // Gets the editor attached to Function's Colour property, as a property grid would.
            var editor = (UITypeEditor)TypeDescriptor.GetProperties(function)["Colour"].GetEditor(typeof(UITypeEditor));
            var provider = new PickedColour { Picked = true };
            // uiProvider is static, so this replaces the colour source for every later use of the
            // editor.
            ColourEditer.uiProvider = provider;

            function.Colour = (string)editor.EditValue(null, null, function.Colour);
            provider.Picked = false;
            // The second edit is cancelled, so the colour from the first edit, 1,2,3, must be
            // kept.
            function.Colour = (string)editor.EditValue(null, null, function.Colour);

            Assert.Equal(Color.FromArgb(1, 2, 3), function.GetColor());
        }
    }
}
