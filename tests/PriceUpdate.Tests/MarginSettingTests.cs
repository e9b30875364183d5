/*
 * Drives the margin window as a user would, but without real input. Call finds a control's
 * protected On... method by reflection and invokes it, so the event reaches the form's and the
 * grid's handlers. Press sends a KeyDown through the form. Margins reads the grid and Saved reads
 * the database, so each test can tell what was shown from what was committed.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace PriceUpdate.Tests
{
    /// <summary>The margin-setting window on margins each test inserted in a catalog of its own.</summary>
    public class MarginSettingTests : IDisposable
    {
        /// <summary>
        /// Eight hex digits of a new Guid; xUnit builds one instance per test, so each test gets a
        /// catalog name of its own.
        /// </summary>
        readonly string catalog = "margin" + Guid.NewGuid().ToString("N").Substring(0, 8);
        readonly frmMarginSetting form;

        public MarginSettingTests()
        {
            StandIn.Sql(catalog, "insert into med_margin_setting values (1, 'Tablets', 10), (2, 'Syrups', 12.5), (3, 'Creams', 10)");
            form = new frmMarginSetting(new[] { "Data Source=" + StandIn.DataSource + ";Initial Catalog=" + catalog + ";User ID=sa;Password=sa" });
            // Showing the form raises Load, which binds the margins; DoEvents then runs the
            // messages queued by showing it.
            form.Show();
            Application.DoEvents();
        }

        public void Dispose() => form.Dispose();

        /// <summary>
        /// The method is looked up by the argument's runtime type, so OnKeyDown is found with
        /// KeyEventArgs and OnLeave with EventArgs.
        /// </summary>
        static void Call(Control control, string method, EventArgs args) =>
            control.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance, null, new[] { args.GetType() }, null).Invoke(control, new object[] { args });

        /// <summary>
        /// Only KeyDown is raised; a test that also needs the KeyPress calls OnKeyPress itself.
        /// </summary>
        void Press(Keys keys) => Call(form, "OnKeyDown", new KeyEventArgs(keys));

        decimal[] Margins() => form.grditems.Rows.Cast<DataGridViewRow>().Select(r => Convert.ToDecimal(r.Cells["mms_margin"].Value)).ToArray();

        /// <summary>
        /// One query per group code, 1 to 3, joined by spaces, as in "10 12.5 10".
        /// </summary>
        string Saved() => string.Join(" ", new[] { 1, 2, 3 }.Select(code => StandIn.Sql(catalog, "select mms_margin from med_margin_setting where mms_group_code = @p0", code)));

        [Fact]
        public void TheMarginsAreLoadedWithTheirCountAndPosition()
        {
            Assert.Equal(new[] { "Tablets", "Syrups", "Creams" }, form.grditems.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["mms_group_name"].Value));
            Assert.Equal(new[] { 10m, 12.5m, 10m }, Margins());
            Assert.Equal("3 groups loaded", form.lblloadmsg.Text);
            Assert.Equal("1 / 3", form.lblRowNo.Text);
        }

        [Fact]
        public void AMarginEditedWithTheNumericEditorIsListedAsModifiedAndUpdated()
        {
            // Clicks the button cell of row 1, Syrups, which puts its 12.5 in the numeric editor
            // and makes its margin the current cell.
            Call(form.grditems, "OnCellContentClick", new DataGridViewCellEventArgs(form.grditems.Columns["edit"].Index, 1));
            Assert.Equal(12.5m, form.Num_EditiorComp.Value);
            form.Num_EditiorComp.Value = 15;
            Call(form.Num_EditiorComp, "OnLeave", EventArgs.Empty);
            Assert.Equal(new[] { 10m, 15m, 10m }, Margins());
            Assert.Equal("2 / 3", form.lblRowNo.Text);

            form.btnModifed.PerformClick();
            var list = (DataGridView)form.ModifiedWindow.Controls[0];
            // The list row holds the code, name, old and new margin; doubles are turned into
            // decimals to compare with the expected values.
            Assert.Equal(new object[] { 2, "Syrups", 12.5m, 15m }, list.Rows[0].Cells.Cast<DataGridViewCell>().Select(c => c.Value is double d ? (object)(decimal)d : c.Value));
            Assert.Equal(1, list.Rows.Count);

            Assert.Equal("10 12.5 10", Saved());
            Press(Keys.F6);
            Assert.Equal("1 margins updated", form.lblloadmsg.Text);
            Assert.Equal("10 15 10", Saved());
        }

        [Fact]
        public void AfterSortingEachEditIsListedAndSavedForItsOwnGroup()
        {
            // Sorted by name, grid row 0 is Creams (code 3) and row 2 is Tablets (code 1). The
            // list, in table order, shows Tablets first, and each saved value lands on its own
            // group.
            form.grditems.Sort(form.grditems.Columns["mms_group_name"], System.ComponentModel.ListSortDirection.Ascending);
            form.grditems["mms_margin", 0].Value = 21m; // Creams
            form.grditems["mms_margin", 2].Value = 24m; // Tablets
            form.btnModifed.PerformClick();
            var list = (DataGridView)form.ModifiedWindow.Controls[0];
            Assert.Equal(new[] { "Tablets", "Creams" }, list.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells[1].Value));
            Press(Keys.F6);
            Assert.Equal("24 12.5 21", Saved());
        }

        [Fact]
        public void FindSelectsAValueAndReplaceChangesEachOne()
        {
            form.Num_EditiorComp.Value = 10;
            Press(Keys.Control | Keys.F);
            Assert.Equal("Find 10.00: 2", form.lblfnd.Text);
            Assert.Equal("2", form.lblCellCnt.Text);
            form.Num_EditiorComp.Value = 11;
            Press(Keys.Control | Keys.H);
            Assert.Equal("Replace 10.00 by 11.00: 2", form.lblrep.Text);
            Assert.Equal(new[] { 11m, 12.5m, 11m }, Margins());
            // A margin typed next reaches the grid whole: only a shortcut's own character is dropped.
            Assert.Equal("21", string.Concat("21".Where(c => { Press((Keys)c); var typed = new KeyPressEventArgs(c); Call(form, "OnKeyPress", typed); return !typed.Handled; })));
        }

        [Fact]
        public void SpecialPastePutsTheCopiedMarginIntoTheSelectedCells()
        {
            form.grditems.CurrentCell = form.grditems["mms_margin", 1];
            Press(Keys.Control | Keys.C);
            Assert.Equal("12.50", form.lblcv.Text);
            form.grditems.ClearSelection();
            form.grditems["mms_margin", 0].Selected = true;
            form.grditems["mms_margin", 2].Selected = true;
            // The name cell is selected too, but only margin cells are pasted into, hence a count
            // of 2.
            form.grditems["mms_group_name", 2].Selected = true;
            Press(Keys.Control | Keys.V);
            Assert.Equal("Pasted 12.50: 2", form.lblsplpaste.Text);
            Assert.Equal(new[] { 12.5m, 12.5m, 12.5m }, Margins());
        }

        [Fact]
        public void ClearDropsTheEditsAndAMarginOutOfRangeIsRefused()
        {
            form.grditems.CurrentCell = form.grditems["mms_margin", 0];
            form.grditems.BeginEdit(true);
            form.grditems.EditingControl.Text = "5000";
            // EndEdit fails because BeforeExitEditMode refuses 5000 and cancels the end of the
            // edit.
            Assert.False(form.grditems.EndEdit());
            Assert.StartsWith("Enter a margin from 0 to", form.lblloadmsg.Text);
            form.grditems.EditingControl.Text = "abc";
            form.grditems.EndEdit();
            Assert.Contains("abc", form.lblloadmsg.Text);
            form.grditems.CancelEdit();
            // Cancels the refused text, then sets a margin directly so that F7 has an edit to
            // drop.
            form.grditems["mms_margin", 0].Value = 30m;
            var buttonPlace = form.grditems.Columns["edit"].DisplayIndex;
            Press(Keys.F7);
            Assert.Equal(new[] { 10m, 12.5m, 10m }, Margins());
            // F7 rebuilds the columns, and the button column must come back at its old place,
            // after the margin columns.
            Assert.Equal(buttonPlace, form.grditems.Columns["edit"].DisplayIndex);
            Assert.Equal("10 12.5 10", Saved());
        }

        [Fact]
        public void ExitClosesTheWindowAndItsModifiedList()
        {
            form.btnModifed.PerformClick();
            var list = form.ModifiedWindow;
            Press(Keys.Escape);
            // Escape closes the form, and its FormClosing closes the modified list along with it.
            Assert.True(form.IsDisposed || !form.Visible);
            Assert.True(list.IsDisposed);
        }
    }
}
