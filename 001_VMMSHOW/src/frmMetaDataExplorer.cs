/*
 * Reads a field-metadata XML file into a two-pane explorer. The left grid lists one row per
 * /QUAMENO/Field element, named by its Name child, and the right grid shows the child elements of
 * whichever left row is current. The load handler parses the file once into FieldsDoc, fills the
 * left grid and stores each field's XmlElement in its row Tag. The row-change handler reads that
 * Tag back, so the right pane only has data once the load has run. Status labels report the file
 * date, the total field count, the selected element and its value count.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using System.Drawing;
using System.IO;
using System.Xml;
using TenTec.Windows.iGridLib;

namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmMetaDataExplorer : Form
    {
        /// <summary>
        /// Kept for the form's lifetime because each left-grid row's Tag points at an element
        /// inside this document.
        /// </summary>
        private XmlDocument FieldsDoc;

        public frmMetaDataExplorer()
        {
            this.InitializeComponent();
            // InitializeComponent has already subscribed frmMetaDataExplorer_Load, so on Load this
            // handler runs after the grids are filled.
            this.Load += (s, e) => {
                Module1.FitToScreenDpi(this);
            };
        }

        private void frmMetaDataExplorer_Load(object sender, EventArgs e)
        {
            try
            {
                string xmlPath = @"C:\AMPS\quameno\xml\MetaData.xml";

                if (!File.Exists(xmlPath))
                {
                    ToolStripStatusLabel1.Text = "MetaData.xml not found.";
                    // Returning here leaves both grids without columns or rows.
                    return;
                }

                DateTime xmlDate = File.GetLastWriteTime(xmlPath);

                FieldsDoc = new XmlDocument();
                // With no resolver, external DTDs or entities referenced by the file are not
                // fetched while loading.
                FieldsDoc.XmlResolver = null;
                FieldsDoc.Load(xmlPath);

                XmlNodeList nodes = FieldsDoc.SelectNodes("/QUAMENO/Field");
                // Stays 0 when SelectNodes returns null; a file with 3 Field elements shows "Total
                // Elements: 3".
                int totalCount = 0;
                if (nodes != null)
                    totalCount = nodes.Count;

                // Status bar
                ToolStripStatusLabel1.Text =
                    string.Format("Metadata Date: {0} | Total Elements: {1}",
                        xmlDate.ToString(), totalCount);

                iGridLeft.Cols.Add("ElementName", "Element Name");
                iGridLeft.AutoResizeCols = true;

                iGridRight.Cols.Add("Property", "Property");
                iGridRight.Cols.Add("Value", "Value");

                if (nodes != null)
                {
                    // BeginUpdate and EndUpdate bracket the bulk add so the grid repaints once
                    // instead of per row.
                    iGridLeft.BeginUpdate();
                    // "/QUAMENO/Field" selects only elements, so the XmlElement cast always holds.
                    foreach (XmlElement el in nodes)
                    {
                        iGRow row = iGridLeft.Rows.Add();
                        XmlNode nameNode = el.SelectSingleNode("Name");
                        if (nameNode != null)
                            row.Cells[0].Value = nameNode.InnerText;
                        else
                            row.Cells[0].Value = "<Unknown>";

                        // The Tag is the only link from a row back to its XML, and
                        // iGridLeft_CurRowChanged depends on it.
                        row.Tag = el;
                    }
                    iGridLeft.EndUpdate();
                }
            }
            catch (Exception ex)
            {
                ToolStripStatusLabel1.Text =
                    "Error loading metadata: " + ex.Message;
            }
        }

        private void iGridLeft_CurRowChanged(object sender, iGCurRowChangedEventArgs e)
        {
            try
            {
                // Clearing first means that a null current row or a thrown exception leaves the
                // right pane empty rather than stale.
                iGridRight.Rows.Clear();

                if (iGridLeft.CurRow == null)
                {
                    lblElement.Text = "Element = ";
                    lblTotalValues.Text = "Total Values = 0";
                    return;
                }

                // The as cast means a non-string cell leaves the previous label text in place.
                string elemName = iGridLeft.CurRow.Cells[0].Value as string;
                if (elemName != null)
                    lblElement.Text = "Element = " + elemName;

                XmlElement el = iGridLeft.CurRow.Tag as XmlElement;
                if (el != null)
                {
                    iGridRight.BeginUpdate();
                    foreach (XmlNode child in el.ChildNodes)
                    {
                        // Text, comment and whitespace nodes are skipped, so only child elements
                        // become Property/Value rows; for example, <Name>X</Name> gives "Name" and
                        // "X". A nested element's InnerText joins all of its descendant text.
                        if (child.NodeType == XmlNodeType.Element)
                        {
                            iGRow newRow = iGridRight.Rows.Add();
                            newRow.Cells[0].Value = child.Name;
                            newRow.Cells[1].Value = child.InnerText;
                        }
                    }
                    iGridRight.EndUpdate();
                    iGridRight.Cols.AutoWidth();
                    // Read after EndUpdate, so it equals the number of child elements just added.
                    lblTotalValues.Text = "Total Values = " + iGridRight.Rows.Count.ToString();
                }
            }
            catch (Exception)
            {
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // InitializeComponent never assigns components, so this null check is what lets
            // Dispose run without throwing.
            if (disposing && components != null)
                components.Dispose();

            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds a status strip and a split container whose 160-pixel left panel holds iGridLeft
        /// and whose right panel holds iGridRight, and wires the row-change and Load handlers. Grid
        /// columns are added later by the load handler, not here.
        /// </summary>
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmMetaDataExplorer));
            StatusStrip1 = new StatusStrip();
            ToolStripStatusLabel1 = new ToolStripStatusLabel();
            lblElement = new ToolStripStatusLabel();
            lblTotalValues = new ToolStripStatusLabel();
            SplitContainer1 = new SplitContainer();
            iGridLeft = new iGrid();
            iGridLeft.CurRowChanged += new iGCurRowChangedEventHandler(iGridLeft_CurRowChanged);
            iGridRight = new iGrid();
            StatusStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)SplitContainer1).BeginInit();
            SplitContainer1.Panel1.SuspendLayout();
            SplitContainer1.Panel2.SuspendLayout();
            SplitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)iGridLeft).BeginInit();
            ((System.ComponentModel.ISupportInitialize)iGridRight).BeginInit();
            SuspendLayout();
            //
            //StatusStrip1
            //
            StatusStrip1.Items.AddRange(new ToolStripItem[] { ToolStripStatusLabel1, lblElement, lblTotalValues });
            StatusStrip1.Location = new Point(0, 428);
            StatusStrip1.Name = "StatusStrip1";
            StatusStrip1.Size = new Size(800, 22);
            StatusStrip1.TabIndex = 0;
            StatusStrip1.Text = "StatusStrip1";
            //
            //ToolStripStatusLabel1
            //
            ToolStripStatusLabel1.Name = "ToolStripStatusLabel1";
            ToolStripStatusLabel1.Size = new Size(39, 17);
            ToolStripStatusLabel1.Text = "Ready";
            //
            //lblElement
            //
            lblElement.Name = "lblElement";
            lblElement.Size = new Size(65, 17);
            lblElement.Text = "Element = ";
            //
            //lblTotalValues
            //
            lblTotalValues.Name = "lblTotalValues";
            lblTotalValues.Size = new Size(91, 17);
            lblTotalValues.Text = "Total Values = 0";
            //
            //SplitContainer1
            //
            SplitContainer1.Dock = DockStyle.Fill;
            SplitContainer1.Location = new Point(0, 0);
            SplitContainer1.Name = "SplitContainer1";
            //
            //SplitContainer1.Panel1
            //
            SplitContainer1.Panel1.Controls.Add(iGridLeft);
            //
            //SplitContainer1.Panel2
            //
            SplitContainer1.Panel2.Controls.Add(iGridRight);
            SplitContainer1.Size = new Size(800, 428);
            SplitContainer1.SplitterDistance = 160;
            SplitContainer1.TabIndex = 1;
            //
            //iGridLeft
            //
            iGridLeft.Dock = DockStyle.Fill;
            iGridLeft.Header.Height = 16;
            iGridLeft.Location = new Point(0, 0);
            iGridLeft.Name = "iGridLeft";
            iGridLeft.RowHeader.Width = 18;
            iGridLeft.Size = new Size(160, 428);
            iGridLeft.TabIndex = 0;
            //
            //iGridRight
            //
            iGridRight.Dock = DockStyle.Fill;
            iGridRight.Header.Height = 16;
            iGridRight.Location = new Point(0, 0);
            iGridRight.Name = "iGridRight";
            iGridRight.RowHeader.Width = 18;
            iGridRight.Size = new Size(636, 428);
            iGridRight.TabIndex = 0;
            //
            //frmMetaDataExplorer
            //
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(800, 450);
            Controls.Add(SplitContainer1);
            Controls.Add(StatusStrip1);
            Icon = ((Icon)(resources.GetObject("$this.Icon")));
            Name = "frmMetaDataExplorer";
            StartPosition = FormStartPosition.CenterParent;
            Text = "MetaData Explorer";
            WindowState = FormWindowState.Maximized;
            StatusStrip1.ResumeLayout(false);
            StatusStrip1.PerformLayout();
            SplitContainer1.Panel1.ResumeLayout(false);
            SplitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)SplitContainer1).EndInit();
            SplitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)iGridLeft).EndInit();
            ((System.ComponentModel.ISupportInitialize)iGridRight).EndInit();
            base.Load += frmMetaDataExplorer_Load;
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private IContainer components;

        /// <summary>
        /// Hosts three labels in order: load status, selected element, value count.
        /// </summary>
        internal StatusStrip StatusStrip1;
        internal ToolStripStatusLabel ToolStripStatusLabel1;
        internal ToolStripStatusLabel lblElement;
        internal ToolStripStatusLabel lblTotalValues;
        internal SplitContainer SplitContainer1;
        internal iGrid iGridLeft;
        internal iGrid iGridRight;


    }
}
