/*
 * Lists the image files of a swatch folder as tiles, each holding the file's full path, and
 * matches each file name against the personality's attributes and functions. Setting SwatchFolder
 * rebuilds the tiles. Setting Personality or rebuilding the tiles recomputes the matches, which
 * are shown in each tile's second column and tooltip. AutoAssign turns each swatch file into a
 * resource and points the matched functions at it. Mouse, key and double-click events on the list
 * are raised again as the control's own events.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using System.IO;
using System.Windows.Forms;
using Weltezo.Personality;
using Weltezo.Personality.FixtureResources;
using Weltezo.Personality.Builder.Helpers;

namespace Weltezo.Personality.Builder.Editors
{
	public partial class SwatchEditor : UserControl
	{
		Fixture personality = null;
		public Fixture Personality
		{
			get
			{
				return personality;
			}
			set
			{
				if (personality != value)
				{
					personality = value;
					// The returned mapping is discarded here; the call only refreshes the function
					// column and tooltips.
					GenerateAutoAssignMapping();
				}
			}
		}
		DirectoryInfo swatchFolder = null;
		public DirectoryInfo SwatchFolder
		{
			get
			{
				return swatchFolder;
			}
			set
			{
				if (swatchFolder!= value)
				{
					// A fresh DirectoryInfo: under Mono one read from the form's resources reports Exists false.
					swatchFolder = value == null ? null : new DirectoryInfo(value.FullName);
					InitialiseSwatches();
				}
			}
		}

		public SwatchEditor()
		{
			InitializeComponent();
			SwatchFolder = new DirectoryInfo(Path.Combine(Application.StartupPath, "Swatches"));
			InitialiseSwatches();
		}

		public void InitialiseSwatches()
		{
			swatchList.Items.Clear();
			if (SwatchFolder != null && SwatchFolder.Exists)
			{
				// FileInfo.Extension includes the leading dot, so the supported types are compared
				// with values like ".png".
				foreach (var file in SwatchFolder.GetFiles().Where(file => Swatch.SupportedFileTypes.Contains(file.Extension)))
				{
					var item = new TemplateListItem(file.Name);
					item.Data = new SwatchResourceBinding { File = file.FullName };
					item.AuthorisedNodes = "#Function";
					item.Type = "Swatch";
					// Brown pixels in the image become transparent in the tile. The list keeps a copy,
					// so the bitmap read from the file is disposed and the file is not held open.
					using (var image = new Bitmap(file.FullName))
						item.ImageIndex = swatchImageList.Images.Add(new Bitmap(image), Color.Brown);
					swatchList.Items.Add(item);
				}
			}
			// Recomputes the matches so the new tiles get their function column.
			GenerateAutoAssignMapping();
		}

		/// <summary>
		/// Does nothing when Personality is null, because the mapping is then empty. A resource is
		/// created for every listed swatch, even one that matched no functions.
		/// </summary>
		public void AutoAssign()
		{
			foreach (var mapping in GenerateAutoAssignMapping())
			{
				string resourceId = Personality.Swatches.CreateResourceFromFile(mapping.Key.File);
				foreach (var function in mapping.Value)
				{
					function.SwatchImage.ResourceId = resourceId;
					if (function.SwatchImage.Resource == null)
					{
						throw new ArgumentException(string.Format("A resource with the id '{0}' does not exist.", resourceId));
					}
				}
			}
		}

		/// <summary>
		/// For "Colour Wheel.Red.png" the name splits into three parts, giving the searches
		/// "ColourWheel" and "Red". "Red.png" has only two parts and gets an empty list. Any parts
		/// after the second are ignored.
		/// </summary>
		public Dictionary<SwatchResourceBinding, List<Function>> GenerateAutoAssignMapping()
		{
			var mapping = new Dictionary<SwatchResourceBinding, List<Function>>();
			if (Personality != null)
			{
				foreach (TemplateListItem item in swatchList.Items)
				{
					var swatch = item.Data as SwatchResourceBinding;
					var fileName = new FileInfo(swatch.File).Name.Split('.');
					mapping[swatch] = new List<Function>();
					if (fileName.Length > 2)
					{
						string attributeSearch = Regex.Escape(fileName[0].Replace(" ", string.Empty));
						string functionSearch = Regex.Escape(fileName[1].Replace(" ", string.Empty));
						// Both parts are matched as plain text anywhere in the space-stripped
						// names, so "Red" also matches "DarkRed".
						foreach (Attribute attribute in from attribute in Personality.Attributes
														where Regex.IsMatch(attribute.Name.Replace(" ", string.Empty), attributeSearch)
														select attribute)
						{
							IEnumerable<Function> functions = from function in attribute.Functions
															  where Regex.IsMatch(function.Name.Replace(" ", string.Empty), functionSearch)
															  select function;
							mapping[swatch].AddRange(functions);
						}
					}
					string functionsList = string.Join(";", mapping[swatch].Select(function => function.ToString()).ToArray());
					// SubItems[0] is the tile's own text, so removing index 1 before adding keeps
					// exactly one function column across repeated calls.
					if (item.SubItems.Count > 1)
					{
						item.SubItems.RemoveAt(1);
					}
					item.SubItems.Add(functionsList);

					item.ToolTipText = functionsList;
				}
			}
			return mapping;
		}

		/// <summary>
		/// x and y are in the list's coordinates, which the re-raised mouse events carry. The list
		/// sits below the 25-pixel tool strip, so the control's own coordinates would be off by
		/// that.
		/// </summary>
		public ListViewItem GetItemAt(int x, int y)
		{
			return swatchList.GetItemAt(x, y);
		}

		public ListViewItem FocusedItem
		{
			get
			{
				return swatchList.FocusedItem;
			}
		}

		public ListView.ListViewItemCollection Items
		{
			get
			{
				return swatchList.Items;
			}
		}

		public ListView.SelectedListViewItemCollection SelectedItems
		{
			get
			{
				return swatchList.SelectedItems;
			}
		}

		private void toolStripButton1_Click(object sender, EventArgs e)
		{
			if (folderBrowser.ShowDialog() == System.Windows.Forms.DialogResult.OK)
			{
				// Goes through the setter, which reloads the tiles.
				SwatchFolder = new DirectoryInfo(folderBrowser.SelectedPath);
			}
		}

		/// <summary>
		/// The list covers the control, so these handlers let a host subscribe to SwatchEditor
		/// itself.
		/// </summary>
		private void listView1_DoubleClick(object sender, EventArgs e)
		{
			OnDoubleClick(e);
		}

		private void listView1_MouseDown(object sender, MouseEventArgs e)
		{
			OnMouseDown(e);
		}

		private void listView1_MouseMove(object sender, MouseEventArgs e)
		{
			OnMouseMove(e);
		}

		private void listView1_KeyPress(object sender, KeyPressEventArgs e)
		{
			OnKeyPress(e);
		}

		private void toolStripButton2_Click(object sender, EventArgs e)
		{
			// An ArgumentException from AutoAssign is not caught here.
			AutoAssign();
		}
	}
}
