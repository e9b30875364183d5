/*
 * Shows the printers reported by ClsPrinterStatus in a window that lives in the notification area,
 * and keeps their values current. On load the form quits if another process with the same
 * executable name is running. Otherwise it registers itself to start at logon and builds the list
 * with PrinterStatus: one ListView group per printer, each holding twelve label/value rows. A
 * five-second timer, the Refresh Status menu item and a click on the Status column call
 * StatusMonitoring, which relies on that fixed twelve-row layout to rewrite only the value column
 * in place. Reload rebuilds the list from scratch.
 */
namespace PriteRix {
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    [DesignerGenerated]
    public class FrmPrinterMonitoring : Form {
        /// <summary>
        /// Holds the context menu, tray icon and timer, which are all constructed with this
        /// container, so disposing it in Dispose releases the three together.
        /// </summary>
        private IContainer components;
        [AccessedThroughProperty("lvwPrinterStatus")]
        private ListView _lvwPrinterStatus;
        [AccessedThroughProperty("columnHeader1")]
        private ColumnHeader _columnHeader1;
        [AccessedThroughProperty("columnHeader2")]
        private ColumnHeader _columnHeader2;
        [AccessedThroughProperty("ContextMenuStrip1")]
        private ContextMenuStrip _ContextMenuStrip1;
        [AccessedThroughProperty("RefreshStatusToolStripMenuItem")]
        private ToolStripMenuItem _RefreshStatusToolStripMenuItem;
        [AccessedThroughProperty("ReloadToolStripMenuItem")]
        private ToolStripMenuItem _ReloadToolStripMenuItem;
        [AccessedThroughProperty("NotifyIcon1")]
        private NotifyIcon _NotifyIcon1;
        [AccessedThroughProperty("ExitToolStripMenuItem")]
        private ToolStripMenuItem _ExitToolStripMenuItem;
        [AccessedThroughProperty("Timer1")]
        private Timer _Timer1;
        /// <summary>
        /// Supplies printer names and status arrays. It stays null until FrmPrinterStatus_Load
        /// creates it, so PrinterStatus and StatusMonitoring must not run before Load.
        /// </summary>
        private ClsPrinterStatus CsPrinterStatus;

        public FrmPrinterMonitoring() {
            // Only form-level handlers are attached here; each control's handlers are attached by
            // its property setter when InitializeComponent assigns the control.
            base.Load += new System.EventHandler(this.FrmPrinterStatus_Load);
            base.Resize += new System.EventHandler(this.FrmPrinterMonitoring_Resize);
            base.FormClosing += new FormClosingEventHandler(this.FrmPrinterMonitoring_FormClosing);
            this.InitializeComponent();
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing) {
            // base.Dispose sits in finally so the form is still torn down if disposing the
            // component container throws.
            try {
                if (disposing && (this.components != null)) {
                    this.components.Dispose();
                }
            }
            finally {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Lays out a docked two-column details ListView whose context menu is shared with the tray
        /// icon, and enables a timer at 0x1388 = 5000 ms. The form starts minimized with
        /// ShowInTaskbar false, so at launch the tray icon is the visible entry point until the
        /// user restores the window.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent() {
            this.components = new Container();
            ComponentResourceManager manager = new ComponentResourceManager(typeof(FrmPrinterMonitoring));
            this.lvwPrinterStatus = new ListView();
            this.columnHeader1 = new ColumnHeader();
            this.columnHeader2 = new ColumnHeader();
            this.ContextMenuStrip1 = new ContextMenuStrip(this.components);
            this.RefreshStatusToolStripMenuItem = new ToolStripMenuItem();
            this.ReloadToolStripMenuItem = new ToolStripMenuItem();
            this.ExitToolStripMenuItem = new ToolStripMenuItem();
            this.NotifyIcon1 = new NotifyIcon(this.components);
            this.Timer1 = new Timer(this.components);
            this.ContextMenuStrip1.SuspendLayout();
            base.SuspendLayout();
            this.lvwPrinterStatus.BackColor = Color.White;
            this.lvwPrinterStatus.Columns.AddRange(new ColumnHeader[] { this.columnHeader1, this.columnHeader2 });
            this.lvwPrinterStatus.ContextMenuStrip = this.ContextMenuStrip1;
            this.lvwPrinterStatus.Dock = DockStyle.Fill;
            this.lvwPrinterStatus.Font = new Font("Verdana", 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.lvwPrinterStatus.ForeColor = Color.Red;
            this.lvwPrinterStatus.Location = new Point(0, 0);
            this.lvwPrinterStatus.Margin = new Padding(4, 3, 4, 3);
            this.lvwPrinterStatus.Name = "lvwPrinterStatus";
            this.lvwPrinterStatus.Size = new Size(0x2b4, 0x134);
            this.lvwPrinterStatus.TabIndex = 3;
            this.lvwPrinterStatus.UseCompatibleStateImageBehavior = false;
            this.lvwPrinterStatus.View = View.Details;
            this.columnHeader1.Text = "Title";
            this.columnHeader1.Width = 250;
            this.columnHeader2.Text = "Status";
            this.columnHeader2.Width = 250;
            this.ContextMenuStrip1.Items.AddRange(new ToolStripItem[] { this.RefreshStatusToolStripMenuItem, this.ReloadToolStripMenuItem, this.ExitToolStripMenuItem });
            this.ContextMenuStrip1.Name = "ContextMenuStrip1";
            this.ContextMenuStrip1.Size = new Size(0x93, 70);
            this.RefreshStatusToolStripMenuItem.Name = "RefreshStatusToolStripMenuItem";
            this.RefreshStatusToolStripMenuItem.Size = new Size(0x92, 0x16);
            this.RefreshStatusToolStripMenuItem.Text = "Refresh Status";
            this.ReloadToolStripMenuItem.Name = "ReloadToolStripMenuItem";
            this.ReloadToolStripMenuItem.Size = new Size(0x92, 0x16);
            this.ReloadToolStripMenuItem.Text = "Reload";
            this.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem";
            this.ExitToolStripMenuItem.Size = new Size(0x92, 0x16);
            this.ExitToolStripMenuItem.Text = "Exit";
            this.NotifyIcon1.ContextMenuStrip = this.ContextMenuStrip1;
            this.NotifyIcon1.Icon = (Icon)manager.GetObject("NotifyIcon1.Icon");
            this.NotifyIcon1.Text = "EvveVo Printer Monitoring";
            this.NotifyIcon1.Visible = true;
            this.Timer1.Enabled = true;
            this.Timer1.Interval = 0x1388;
            base.AutoScaleDimensions = new SizeF(8f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new Size(0x2b4, 0x134);
            base.Controls.Add(this.lvwPrinterStatus);
            base.Font = new Font("Verdana", 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            base.Icon = (Icon)manager.GetObject("$this.Icon");
            base.Margin = new Padding(4, 3, 4, 3);
            base.Name = "FrmPrinterMonitoring";
            base.ShowInTaskbar = false;
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "EvveVo Printer Status Monitoring";
            base.TopMost = true;
            base.WindowState = FormWindowState.Minimized;
            this.ContextMenuStrip1.ResumeLayout(false);
            base.ResumeLayout(false);
        }

        /// <summary>
        /// Follows the WithEvents pattern: handlers come off the old control before the field is
        /// replaced and go onto the new one. The fresh delegates still remove the earlier
        /// subscriptions because delegate equality compares target and method. Synchronized locks
        /// the form instance during the swap.
        /// </summary>
        private ListView lvwPrinterStatus {
            get {
                return this._lvwPrinterStatus;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                ColumnClickEventHandler handler = new ColumnClickEventHandler(this.lvwPrinterStatus_ColumnClick);
                LabelEditEventHandler handler2 = new LabelEditEventHandler(this.lvwPrinterStatus_BeforeLabelEdit);
                LabelEditEventHandler handler3 = new LabelEditEventHandler(this.lvwPrinterStatus_AfterLabelEdit);
                MouseEventHandler handler4 = new MouseEventHandler(this.lvwPrinterStatus_MouseDown);
                if (this._lvwPrinterStatus != null) {
                    this._lvwPrinterStatus.ColumnClick -= handler;
                    this._lvwPrinterStatus.BeforeLabelEdit -= handler2;
                    this._lvwPrinterStatus.AfterLabelEdit -= handler3;
                    this._lvwPrinterStatus.MouseDown -= handler4;
                }
                this._lvwPrinterStatus = value;
                if (this._lvwPrinterStatus != null) {
                    this._lvwPrinterStatus.ColumnClick += handler;
                    this._lvwPrinterStatus.BeforeLabelEdit += handler2;
                    this._lvwPrinterStatus.AfterLabelEdit += handler3;
                    this._lvwPrinterStatus.MouseDown += handler4;
                }
            }
        }

        private ColumnHeader columnHeader1 {
            get {
                return this._columnHeader1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                this._columnHeader1 = value;
            }
        }

        private ColumnHeader columnHeader2 {
            get {
                return this._columnHeader2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                this._columnHeader2 = value;
            }
        }

        internal virtual ContextMenuStrip ContextMenuStrip1 {
            get {
                return this._ContextMenuStrip1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                this._ContextMenuStrip1 = value;
            }
        }

        /// <summary>
        /// Clicking this item reruns StatusMonitoring, refreshing values without rebuilding the
        /// rows.
        /// </summary>
        internal virtual ToolStripMenuItem RefreshStatusToolStripMenuItem {
            get {
                return this._RefreshStatusToolStripMenuItem;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                EventHandler handler = new EventHandler(this.RefreshStatusToolStripMenuItem_Click);
                if (this._RefreshStatusToolStripMenuItem != null) {
                    this._RefreshStatusToolStripMenuItem.Click -= handler;
                }
                this._RefreshStatusToolStripMenuItem = value;
                if (this._RefreshStatusToolStripMenuItem != null) {
                    this._RefreshStatusToolStripMenuItem.Click += handler;
                }
            }
        }

        /// <summary>
        /// Clicking this item reruns PrinterStatus, which discards and rebuilds every group and
        /// row.
        /// </summary>
        internal virtual ToolStripMenuItem ReloadToolStripMenuItem {
            get {
                return this._ReloadToolStripMenuItem;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                EventHandler handler = new EventHandler(this.ReloadToolStripMenuItem_Click);
                if (this._ReloadToolStripMenuItem != null) {
                    this._ReloadToolStripMenuItem.Click -= handler;
                }
                this._ReloadToolStripMenuItem = value;
                if (this._ReloadToolStripMenuItem != null) {
                    this._ReloadToolStripMenuItem.Click += handler;
                }
            }
        }

        /// <summary>
        /// Wires double-click to restore the window and right mouse button to open the shared
        /// context menu; the same detach-then-attach swap as the list view applies.
        /// </summary>
        internal virtual NotifyIcon NotifyIcon1 {
            get {
                return this._NotifyIcon1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                EventHandler handler = new EventHandler(this.NotifyIcon1_DoubleClick);
                MouseEventHandler handler2 = new MouseEventHandler(this.NotifyIcon1_MouseDown);
                if (this._NotifyIcon1 != null) {
                    this._NotifyIcon1.DoubleClick -= handler;
                    this._NotifyIcon1.MouseDown -= handler2;
                }
                this._NotifyIcon1 = value;
                if (this._NotifyIcon1 != null) {
                    this._NotifyIcon1.DoubleClick += handler;
                    this._NotifyIcon1.MouseDown += handler2;
                }
            }
        }

        internal virtual ToolStripMenuItem ExitToolStripMenuItem {
            get {
                return this._ExitToolStripMenuItem;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                EventHandler handler = new EventHandler(this.ExitToolStripMenuItem_Click);
                if (this._ExitToolStripMenuItem != null) {
                    this._ExitToolStripMenuItem.Click -= handler;
                }
                this._ExitToolStripMenuItem = value;
                if (this._ExitToolStripMenuItem != null) {
                    this._ExitToolStripMenuItem.Click += handler;
                }
            }
        }

        /// <summary>
        /// Tick is what drives the periodic StatusMonitoring refresh, so replacing this timer moves
        /// that subscription to the new instance.
        /// </summary>
        internal virtual Timer Timer1 {
            get {
                return this._Timer1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                EventHandler handler = new EventHandler(this.Timer1_Tick);
                if (this._Timer1 != null) {
                    this._Timer1.Tick -= handler;
                }
                this._Timer1 = value;
                if (this._Timer1 != null) {
                    this._Timer1.Tick += handler;
                }
            }
        }

        /// <summary>
        /// Cancels only closes started by the user, so the title-bar close leaves the app running;
        /// closes for other reasons proceed.
        /// </summary>
        private void FrmPrinterMonitoring_FormClosing(object sender, FormClosingEventArgs e) {
            if (e.CloseReason == CloseReason.UserClosing) {
                e.Cancel = true;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private void FrmPrinterStatus_Load(object sender, EventArgs e) {
            // A second copy ends here, before ClsPrinterStatus is created, the registry is written
            // or any printer is queried.
            if (this.CheckInstanceOfApp()) {
                Application.ExitThread();
                Application.Exit();
                ProjectData.EndApp();
            }
            else {
                // Must be created before PrinterStatus below, which reads from it immediately.
                this.CsPrinterStatus = new ClsPrinterStatus();
                this.NotifyIcon1.BalloonTipTitle = "EvveVo Printer Monitoring";
                // Runs on every normal launch, so the startup entry is rewritten each time.
                this.CreateStartUpRegistry();
                this.PrinterStatus();
            }
        }

        /// <summary>
        /// Matches running processes by this executable's file name without its extension. The
        /// result includes the current process, so two running copies give Length 2 and true, while
        /// a lone copy gives 1 and false.
        /// </summary>
        private bool CheckInstanceOfApp() {
            Process[] processesByName = Process.GetProcessesByName(Path.GetFileNameWithoutExtension(Process.GetCurrentProcess().MainModule.ModuleName));
            return (processesByName.Length > 1);
        }

        private void PrinterStatus() {
            // The timer is stopped because Application.DoEvents in the loop pumps messages, which
            // could otherwise fire Timer1_Tick and run StatusMonitoring against a half-built list;
            // Start at the end resumes it.
            Timer1.Stop();
            this.lvwPrinterStatus.Groups.Clear();
            this.lvwPrinterStatus.Items.Clear();
            ArrayList printers = this.CsPrinterStatus.GetPrinterList();
            for (int i = 0; i < printers.Count; i++) {
                Application.DoEvents();
                // The group header is the printer name upper-cased. StatusMonitoring later reads
                // this header text back and passes it to GetPrinterStatusArray.
                ListViewGroup group = new ListViewGroup(printers[i].ToString().ToUpper(), HorizontalAlignment.Left);
                this.lvwPrinterStatus.Groups.Add(group);
                ArrayList status = this.CsPrinterStatus.GetPrinterStatusArray(Conversions.ToString(printers[i]));
                // An array with more than one entry is read as twelve fields in fixed order,
                // indexes 0 to 11. A single-entry array has that entry written into all twelve
                // rows. Either way each printer adds twelve consecutive items in this label order,
                // which StatusMonitoring's offsets j to j + 11 assume.
                if (status.Count > 1) {
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "System Name", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Printer Name", status[1].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Driver Name", status[2].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Network Printer", status[3].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Printer Server Name", status[4].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Shared", status[5].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Share Name", status[6].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Spool Enabled", status[7].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Port Name", status[8].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "WorkOffline", status[9].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Printer State", status[10].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Printer Status", status[11].ToString() }, group));
                }
                else {
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "System Name", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Printer Name", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Driver Name", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Network Printer", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Printer Server Name", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Shared", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Share Name", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Spool Enabled", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Port Name", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "WorkOffline", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Printer State", status[0].ToString() }, group));
                    this.lvwPrinterStatus.Items.Add(new ListViewItem(new string[] { "Printer Status", status[0].ToString() }, group));
                }
            }
            // Restarts the periodic refresh only after every group and row exists.
            Timer1.Start();
        }

        /// <summary>
        /// Refreshes the Status column of rows already built by PrinterStatus, querying each
        /// printer once per pass.
        /// </summary>
        private void StatusMonitoring() {
            // Any exception, such as an index past the end of the list or of the status array,
            // ends the pass silently, leaving rows not yet reached with their previous values.
            try {
                // Holds the header of the group last refreshed, so later rows of the same group
                // are skipped.
                string lastGroup = "";
                for (int j = 0; j < this.lvwPrinterStatus.Items.Count; j++) {
                    // Only the first item of each new group triggers a query, and items were added
                    // group by group. With two printers, j = 0 refreshes rows 0–11, j = 1 to 11
                    // match lastGroup and are skipped, and j = 12 refreshes rows 12–23. The
                    // comparison is binary and so case-sensitive.
                    if (Operators.CompareString(this.lvwPrinterStatus.Items[j].Group.ToString(), lastGroup, false) != 0) {
                        // Group.ToString returns the header, so the upper-cased name set in
                        // PrinterStatus is what gets passed here.
                        ArrayList list = this.CsPrinterStatus.GetPrinterStatusArray(this.lvwPrinterStatus.Items[j].Group.ToString());
                        if (list.Count > 1) {
                            // Only SubItems[1], the Status column, is overwritten; titles and item
                            // order stay as PrinterStatus built them.
                            this.lvwPrinterStatus.Items[j].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 1].SubItems[1].Text = list[1].ToString();
                            this.lvwPrinterStatus.Items[j + 2].SubItems[1].Text = list[2].ToString();
                            this.lvwPrinterStatus.Items[j + 3].SubItems[1].Text = list[3].ToString();
                            this.lvwPrinterStatus.Items[j + 4].SubItems[1].Text = list[4].ToString();
                            this.lvwPrinterStatus.Items[j + 5].SubItems[1].Text = list[5].ToString();
                            this.lvwPrinterStatus.Items[j + 6].SubItems[1].Text = list[6].ToString();
                            this.lvwPrinterStatus.Items[j + 7].SubItems[1].Text = list[7].ToString();
                            this.lvwPrinterStatus.Items[j + 8].SubItems[1].Text = list[8].ToString();
                            this.lvwPrinterStatus.Items[j + 9].SubItems[1].Text = list[9].ToString();
                            this.lvwPrinterStatus.Items[j + 10].SubItems[1].Text = list[10].ToString();
                            this.lvwPrinterStatus.Items[j + 11].SubItems[1].Text = list[11].ToString();
                        }
                        else {
                            // Mirrors PrinterStatus: a single-entry array is spread over all
                            // twelve rows of the block.
                            this.lvwPrinterStatus.Items[j].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 1].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 2].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 3].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 4].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 5].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 6].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 7].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 8].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 9].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 10].SubItems[1].Text = list[0].ToString();
                            this.lvwPrinterStatus.Items[j + 11].SubItems[1].Text = list[0].ToString();
                        }
                        lastGroup = this.lvwPrinterStatus.Items[j].Group.ToString();
                    }
                }
            }
            catch (Exception) {
            }
        }

        /// <summary>
        /// Cancelling both before and after an edit keeps item text read-only whichever event a
        /// label edit reaches.
        /// </summary>
        private void lvwPrinterStatus_AfterLabelEdit(object sender, LabelEditEventArgs e) {
            e.CancelEdit = true;
        }

        private void lvwPrinterStatus_BeforeLabelEdit(object sender, LabelEditEventArgs e) {
            e.CancelEdit = true;
        }

        private void lvwPrinterStatus_ColumnClick(object sender, ColumnClickEventArgs e) {
            // Column index 1 is the Status header, so clicking it refreshes values; clicking Title
            // does nothing.
            if (e.Column == 1) {
                this.StatusMonitoring();
            }
        }

        private void ReloadToolStripMenuItem_Click(object sender, EventArgs e) {
            this.PrinterStatus();
        }

        private void RefreshStatusToolStripMenuItem_Click(object sender, EventArgs e) {
            this.StatusMonitoring();
        }

        private void lvwPrinterStatus_MouseDown(object sender, MouseEventArgs e) {
            if (e.Button == MouseButtons.Right) {
                // The cursor's screen position is converted to list-view coordinates because Show
                // positions the menu relative to the control passed in.
                this.ContextMenuStrip1.Show(lvwPrinterStatus, this.lvwPrinterStatus.PointToClient(Cursor.Position));
            }
        }

        /// <summary>
        /// Double-clicking the tray icon is the way back to the window once minimizing has hidden
        /// it.
        /// </summary>
        private void NotifyIcon1_DoubleClick(object sender, EventArgs e) {
            this.RestoreWindow();
        }

        private void FrmPrinterMonitoring_Resize(object sender, EventArgs e) {
            // Minimizing hides the form and turns the tray icon back on, since RestoreWindow
            // switches it off while the window is shown.
            if (base.WindowState == FormWindowState.Minimized) {
                this.NotifyIcon1.Visible = true;
                base.Hide();
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private void ExitToolStripMenuItem_Click(object sender, EventArgs e) {
            // The icon is disposed first so it is removed from the notification area before EndApp
            // ends the process.
            this.NotifyIcon1.Dispose();
            ProjectData.EndApp();
        }

        private void NotifyIcon1_MouseDown(object sender, MouseEventArgs e) {
            if (e.Button == MouseButtons.Right) {
                // Show is called without a position, opening the shared menu when the tray icon is
                // right-clicked.
                this.NotifyIcon1.ContextMenuStrip.Show();
            }
        }

        private void RestoreWindow() {
            // Show comes before setting Normal because the form was hidden on minimize; the tray
            // icon is hidden while the window is visible and reappears when the window is
            // minimized again.
            base.Show();
            this.NotifyIcon1.Visible = false;
            base.WindowState = FormWindowState.Normal;
            base.Focus();
        }

        private void Timer1_Tick(object sender, EventArgs e) {
            // Runs every 5000 ms. DoEvents first processes pending messages, then the values are
            // refreshed.
            Application.DoEvents();
            this.StatusMonitoring();
        }

        private void CreateStartUpRegistry() {
            // Writes the value PriteRix under the current user's Run key with this executable's
            // path, so Windows starts the program at that user's logon. CreateSubKey opens the key
            // if it already exists, SetValue replaces any earlier path, and using closes the key
            // handle.
            using (var run = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"Software\Microsoft\Windows\CurrentVersion\Run"))
                run.SetValue("PriteRix", Application.ExecutablePath);
        }
    }
}
