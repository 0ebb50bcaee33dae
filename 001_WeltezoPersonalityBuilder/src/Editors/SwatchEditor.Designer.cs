namespace Weltezo.Personality.Builder.Editors
{
    partial class SwatchEditor
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SwatchEditor));
			this.swatchImageList = new System.Windows.Forms.ImageList(this.components);
			this.swatchList = new System.Windows.Forms.ListView();
			this.toolStrip1 = new System.Windows.Forms.ToolStrip();
			this.toolStripButton1 = new System.Windows.Forms.ToolStripButton();
			this.folderBrowser = new System.Windows.Forms.FolderBrowserDialog();
			this.toolStripButton2 = new System.Windows.Forms.ToolStripButton();
			this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
			this.toolStrip1.SuspendLayout();
			this.SuspendLayout();
			// 
			// swatchImageList
			// 
			this.swatchImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("swatchImageList.ImageStream")));
			this.swatchImageList.TransparentColor = System.Drawing.Color.Transparent;
			this.swatchImageList.Images.SetKeyName(0, "32_bit.png");
			// 
			// swatchList
			// 
			this.swatchList.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2});
			this.swatchList.Dock = System.Windows.Forms.DockStyle.Fill;
			this.swatchList.LargeImageList = this.swatchImageList;
			this.swatchList.Location = new System.Drawing.Point(0, 25);
			this.swatchList.Name = "swatchList";
			this.swatchList.ShowItemToolTips = true;
			this.swatchList.Size = new System.Drawing.Size(659, 496);
			this.swatchList.TabIndex = 0;
			this.swatchList.TileSize = new System.Drawing.Size(400, 68);
			this.swatchList.UseCompatibleStateImageBehavior = false;
			this.swatchList.View = System.Windows.Forms.View.Tile;
			this.swatchList.DoubleClick += new System.EventHandler(this.listView1_DoubleClick);
			this.swatchList.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.listView1_KeyPress);
			this.swatchList.MouseDown += new System.Windows.Forms.MouseEventHandler(this.listView1_MouseDown);
			this.swatchList.MouseMove += new System.Windows.Forms.MouseEventHandler(this.listView1_MouseMove);
			// 
			// toolStrip1
			// 
			this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripButton1,
            this.toolStripButton2});
			this.toolStrip1.Location = new System.Drawing.Point(0, 0);
			this.toolStrip1.Name = "toolStrip1";
			this.toolStrip1.Size = new System.Drawing.Size(659, 25);
			this.toolStrip1.TabIndex = 1;
			this.toolStrip1.Text = "toolStrip1";
			// 
			// toolStripButton1
			// 
			this.toolStripButton1.Image = global::Weltezo.Personality.Builder.Properties.Resources.folder;
			this.toolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.toolStripButton1.Name = "toolStripButton1";
			this.toolStripButton1.Size = new System.Drawing.Size(65, 22);
			this.toolStripButton1.Text = "Browse";
			this.toolStripButton1.Click += new System.EventHandler(this.toolStripButton1_Click);
			// 
			// toolStripButton2
			// 
			this.toolStripButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.toolStripButton2.Image = global::Weltezo.Personality.Builder.Properties.Resources.bow;
			this.toolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.toolStripButton2.Name = "toolStripButton2";
			this.toolStripButton2.Size = new System.Drawing.Size(91, 22);
			this.toolStripButton2.Text = "Auto Assign";
			this.toolStripButton2.Click += new System.EventHandler(this.toolStripButton2_Click);
			// 
			// SwatchEditor
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.swatchList);
			this.Controls.Add(this.toolStrip1);
			this.Name = "SwatchEditor";
			this.Size = new System.Drawing.Size(659, 521);
			this.toolStrip1.ResumeLayout(false);
			this.toolStrip1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ImageList swatchImageList;
        private System.Windows.Forms.ListView swatchList;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton toolStripButton1;
        private System.Windows.Forms.FolderBrowserDialog folderBrowser;
		private System.Windows.Forms.ToolStripButton toolStripButton2;
		private System.Windows.Forms.ColumnHeader columnHeader1;
		private System.Windows.Forms.ColumnHeader columnHeader2;
	}
}
