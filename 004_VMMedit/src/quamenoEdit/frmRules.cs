/*
 * A dialog for editing one display rule as grid rows: each row pairs a field with either a
 * comparison and value (basic mode) or a regular expression (advanced mode). Load builds the
 * columns, shows either an image preview or a file count depending on iEditCount, then fills the
 * grid. Committed edits go from the grid into _rule through WriteGrid, which clears and rebuilds
 * the whole rule. DoBuildPreview then rebuilds the grid from _rule through FillGrid. Callers must
 * set _rule and iEditCount before the form loads, because Load reads both.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml;
using TenTec.Windows.iGridLib;
using static quamenoEdit.modCommon;
using quamenoRules;

namespace quamenoEdit;

public partial class frmRules
{
    /// <summary>
    /// The rule being edited. It is rewritten as cells are committed, not when OK is pressed, and
    /// the Cancel handler does not undo those writes.
    /// </summary>
    public Rule _rule;
    /// <summary>
    /// A value of 1 shows a single file's preview image. Any other value, including 0, hides the
    /// preview and shows the file list with a "N files selected" label.
    /// </summary>
    public int iEditCount = 0;

    /// <summary>
    /// Holds the comparison choices "equals" and "contains", added at Load. WriteGrid maps exactly
    /// these two texts to ValueCompareType, so renaming them changes what gets saved.
    /// </summary>
    private iGDropDownList DropDownCompare = new iGDropDownList();

    public frmRules()
    {
        InitializeComponent();
        // This handler is subscribed after InitializeComponent has already attached frmRules_Load,
        // so it runs after the grid has been built and filled.
        Load += (s, e) => modCommon.FitToScreenDpi(this);
    }

    private void frmRules_Load(object sender, EventArgs e)
    {
        DropDownCompare.Items.Add("equals");
        DropDownCompare.Items.Add("contains");
        // Must run before DoBuildPreview, which looks up the columns by the keys created here.
        PrepareRulesGrid();
        if (iEditCount == 1)
        {
            if (File.Exists(_rule.File))
            {
                DoShowPreviewImage(_rule.File);
                lblFIleName.Text = Path.GetFileName(_rule.File);
            }
            else
            {
                picPreview.Image = null;
                lblFIleName.Text = "File Error";
            }

            lstFiles.Visible = false;
            // Both branches point Value.doc at the rule's document before WriteGrid constructs any
            // Value.
            Value.doc = _rule.doc;
        }
        else
        {
            // The file list takes the hidden preview panel's place.
            lstFiles.Top = pnlPreview.Top;
            pnlPreview.Visible = false;
            lstFiles.Visible = true;

            lblFIleName.Text = iEditCount + " files selected";
            Value.doc = _rule.doc;
        }

        DoBuildPreview();
    }

    private void DoShowPreviewImage(string source)
    {
        // The extension is lowercased, so ".AVI" is treated like ".avi". A file with no extension
        // gets "" and falls to the image branch.
        switch (Path.GetExtension(source).ToLower() ?? "")
        {
            case ".mp4":
            case ".wmv":
            case ".avi":
                {
                    break;
                }
            // don't do videos (for now)
            default:
                {
                    try
                    {
                        // If the load throws, the exception is swallowed and the picture box keeps
                        // whatever image it already had.
                        picPreview.Image = modTasks.SafeImageLoad(source);
                    }
                    catch (Exception ex)
                    {
                    }

                    break;
                }
        }
    }

    /// <summary>
    /// Switches the visible columns to match the mode and sets the plain-English summary, which
    /// stays empty in advanced mode. It then refills the grid from _rule; keepUnfinished is passed
    /// through so partly typed rows survive the refill.
    /// </summary>
    public void DoBuildPreview(bool keepUnfinished = false)
    {
        iGridRules.SuspendLayout();
        iGridRules.AutoResizeCols = false;
        if (_rule.Advanced == true)
        {
            iGridRules.Cols["EQ"].Visible = false;
            iGridRules.Cols["Value"].Visible = false;
            iGridRules.Cols["RegEx"].Visible = true;
            lblRulePreview.Text = "";
            iGridRules.Cols["data"].AutoWidth();
        }
        else           // simple comparison
        {
            iGridRules.Cols["EQ"].Visible = true;
            iGridRules.Cols["Value"].Visible = true;
            iGridRules.Cols["RegEx"].Visible = false;
            lblRulePreview.Text = _rule.toEnglish();
            iGridRules.Cols["Data"].AutoWidth();
        }

        FillGrid(keepUnfinished);
        iGridRules.AutoResizeCols = true;
        iGridRules.ResumeLayout();
        iGridRules.Cols.AutoWidth();
        // Set after Cols.AutoWidth so the automatic sizing does not override it. The 110 is scaled
        // by DPI, so at 144 DPI the column is 110 × 1.5 = 165 pixels wide.
        if (!_rule.Advanced)
            iGridRules.Cols["EQ"].Width = (int)Math.Round(110f * (this.DeviceDpi / 96f));
    }

    /// <summary>
    /// Removes the current row, then rebuilds the rule from the remaining rows. With no current
    /// row, only the refresh and grid rebuild happen.
    /// </summary>
    private void btDelete_Click(object sender, EventArgs e)
    {
        if (iGridRules.CurRow is not null)
        {
            // if the current row is not null, delete it
            iGridRules.Rows.RemoveAt(iGridRules.CurRow.Index);
            // save rules to _rule
            WriteGrid();
        }

        iGridRules.PerformAction(iGActions.Refresh);
        DoBuildPreview(true);
    }

    // Clears the grid and drops every rule.
    private void btClear_Click(object sender, EventArgs e)
    {
        // After clearing, WriteGrid leaves _rule empty, and FillGrid adds only the blank entry
        // row.
        iGridRules.Rows.Clear();
        WriteGrid();
        DoBuildPreview();
    }

    private void PrepareRulesGrid()
    {
        var g = iGridRules;
        g.SuspendLayout();
        // The three placeholder columns and rows exist only while the preferred row height is
        // measured. Both are cleared immediately afterwards.
        g.Cols.AddRange(3);
        g.Rows.AddRange(3);
        g.DefaultRow.Height = g.GetPreferredRowHeight(true, true);
        g.Rows.Clear();
        g.Cols.Clear();
        g.SingleClickEdit = true;
        var cData = g.Cols.Add();
        cData.Key = "Data";
        cData.Text = "Data";
        cData.Visible = true;
        cData.Width = 50;
        // Uses the same shared list that KnownField checks typed names against.
        cData.CellStyle.DropDownControl = _fields.FieldsDrop;
        var cEQ = g.Cols.Add();
        cEQ.Key = "EQ";
        cEQ.Text = "";
        cEQ.Visible = true;
        cEQ.Width = 80;
        cEQ.CellStyle.DropDownControl = DropDownCompare;
        var cValue = g.Cols.Add();
        cValue.Key = "Value";
        cValue.Text = "Value";
        cValue.Visible = true;
        cValue.Width = 50;
        // Hidden until advanced mode, when DoBuildPreview shows it instead of EQ and Value.
        var cRegEx = g.Cols.Add();
        cRegEx.Key = "RegEx";
        cRegEx.Text = "Regular Expression";
        cRegEx.Width = 50;
        cRegEx.Visible = false;
        g.AutoResizeCols = true;
        g.ResumeLayout();
        g.Cols.AutoWidth();
    }

    /// <summary>
    /// When unchecking, any answer other than Yes re-checks the box and leaves the rule untouched.
    /// Checking switches to advanced mode without asking and removes nothing.
    /// </summary>
    private void chkAdvanced_Click(object sender, EventArgs e)
    {
        if (!chkAdvanced.Checked && frmFancyMsgBox.ShowMsg("Do you want to remove advanced rules?" + "\r\n" + "Rules entered or changed in advanced mode will be lost.", MsgBoxStyle.YesNo, "Remove advanced rules") != MsgBoxResult.Yes)
        {
            chkAdvanced.Checked = true;
            return;
        }
        if (chkAdvanced.Checked)
        {
            _rule.Advanced = true;
        }
        else
        {
            _rule.Advanced = false;
            DropAdvancedConditions();
        }

        DoBuildPreview();
    }

    // Strips all RegEx conditions (and empty Field nodes) when switching back to basic mode.
    private void DropAdvancedConditions()
    {
        // The Field nodes are copied into a list first, so the XML tree is not changed while its
        // node list is being walked.
        var fieldNodes = new List<XmlElement>();
        foreach (XmlElement fNode in _rule.RuleNode.SelectNodes("Field"))
            fieldNodes.Add(fNode);
        foreach (var fNode in fieldNodes)
        {
            // A Field with no Value children holds only advanced content, so it is removed
            // entirely. Otherwise only its RE children go. For example, a Field with Value "x" and
            // RE "^a" keeps Value "x".
            if (fNode.SelectNodes("Value").Count == 0)
            {
                _rule.RuleNode.RemoveChild(fNode);
            }
            else
            {
                var reNodes = new List<XmlNode>();
                foreach (XmlNode reNode in fNode.SelectNodes("RE"))
                    reNodes.Add(reNode);
                foreach (var reNode in reNodes)
                    fNode.RemoveChild(reNode);
            }
        }
    }

    // Only existing fields may be entered in Data; anything else is rejected on commit.
    private void iGridRules_BeforeCommitEdit(object sender, TenTec.Windows.iGridLib.iGBeforeCommitEditEventArgs e)
    {
        // Typed text is trimmed, and an empty result is accepted so a field can be cleared. An
        // unknown name is rejected and the old cell value restored. A known name is stored with
        // the list's spelling, so "title" becomes "Title" if the list holds "Title".
        if (iGridRules.Cols[e.ColIndex].Key == "Data")
        {
            var typed = e.NewValue is null ? "" : e.NewValue.ToString().Trim();
            if (string.IsNullOrEmpty(typed))
                return;
            var known = KnownField(typed);
            if (known is null)
            {
                frmFancyMsgBox.ShowMsg("Not a field name: " + typed + "\r\n" + "Pick a field from the list.", MsgBoxStyle.OkOnly, "Display Rules");
                e.Result = TenTec.Windows.iGridLib.iGEditResult.Restore;
                return;
            }

            // store the canonical field name
            e.NewValue = known;
            return;
        }

        // The pattern is compiled only to test it. An ArgumentException shows its message and
        // restores the previous value, while an empty pattern is allowed.
        if (iGridRules.Cols[e.ColIndex].Key != "RegEx")
            return;
        string re = e.NewValue is null ? "" : e.NewValue.ToString();
        if (string.IsNullOrEmpty(re))
            return;
        try
        {
            var compiled = new Regex(re);
        }
        catch (ArgumentException ex)
        {
            frmFancyMsgBox.ShowMsg("This is not a valid regular expression:" + "\r\n" + re + "\r\n\r\n" + ex.Message, MsgBoxStyle.OkOnly, "Regular Expression");
            e.Result = TenTec.Windows.iGridLib.iGEditResult.Restore;
        }
    }

    /// <summary>
    /// Value and RegEx commits rewrite the rule at once. Passing true keeps rows that still lack a
    /// field, since WriteGrid skips them and FillGrid would otherwise drop them.
    /// </summary>
    private void iGridRules_AfterCommitEdit(object sender, TenTec.Windows.iGridLib.iGAfterCommitEditEventArgs e)
    {
        var grid = iGridRules;
        switch (grid.Cols[e.ColIndex].Key ?? "")
        {
            case "Value":
                {
                    WriteGrid();
                    DoBuildPreview(true);
                    break;
                }

            case "RegEx":
                {
                    WriteGrid();
                    DoBuildPreview(true);
                    break;
                }

            // Choosing a field gives the Value cell that field's value list. The rule is only
            // rewritten once the row is complete or its field is cleared, so half-built rows are
            // not dropped by WriteGrid.
            case "Data":
                {
                    {
                        // add the proper value dropdown:
                        grid.Cells[e.RowIndex, "Value"].DropDownControl = _fields.FieldValues(Conversions.ToString(grid.Cells[e.RowIndex, e.ColIndex].Value));
                        grid.Cells[e.RowIndex, "Value"].Style.TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.EditControl;
                        if (RowIsComplete(e.RowIndex) || string.IsNullOrEmpty(Conversions.ToString(grid.Cells[e.RowIndex, e.ColIndex].Value)))
                        {
                            WriteGrid();
                            DoBuildPreview(true);
                        }

                        break;
                    }
                }

            case "EQ":
                {
                    // Changing only the comparison on an incomplete row leaves the rule alone
                    // until that row is finished.
                    if (RowIsComplete(e.RowIndex))
                    {
                        WriteGrid();
                        DoBuildPreview(true);
                    }

                    break;
                }
        }
    }

    // Case-insensitive match against the field drop-down; returns the canonical name, or null.
    private string KnownField(string name)
    {
        // Items with a null value compare as "".
        foreach (TenTec.Windows.iGridLib.iGDropDownListItem item in _fields.FieldsDrop.Items)
        {
            var value = item.Value is null ? "" : item.Value.ToString();
            if (value.Equals(name, StringComparison.OrdinalIgnoreCase))
                return value;
        }
        return null;
    }

    // A row counts as a condition only when it has a field and its rule part filled in.
    private bool RowIsComplete(int rowIndex)
    {
        // EQ is never required, because WriteGrid treats a missing comparison as equals.
        var row = iGridRules.Rows[rowIndex];
        if (string.IsNullOrEmpty(Conversions.ToString(row.Cells["Data"].Value)))
            return false;
        if (_rule.Advanced == true)
            return !string.IsNullOrEmpty(Conversions.ToString(row.Cells["RegEx"].Value));
        return !string.IsNullOrEmpty(Conversions.ToString(row.Cells["Value"].Value));
    }

    /// <summary>
    /// Rows missing their field or their value/pattern are skipped. In advanced mode, rows sharing
    /// a field are merged in first-seen order. Two Title rows "^a" and "b$" become "(^a)|(b$)",
    /// while a single pattern is stored unwrapped.
    /// </summary>
    private void WriteGrid()
    {
        _rule.Clear();
        var fieldOrder = new List<string>();        // expression list per field is merged:
        var reByField = new Dictionary<string, List<string>>();
        foreach (TenTec.Windows.iGridLib.iGRow curRow in iGridRules.Rows)
        {
            if (_rule.Advanced == true)
            {
                if (Operators.ConditionalCompareObjectNotEqual(curRow.Cells["Data"].Value, "", false) && Operators.ConditionalCompareObjectNotEqual(curRow.Cells["RegEx"].Value, "", false))
                {
                    string field = Conversions.ToString(curRow.Cells["Data"].Value);
                    if (!reByField.ContainsKey(field))
                    {
                        fieldOrder.Add(field);
                        reByField[field] = new List<string>();
                    }

                    reByField[field].Add(Conversions.ToString(curRow.Cells["RegEx"].Value));
                }
            }
            else if (Operators.ConditionalCompareObjectNotEqual(curRow.Cells["Data"].Value, "", false) && Operators.ConditionalCompareObjectNotEqual(curRow.Cells["Value"].Value, "", false))
            {
                ValueCompareType CompareType;
                // An empty or unrecognised comparison text falls back to vdEQUALS.
                switch (Conversions.ToString(curRow.Cells["EQ"].Value) ?? "")
                {
                    case "equals":
                        {
                            CompareType = ValueCompareType.vdEQUALS;
                            break;
                        }

                    case "contains":
                        {
                            CompareType = ValueCompareType.vdCONTAINS;
                            break;
                        }

                    default:
                        {
                            CompareType = ValueCompareType.vdEQUALS;
                            break;
                        }
                }

                var v = new Value(Conversions.ToString(curRow.Cells["Value"].Value), CompareType);
                // Each basic row adds one Value, so several rows for the same field give that
                // field several values.
                _rule.Add(Conversions.ToString(curRow.Cells["Data"].Value), v);
            }
        }

        // add the merged regular expressions:
        foreach (string field in fieldOrder)
        {
            var patterns = reByField[field];
            if (patterns.Count == 1)
            {
                _rule.SetFieldRegularExpression(field, patterns[0]);
            }
            else
            {
                var wrapped = new List<string>();
                foreach (var pattern in patterns)
                    wrapped.Add("(" + pattern + ")");
                _rule.SetFieldRegularExpression(field, string.Join("|", wrapped));
            }
        }
    }

    /// <summary>
    /// Rebuilds every row from _rule. In advanced mode each field becomes one row holding its
    /// merged pattern, so the two split Title rows come back as one row "(^a)|(b$)". In basic mode
    /// each value gets its own row.
    /// </summary>
    private void FillGrid(bool keepUnfinished = false)
    {
        // set data to grid:
        // Keep the rows that were switched away from while still unfinished.
        var pending = new List<string[]>();
        if (keepUnfinished)
        {
            foreach (TenTec.Windows.iGridLib.iGRow row in iGridRules.Rows)
            {
                var cells = new string[] {
                    Conversions.ToString(row.Cells["Data"].Value),
                    Conversions.ToString(row.Cells["EQ"].Value),
                    Conversions.ToString(row.Cells["Value"].Value),
                    Conversions.ToString(row.Cells["RegEx"].Value)
                };
                // Only Data, Value and RegEx count as content. The trailing blank row, which holds
                // only "equals" in EQ, is therefore not carried over, so it is not duplicated on
                // each refill.
                if ((!string.IsNullOrEmpty(cells[0]) || !string.IsNullOrEmpty(cells[2]) || !string.IsNullOrEmpty(cells[3])) && !RowIsComplete(row.Index))
                    pending.Add(cells);
            }
        }

        iGridRules.Rows.Clear();
        foreach (string field in _rule.Fields)
        {
            if (_rule.Advanced == true)
            {
                TenTec.Windows.iGridLib.iGRow newRow = iGridRules.Rows.Add();
                newRow.Cells["Data"].Value = field;
                newRow.Cells["RegEx"].Value = _rule.GetFieldRegularExpression(field);
            }
            else
            {
                // loop through all values for the rule
                foreach (Value fieldValue in _rule.GetFieldValues(field))
                {
                    TenTec.Windows.iGridLib.iGRow newRow = iGridRules.Rows.Add();
                    newRow.Cells["Data"].Value = field;
                    if (fieldValue.Compare == ValueCompareType.vdEQUALS)
                    {
                        newRow.Cells["EQ"].Value = "equals";
                    }
                    else
                    {
                        newRow.Cells["EQ"].Value = "contains";
                    }

                    newRow.Cells["Value"].Value = fieldValue.Text;
                    newRow.Cells["Value"].DropDownControl = _fields.FieldValues(field);
                    newRow.Cells["Value"].Style.TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.EditControl;
                }
            }
        }

        // unfinished rows carried over from the last preview
        foreach (var cells in pending)
        {
            TenTec.Windows.iGridLib.iGRow pendingRow = iGridRules.Rows.Add();
            pendingRow.Cells["Data"].Value = cells[0];
            // Pending rows without a comparison get "equals", matching how WriteGrid reads them.
            pendingRow.Cells["EQ"].Value = string.IsNullOrEmpty(cells[1]) ? "equals" : cells[1];
            pendingRow.Cells["Value"].Value = cells[2];
            pendingRow.Cells["RegEx"].Value = cells[3];
            if (!string.IsNullOrEmpty(cells[0]))
            {
                pendingRow.Cells["Value"].DropDownControl = _fields.FieldValues(cells[0]);
                pendingRow.Cells["Value"].Style.TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.EditControl;
            }
        }

        // There is always one empty row at the end for entering a new condition.
        iGridRules.Rows.Add().Cells["EQ"].Value = "equals";
    }

    private void chkAdvanced_Validating(object sender, CancelEventArgs e)
    {
    }

    private void frmRules_FormClosed(object sender, FormClosedEventArgs e)
    {
        // The image is detached from the picture box before it is disposed, so the box is not left
        // holding a disposed image.
        var img = picPreview.Image;
        picPreview.Image = null;
        if (img is not null)
        {
            img.Dispose();
        }
    }

    private void cmdOK_Click(object sender, EventArgs e)
    {
        // Setting DialogResult closes a modally shown dialog. The button's own DialogResult
        // property is also OK.
        this.DialogResult = DialogResult.OK;
    }

    private void cmdCancel_Click(object sender, EventArgs e)
    {
        // Only closes the dialog; changes already written to _rule stay in place.
        this.DialogResult = DialogResult.Cancel;
    }
}
