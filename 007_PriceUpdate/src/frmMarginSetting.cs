/*
 * LoadMargins reads med_margin_setting into the DataTable margins and binds it to grditems.
 * Typing, the numeric editor behind each row's button, find and replace, and special paste all
 * write margin cells, and AfterCellUpdate records in hshRowCol each margin that now differs.
 * Update saves just those rows in one transaction and accepts them, and Clear reloads and forgets
 * them. The form's KeyDown routes shortcuts to the same handlers and passes SkipChar to the
 * KeyPress that follows.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;

namespace PriceUpdate
{
    /// <summary>
    /// The margin of each item group (med_margin_setting), read from and saved to the POS database
    /// whose connection string is the first command-line argument.
    /// </summary>
    public partial class frmMarginSetting
    {
        /// <summary>
        /// Names the margin column in the query, the DataTable and the grid alike; the handlers
        /// test a cell's column against it.
        /// </summary>
        private const string MarginColumn = "mms_margin";
        /// <summary>
        /// Replaced by each LoadMargins. Its rows keep the query's group-code order whatever the
        /// grid's sort, and each row's Original version holds the margin as read or last saved.
        /// </summary>
        private DataTable margins;

        public frmMarginSetting(string[] args) : this()
        {
            cmdlinearg = args;
        }

        private SqlConnection Connect()
        {
            var connection = new SqlConnection(cmdlinearg[0]);
            connection.Open();
            return connection;
        }

        /// <summary>
        /// A null or DBNull cell counts as 0, so an empty margin matches a find for 0 and shows as
        /// 0 in the editor.
        /// </summary>
        private static decimal Margin(DataGridViewRow row)
        {
            var value = row.Cells[MarginColumn].Value;
            return value == null || value is DBNull ? 0 : Convert.ToDecimal(value);
        }

        private void frmMarginSetting_Load(object sender, EventArgs e)
        {
            // KeyDown sends Enter to the next column only at index 1, so starting at 0 leaves
            // Enter to the grid.
            cmbenter.SelectedIndex = 0;
            LoadMargins();
            // Resize and Activated do nothing until this is set, since the name column Resize
            // sizes exists only once the margins are bound; the call below gives that column its
            // first width.
            formloaded = true;
            frmPriceUpdate_Resize(this, e);
        }

        /// <summary>Reads the margins afresh; edits not yet updated are dropped.</summary>
        private void LoadMargins()
        {
            lblloadmsg.Text = "Loading margins...";
            ProgBar.Visible = true;
            // A new table, so row versions from the earlier load don't carry over; hshRowCol's
            // indexes point into the old table and are cleared below.
            margins = new DataTable();
            using (var connection = Connect())
            using (var adapter = new SqlDataAdapter("select mms_group_code, mms_group_name, mms_margin from med_margin_setting order by mms_group_code", connection))
                adapter.Fill(margins);
            // InitializeRow steps the bar once per row while it is visible, during the binding
            // below; the floor of 1 keeps a range for an empty table.
            ProgBar.Maximum = Math.Max(1, margins.Rows.Count);
            ProgBar.Value = 0;
            hshRowCol.Clear();
            grditems.Columns.Clear(); // InitializeLayout adds the row buttons again, after the margins' columns
            grditems.DataSource = margins;
            ProgBar.Visible = false;
            lblloadmsg.Text = margins.Rows.Count + " groups loaded";
            ShowPosition();
        }

        /// <summary>The current row and the number of selected cells.</summary>
        private void ShowPosition()
        {
            // Example: the current cell in the second of three rows gives "2 / 3"; with no current
            // cell the row shows as 0.
            lblRowNo.Text = (grditems.CurrentCell == null ? 0 : grditems.CurrentCell.RowIndex + 1) + " / " + grditems.Rows.Count;
            lblCellCnt.Text = grditems.SelectedCells.Count.ToString();
        }

        private void grditems_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            // Positions are recorded before the button column is added, so after a Columns.Clear
            // the first layout holds only the table's three columns.
            hshColVsPos.Clear();
            foreach (DataGridViewColumn column in grditems.Columns)
                hshColVsPos[column.Name] = column.Index;
            grditems.Columns["mms_group_code"].HeaderText = "Code";
            grditems.Columns["mms_group_code"].ReadOnly = true;
            grditems.Columns["mms_group_name"].HeaderText = "Group";
            grditems.Columns["mms_group_name"].ReadOnly = true;
            grditems.Columns[MarginColumn].HeaderText = "Margin %";
            grditems.Columns[MarginColumn].DefaultCellStyle.Format = "0.00";
            ColName = MarginColumn;
            // The check stops a layout that runs again without Columns.Clear from adding a second
            // button column.
            if (!grditems.Columns.Contains("edit"))
                grditems.Columns.Add(new DataGridViewButtonColumn { Name = "edit", HeaderText = "", Text = "...", UseColumnTextForButtonValue = true, Width = 30 });
        }

        private void grditems_InitializeRow(object sender, InitializeRowEventArgs e)
        {
            if (ProgBar.Visible && ProgBar.Value < ProgBar.Maximum)
                ProgBar.Value++;
        }

        /// <summary>A row's button puts its margin in the numeric editor, which gives it back on leaving.</summary>
        private void grditems_ClickCellButton(object sender, CellEventArgs e)
        {
            var cell = grditems.Rows[e.Cell.RowIndex].Cells[MarginColumn];
            grditems.CurrentCell = cell;
            Num_EditiorComp.Value = Margin(cell.OwningRow);
            // The editor keeps the cell in Tag so that its Leave knows where to write the value
            // back.
            Num_EditiorComp.Tag = cell;
            Num_EditiorComp.Focus();
        }

        private void Num_EditiorComp_Leave(object sender, EventArgs e)
        {
            var cell = Num_EditiorComp.Tag as DataGridViewCell;
            // Tag is cleared first, so a later Leave without a new button click writes nothing.
            // The value is written only when it differs, so leaving unchanged marks no edit.
            // Example: 12.5 read, editor set to 15, leaving writes 15.
            Num_EditiorComp.Tag = null;
            if (cell != null && Margin(cell.OwningRow) != Num_EditiorComp.Value)
                cell.Value = Num_EditiorComp.Value;
        }

        private void grditems_CellChange(object sender, EventArgs e)
        {
            ShowPosition();
        }

        private void grditems_BeforeExitEditMode(object sender, BeforeExitEditModeEventArgs e)
        {
            decimal value;
            // Only margin cells are checked. The text must parse as a decimal and lie from 0 to
            // the editor's Maximum, or the edit is kept from ending. Example: "5000" is refused
            // when Maximum is smaller, and "abc" fails to parse.
            if (grditems.CurrentCell.OwningColumn.Name == MarginColumn && !(decimal.TryParse(e.Text, out value) && value >= 0 && value <= Num_EditiorComp.Maximum))
            {
                lblloadmsg.Text = "Enter a margin from 0 to " + Num_EditiorComp.Maximum;
                e.Cancel = true;
            }
        }

        private void grditems_AfterExitEditMode(object sender, EventArgs e)
        {
            ShowPosition();
        }

        /// <summary>A margin that differs from the one read is kept in hshRowCol (group code to row) until it is updated.</summary>
        private void grditems_AfterCellUpdate(object sender, CellEventArgs e)
        {
            if (e.Cell.OwningColumn.Name != MarginColumn)
                return;
            var row = ((DataRowView)e.Cell.OwningRow.DataBoundItem).Row; // the grid's rows follow its sort, not the table
            var code = row["mms_group_code"];
            // Example: Syrups read as 12.5 and set to 15 gives hshRowCol[2] = 1, its table index;
            // set back to 12.5, the Original and current values are equal again and the entry is
            // removed.
            if (Equals(row[MarginColumn, DataRowVersion.Original], row[MarginColumn]))
                hshRowCol.Remove(code);
            else
                hshRowCol[code] = margins.Rows.IndexOf(row);
            e.Cell.Style.BackColor = hshRowCol.ContainsKey(code) ? Color.LightYellow : Color.Empty;
            // While SpecialPaste sets many cells, the position is shown once at its end rather
            // than once per cell.
            if (!IsPasting)
                ShowPosition();
        }

        private void grditems_AfterRowsDeleted(object sender, EventArgs e)
        {
            ShowPosition();
        }

        private void grditems_Error(object sender, ErrorEventArgs e)
        {
            lblloadmsg.Text = e.ErrorText;
            e.Cancel = true;
        }

        /// <summary>Margins take digits and a decimal point.</summary>
        private void grditems_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Control characters such as backspace pass. A minus sign or comma is dropped, so no
            // negative margin can be typed; text such as two points is left for BeforeExitEditMode
            // to refuse.
            if (grditems.CurrentCell != null && grditems.CurrentCell.OwningColumn.Name == MarginColumn && !char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '.')
                e.Handled = true;
        }

        private void cmbenter_ValueChanged(object sender, EventArgs e)
        {
            Col2Focus = cmbenter.Text;
        }

        private System.Collections.Generic.List<DataGridViewRow> RowsWithFindVal() =>
            grditems.Rows.Cast<DataGridViewRow>().Where(row => Margin(row) == FindVal).ToList();

        /// <summary>Selects the margins equal to the editor's value.</summary>
        private void lblfnd_Click(object sender, EventArgs e)
        {
            FindVal = Num_EditiorComp.Value;
            FindStr = FindVal.ToString("0.00");
            grditems.ClearSelection();
            var found = RowsWithFindVal();
            found.ForEach(row => row.Cells[MarginColumn].Selected = true);
            lblfnd.Text = "Find " + FindStr + ": " + found.Count;
            ShowPosition();
        }

        /// <summary>Replaces the margins equal to the value last found by the editor's value.</summary>
        private void lblrep_Click(object sender, EventArgs e)
        {
            // Searches again for FindVal from the last Find, and the current editor value becomes
            // the replacement. Example: found 10, editor at 11, so both 10s become 11 and the
            // label reads "Replace 10.00 by 11.00: 2"; each write is tracked by AfterCellUpdate.
            ReplaceVal = Num_EditiorComp.Value;
            ReplaceStr = ReplaceVal.ToString("0.00");
            var found = RowsWithFindVal();
            found.ForEach(row => row.Cells[MarginColumn].Value = ReplaceVal);
            lblrep.Text = "Replace " + FindStr + " by " + ReplaceStr + ": " + found.Count;
        }

        /// <summary>Pastes the copied value into every selected margin.</summary>
        private void SpecialPaste()
        {
            IsPasting = true;
            // The selected margin cells are listed before any value changes. PasteValue was
            // formatted as 0.00 by Ctrl+C and is parsed back in the same culture.
            var cells = grditems.SelectedCells.Cast<DataGridViewCell>().Where(cell => cell.OwningColumn.Name == MarginColumn).ToList();
            cells.ForEach(cell => cell.Value = decimal.Parse(PasteValue));
            IsPasting = false;
            lblsplpaste.Text = "Pasted " + PasteValue + ": " + cells.Count;
            ShowPosition();
        }

        /// <summary>The changed margins, their group and old and new values, in a window of their own.</summary>
        private void btnModifed_Click(object sender, EventArgs e)
        {
            if (ModifiedWindow != null)
                ModifiedWindow.Close();
            var list = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, ColumnCount = 4 };
            list.Columns[0].HeaderText = "Code";
            list.Columns[1].HeaderText = "Group";
            list.Columns[2].HeaderText = "Old margin";
            list.Columns[3].HeaderText = "New margin";
            // Indexes are sorted so the list follows the table's group-code order, not the order
            // of the edits or the grid's sort.
            foreach (int index in hshRowCol.Values.Cast<int>().OrderBy(i => i))
            {
                var row = margins.Rows[index];
                list.Rows.Add(row["mms_group_code"], row["mms_group_name"], row[MarginColumn, DataRowVersion.Original], row[MarginColumn]);
            }
            ModifiedWindow = new Form { Text = "Modified margins: " + hshRowCol.Count, Size = new Size(500, 300), StartPosition = FormStartPosition.CenterParent };
            ModifiedWindow.Controls.Add(list);
            ModifiedWindow.Show(this);
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            lblfnd.Text = "Find [Ctrl+F]";
            lblrep.Text = "Replace [Ctrl+H]";
            LoadMargins();
        }

        /// <summary>Saves the changed margins in one transaction.</summary>
        private void btnUpdate_Click(object sender, EventArgs e)
        {
            // Commits a value still being typed, so its AfterCellUpdate adds it to hshRowCol
            // before the loop reads it.
            grditems.EndEdit();
            using (var connection = Connect())
            using (var transaction = connection.BeginTransaction())
            {
                // One update per tracked group, by group code, with the table's current margin. A
                // command that throws leaves the transaction uncommitted, so disposal rolls it
                // back, nothing is saved and the lines below don't run, which keeps the edits.
                foreach (int index in hshRowCol.Values)
                {
                    var command = new SqlCommand("update med_margin_setting set mms_margin = @margin where mms_group_code = @code", connection, transaction);
                    command.Parameters.AddWithValue("@margin", margins.Rows[index][MarginColumn]);
                    command.Parameters.AddWithValue("@code", margins.Rows[index]["mms_group_code"]);
                    command.ExecuteNonQuery();
                }
                transaction.Commit();
            }
            lblloadmsg.Text = hshRowCol.Count + " margins updated";
            // Makes the saved values the Original ones, so later edits are compared with what the
            // database now holds.
            margins.AcceptChanges();
            hshRowCol.Clear();
            foreach (DataGridViewRow row in grditems.Rows)
                row.Cells[MarginColumn].Style.BackColor = Color.Empty;
        }

        private void btnexit_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void frmMarginSetting_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (ModifiedWindow != null)
                ModifiedWindow.Close();
        }

        private void frmPriceUpdate_Activated(object sender, EventArgs e)
        {
            if (formloaded)
                grditems.Focus();
        }

        private void frmPriceUpdate_Resize(object sender, EventArgs e)
        {
            // The name column takes what is left after 300 pixels, with a minimum of 150. Example:
            // a client width of 700 gives 400, and a width of 400 gives 150.
            if (formloaded)
                grditems.Columns["mms_group_name"].Width = Math.Max(150, grditems.ClientSize.Width - 300);
        }

        /// <summary>F6 update, F7 clear, Esc exit, Ctrl+F find, Ctrl+H replace, Ctrl+C copy and Ctrl+V special paste of a margin, and Enter to the next column when chosen.</summary>
        private void frmMarginSetting_KeyDown(object sender, KeyEventArgs e)
        {
            BeginInvoke((Action)ShowPosition); // once the grid has moved
            SkipChar = false; // set again below for a key acted on: only that key's character is dropped
            if (e.KeyCode == Keys.F6) btnUpdate_Click(btnUpdate, e);
            else if (e.KeyCode == Keys.F7) btnClear_Click(btnClear, e);
            else if (e.KeyCode == Keys.Escape) btnexit_Click(btnexit, e);
            else if (e.Control && e.KeyCode == Keys.F) lblfnd_Click(lblfnd, e);
            else if (e.Control && e.KeyCode == Keys.H) lblrep_Click(lblrep, e);
            else if (e.Control && e.KeyCode == Keys.C && grditems.CurrentCell != null && grditems.CurrentCell.OwningColumn.Name == MarginColumn)
            {
                PasteValue = Margin(grditems.CurrentCell.OwningRow).ToString("0.00");
                lblcv.Text = PasteValue;
            }
            else if (e.Control && e.KeyCode == Keys.V && PasteValue != "") SpecialPaste();
            else if (e.KeyCode == Keys.Return && grditems.Focused && !grditems.IsCurrentCellInEditMode && cmbenter.SelectedIndex == 1 && grditems.CurrentCell != null)
            {
                var cell = grditems.CurrentCell;
                // Enter moves right; past the last column it goes to the first column of the next
                // row, and from the last row it wraps to row 0. Example: with 4 columns and 3
                // rows, cell (3, 2) goes to (0, 0).
                grditems.CurrentCell = cell.ColumnIndex + 1 < grditems.ColumnCount ? grditems[cell.ColumnIndex + 1, cell.RowIndex]
                    : grditems[0, (cell.RowIndex + 1) % grditems.RowCount];
                ShowPosition();
            }
            else if (e.KeyCode == Keys.ControlKey || e.KeyCode == Keys.ShiftKey) { e.Handled = true; return; } // Mono's grid would start an edit on them
            else return;
            e.Handled = true;
            // For F6 and F7 SkipChar stays false, so the next character is typed; any other
            // handled key drops exactly one.
            SkipChar = e.KeyCode != Keys.F6 && e.KeyCode != Keys.F7;
        }

        /// <summary>The character of a key the window has acted on is not typed into the grid.</summary>
        private void frmPriceUpdate_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = SkipChar;
            SkipChar = false;
        }

        private void UltraPanel5_ClientArea_Click(object sender, EventArgs e)
        {
            ShowPosition();
            grditems.Focus();
        }

        private void lblloadmsg_MouseHover(object sender, EventArgs e)
        {
            new ToolTip(components).Show(lblloadmsg.Text, lblloadmsg, 3000);
        }
    }
}
