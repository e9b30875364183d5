using System.Windows;
using Infragistics;
using System;

namespace PriceUpdate
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class frmMarginSetting : System.Windows.Forms.Form
	{
		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try {
				if (disposing && components != null) {
					components.Dispose();
				}
			} finally {
				base.Dispose(disposing);
			}
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		internal Infragistics.Win.Misc.UltraPanel UltraPanel1 {
			get { return _UltraPanel1; }
			set { if (_UltraPanel1 != null) { } _UltraPanel1 = value; if (_UltraPanel1 != null) { } }
		}
		private Infragistics.Win.Misc.UltraPanel _UltraPanel1;
		internal Infragistics.Win.Misc.UltraPanel UltraPanel3 {
			get { return _UltraPanel3; }
			set { if (_UltraPanel3 != null) {} _UltraPanel3 = value; if (_UltraPanel3 != null) {} }
		}
		private Infragistics.Win.Misc.UltraPanel _UltraPanel3;
		internal Infragistics.Win.Misc.UltraPanel UltraPanel2 {
			get { return _UltraPanel2; }
			set { if (_UltraPanel2 != null) { } _UltraPanel2 = value; if (_UltraPanel2 != null) { } }
		}
		private Infragistics.Win.Misc.UltraPanel _UltraPanel2;
		internal Infragistics.Win.UltraWinGrid.UltraGrid grditems {
			get { return _grditems; }
			set { if (_grditems != null) {
					_grditems.ClickCellButton -= new Infragistics.Win.UltraWinGrid.CellEventHandler(grditems_ClickCellButton);
					_grditems.CellChange -= new System.EventHandler(grditems_CellChange);
                    _grditems.AfterRowsDeleted -= new System.EventHandler(grditems_AfterRowsDeleted);
                    _grditems.AfterCellUpdate -= new Infragistics.Win.UltraWinGrid.CellEventHandler(grditems_AfterCellUpdate);
                    _grditems.BeforeExitEditMode -= new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(grditems_BeforeExitEditMode);
                    _grditems.AfterExitEditMode -= new System.EventHandler(grditems_AfterExitEditMode);
                    _grditems.KeyPress -= new System.Windows.Forms.KeyPressEventHandler(grditems_KeyPress);
                    _grditems.Error -= new Infragistics.Win.UltraWinGrid.ErrorEventHandler(grditems_Error);
					_grditems.InitializeLayout -= new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(grditems_InitializeLayout);
					_grditems.DisplayLayout.Override.SelectedAppearance.Cursor = System.Windows.Forms.Cursors.Default;
					this._grditems.InitializeRow -= new Infragistics.Win.UltraWinGrid.InitializeRowEventHandler(this.grditems_InitializeRow);
				} 
                _grditems = value;
                if (_grditems != null) {
                    _grditems.ClickCellButton += new Infragistics.Win.UltraWinGrid.CellEventHandler(grditems_ClickCellButton);
                    _grditems.CellChange += new System.EventHandler(grditems_CellChange);
                    _grditems.AfterRowsDeleted += new System.EventHandler(grditems_AfterRowsDeleted);
                    _grditems.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(grditems_AfterCellUpdate);
                    _grditems.BeforeExitEditMode += new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(grditems_BeforeExitEditMode);
                    _grditems.AfterExitEditMode += new System.EventHandler(grditems_AfterExitEditMode);
                    _grditems.KeyPress += new System.Windows.Forms.KeyPressEventHandler(grditems_KeyPress);
                    _grditems.Error += new Infragistics.Win.UltraWinGrid.ErrorEventHandler(grditems_Error);
					_grditems.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(grditems_InitializeLayout);
					_grditems.DisplayLayout.Override.SelectedAppearance.Cursor = System.Windows.Forms.Cursors.Default;
					this._grditems.InitializeRow += new Infragistics.Win.UltraWinGrid.InitializeRowEventHandler(this.grditems_InitializeRow);
				}
			}
		}
		private Infragistics.Win.UltraWinGrid.UltraGrid _grditems;
		internal Infragistics.Win.Misc.UltraPanel UltraPanel4 {
			get { return _UltraPanel4; }
			set { if (_UltraPanel4 != null) { } _UltraPanel4 = value; if (_UltraPanel4 != null) { } }
		}
		private Infragistics.Win.Misc.UltraPanel _UltraPanel4;
		internal Infragistics.Win.UltraWinEditors.UltraComboEditor cmbenter {
			get { return _cmbenter; }
			set { if (_cmbenter != null) { _cmbenter.ValueChanged -= new System.EventHandler(cmbenter_ValueChanged); } _cmbenter = value; if (_cmbenter != null) { _cmbenter.ValueChanged += new System.EventHandler(cmbenter_ValueChanged); } }
		}
		private Infragistics.Win.UltraWinEditors.UltraComboEditor _cmbenter;
        internal Infragistics.Win.Misc.UltraLabel lblenter {
			get { return _lblenter; }
			set { if (_lblenter != null) { } _lblenter = value; if (_lblenter != null) { } }
		}
		private Infragistics.Win.Misc.UltraLabel _lblenter;
		internal Infragistics.Win.Misc.UltraButton btnModifed {
			get { return _btnModifed; }
			set { if (_btnModifed != null) { _btnModifed.Click -= new System.EventHandler(btnModifed_Click); } _btnModifed = value; if (_btnModifed != null) { _btnModifed.Click += new System.EventHandler(btnModifed_Click); } }
		}
		private Infragistics.Win.Misc.UltraButton _btnModifed;
		internal Infragistics.Win.Misc.UltraButton btnClear {
			get { return _btnClear; }
			set { if (_btnClear != null) { _btnClear.Click -= new System.EventHandler(btnClear_Click); } _btnClear = value; if (_btnClear != null) { _btnClear.Click += new System.EventHandler(btnClear_Click); } }
		}
		private Infragistics.Win.Misc.UltraButton _btnClear;
		internal Infragistics.Win.Misc.UltraButton btnUpdate {
			get { return _btnUpdate; }
			set { if (_btnUpdate != null) { _btnUpdate.Click -= new System.EventHandler(btnUpdate_Click); } _btnUpdate = value; if (_btnUpdate != null) { _btnUpdate.Click += new System.EventHandler(btnUpdate_Click); } }
		}
		private Infragistics.Win.Misc.UltraButton _btnUpdate;
		internal Infragistics.Win.Misc.UltraButton btnexit {
			get { return _btnexit; }
			set { if (_btnexit != null) { _btnexit.Click -= new System.EventHandler(btnexit_Click); } _btnexit = value; if (_btnexit != null) { _btnexit.Click += new System.EventHandler(btnexit_Click); } }
		}
		private Infragistics.Win.Misc.UltraButton _btnexit;
		internal Infragistics.Win.Misc.UltraPanel UltraPanel5 {
			get { return _UltraPanel5; }
			set { if (_UltraPanel5 != null) { _UltraPanel5.ClientArea.Click -= new System.EventHandler(UltraPanel5_ClientArea_Click); } _UltraPanel5 = value; if (_UltraPanel5 != null) { _UltraPanel5.ClientArea.Click += new System.EventHandler(UltraPanel5_ClientArea_Click); } }
		}
		private Infragistics.Win.Misc.UltraPanel _UltraPanel5;
		internal Infragistics.Win.Misc.UltraLabel lblRowNo {
			get { return _lblRowNo; }
			set { if (_lblRowNo != null) { } _lblRowNo = value; if (_lblRowNo != null) { } }
		}
		private Infragistics.Win.Misc.UltraLabel _lblRowNo;
		internal Infragistics.Win.Misc.UltraLabel lblrep {
			get { return _lblrep; }
			set { if (_lblrep != null) { _lblrep.Click -= new System.EventHandler(lblrep_Click); } _lblrep = value; if (_lblrep != null) { _lblrep.Click += new System.EventHandler(lblrep_Click); }
			}
		}
		private Infragistics.Win.Misc.UltraLabel _lblrep;
		internal Infragistics.Win.Misc.UltraLabel lblfnd {
			get { return _lblfnd; }
			set { if (_lblfnd != null) { _lblfnd.Click -= new System.EventHandler(lblfnd_Click); } _lblfnd = value; if (_lblfnd != null) { _lblfnd.Click += new System.EventHandler(lblfnd_Click); }
			}
		}
		private Infragistics.Win.Misc.UltraLabel _lblfnd;
		internal Infragistics.Win.Misc.UltraLabel lblcv {
			get { return _lblcv; }
			set { if (_lblcv != null) { } _lblcv = value; if (_lblcv != null) { } }
		}
		private Infragistics.Win.Misc.UltraLabel _lblcv;
		internal Infragistics.Win.Misc.UltraLabel lblCellCnt {
			get { return _lblCellCnt; }
			set { if (_lblCellCnt != null) { } _lblCellCnt = value; if (_lblCellCnt != null) { } }
		}
		private Infragistics.Win.Misc.UltraLabel _lblCellCnt;
		internal System.Windows.Forms.Label lblloadmsg {
			get { return _lblloadmsg; }
			set { if (_lblloadmsg != null) { _lblloadmsg.MouseHover -= new System.EventHandler(lblloadmsg_MouseHover); } _lblloadmsg = value; if (_lblloadmsg != null) { _lblloadmsg.MouseHover += new System.EventHandler(lblloadmsg_MouseHover); } }
		}
		private System.Windows.Forms.Label _lblloadmsg;
        private Infragistics.Win.Misc.UltraLabel _UltraLabel4;
        internal Infragistics.Win.Misc.UltraLabel UltraLabel4
        {
            get { return _UltraLabel4; }
            set
            {
                _UltraLabel4 = value;
            }
        }
        private Infragistics.Win.Misc.UltraLabel _UltraLabel3;
        internal Infragistics.Win.Misc.UltraLabel UltraLabel3
        {
            get { return _UltraLabel3; }
            set
            {
                _UltraLabel3 = value;
            }
        }
        private Infragistics.Win.UltraWinEditors.UltraNumericEditor _Num_EditiorComp;
        internal Infragistics.Win.UltraWinEditors.UltraNumericEditor Num_EditiorComp
        {
            get { return _Num_EditiorComp; }
            set
            {
                if (_Num_EditiorComp != null)
                {
                    _Num_EditiorComp.Leave -= Num_EditiorComp_Leave;
                }
                _Num_EditiorComp = value;
                if (_Num_EditiorComp != null)
                {
                    _Num_EditiorComp.Leave += Num_EditiorComp_Leave;
                }
            }
        }
		internal Infragistics.Win.Misc.UltraLabel lblsplpaste {
			get { return _lblsplpaste; }
			set { if (_lblsplpaste != null) { } _lblsplpaste = value; if (_lblsplpaste != null) { } }
		}
		private Infragistics.Win.Misc.UltraLabel _lblsplpaste;
		internal Infragistics.Win.UltraWinProgressBar.UltraProgressBar ProgBar {
			get { return _ProgBar; }
			set { if (_ProgBar != null) { } _ProgBar = value; if (_ProgBar != null) { } }
		}
		private Infragistics.Win.UltraWinProgressBar.UltraProgressBar _ProgBar;
        private Infragistics.Win.Misc.UltraLabel _UltraLabel2;
        internal Infragistics.Win.Misc.UltraLabel UltraLabel2
        {
            get { return _UltraLabel2; }
            set
            {
                _UltraLabel2 = value;
            }
        }
        private Infragistics.Win.Misc.UltraLabel _UltraLabel1;
        internal Infragistics.Win.Misc.UltraLabel UltraLabel1
        {
            get { return _UltraLabel1; }
            set
            {
                _UltraLabel1 = value;
            }
        }
		private string ColName;
		private bool IsPasting;
		private string PasteValue;
		internal System.Windows.Forms.Form ModifiedWindow {
			get { return _ModifiedWindow; }
			set { _ModifiedWindow = value; }
		}
		private System.Windows.Forms.Form _ModifiedWindow;
		private string Col2Focus;
		private decimal FindVal;
		private decimal ReplaceVal;
		private string ReplaceStr;
		private string FindStr;
		private System.Collections.Hashtable hshRowCol;
		private bool SkipChar;
		private System.Collections.Hashtable hshColVsPos;
		private bool formloaded = false;
		private string[] cmdlinearg;
		public frmMarginSetting()
		{
			Resize += frmPriceUpdate_Resize;
			Load += frmMarginSetting_Load;
			KeyDown += frmMarginSetting_KeyDown;
			Activated += frmPriceUpdate_Activated;
			KeyPress += frmPriceUpdate_KeyPress;
			FormClosing += frmMarginSetting_FormClosing;
			IsPasting = false;
			PasteValue = "";
			hshRowCol = new System.Collections.Hashtable();
			hshColVsPos = new System.Collections.Hashtable();
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		//Required by the Windows Form Designer
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.UltraPanel1 = new Infragistics.Win.Misc.UltraPanel();
			this.lblenter = new Infragistics.Win.Misc.UltraLabel();
			this.cmbenter = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
			this.UltraLabel1 = new Infragistics.Win.Misc.UltraLabel();
			this.Num_EditiorComp = new Infragistics.Win.UltraWinEditors.UltraNumericEditor();
			this.lblfnd = new Infragistics.Win.Misc.UltraLabel();
			this.lblrep = new Infragistics.Win.Misc.UltraLabel();
			this.lblsplpaste = new Infragistics.Win.Misc.UltraLabel();
			this.UltraPanel2 = new Infragistics.Win.Misc.UltraPanel();
			this.grditems = new Infragistics.Win.UltraWinGrid.UltraGrid();
			this.lblloadmsg = new System.Windows.Forms.Label();
			this.ProgBar = new Infragistics.Win.UltraWinProgressBar.UltraProgressBar();
			this.UltraPanel5 = new Infragistics.Win.Misc.UltraPanel();
			this.UltraLabel2 = new Infragistics.Win.Misc.UltraLabel();
			this.lblRowNo = new Infragistics.Win.Misc.UltraLabel();
			this.UltraLabel3 = new Infragistics.Win.Misc.UltraLabel();
			this.lblCellCnt = new Infragistics.Win.Misc.UltraLabel();
			this.UltraLabel4 = new Infragistics.Win.Misc.UltraLabel();
			this.lblcv = new Infragistics.Win.Misc.UltraLabel();
			this.UltraPanel3 = new Infragistics.Win.Misc.UltraPanel();
			this.UltraPanel4 = new Infragistics.Win.Misc.UltraPanel();
			this.btnModifed = new Infragistics.Win.Misc.UltraButton();
			this.btnClear = new Infragistics.Win.Misc.UltraButton();
			this.btnUpdate = new Infragistics.Win.Misc.UltraButton();
			this.btnexit = new Infragistics.Win.Misc.UltraButton();
			this.SuspendLayout();
			//
			//UltraPanel1: how Enter moves, the value for find, replace and the numeric editor
			//
			this.UltraPanel1.Dock = System.Windows.Forms.DockStyle.Top;
			this.UltraPanel1.Size = new System.Drawing.Size(800, 36);
			this.UltraPanel1.ClientArea.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblenter, this.cmbenter, this.UltraLabel1, this.Num_EditiorComp, this.lblfnd, this.lblrep, this.lblsplpaste });
			this.lblenter.Location = new System.Drawing.Point(8, 9);
			this.lblenter.Size = new System.Drawing.Size(90, 20);
			this.lblenter.Text = "Enter moves to";
			this.cmbenter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbenter.Items.AddRange(new object[] { "Next row", "Next column" });
			this.cmbenter.Location = new System.Drawing.Point(100, 6);
			this.cmbenter.Name = "cmbenter";
			this.cmbenter.Size = new System.Drawing.Size(110, 22);
			this.UltraLabel1.Location = new System.Drawing.Point(225, 9);
			this.UltraLabel1.Size = new System.Drawing.Size(40, 20);
			this.UltraLabel1.Text = "Value";
			this.Num_EditiorComp.DecimalPlaces = 2;
			this.Num_EditiorComp.Maximum = new decimal(new int[] { 99999, 0, 0, 131072 });
			this.Num_EditiorComp.Location = new System.Drawing.Point(265, 6);
			this.Num_EditiorComp.Name = "Num_EditiorComp";
			this.Num_EditiorComp.Size = new System.Drawing.Size(80, 22);
			this.lblfnd.Cursor = System.Windows.Forms.Cursors.Hand;
			this.lblfnd.Location = new System.Drawing.Point(360, 9);
			this.lblfnd.Name = "lblfnd";
			this.lblfnd.Size = new System.Drawing.Size(130, 20);
			this.lblfnd.Text = "Find [Ctrl+F]";
			this.lblrep.Cursor = System.Windows.Forms.Cursors.Hand;
			this.lblrep.Location = new System.Drawing.Point(495, 9);
			this.lblrep.Name = "lblrep";
			this.lblrep.Size = new System.Drawing.Size(140, 20);
			this.lblrep.Text = "Replace [Ctrl+H]";
			this.lblsplpaste.Location = new System.Drawing.Point(640, 9);
			this.lblsplpaste.Name = "lblsplpaste";
			this.lblsplpaste.Size = new System.Drawing.Size(150, 20);
			this.lblsplpaste.Text = "Paste [Ctrl+V]";
			//
			//UltraPanel2: the grid of margins, with the load progress and the message line below it
			//
			this.UltraPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
			this.UltraPanel2.ClientArea.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblloadmsg, this.ProgBar, this.grditems });
			this.grditems.AllowUserToAddRows = false;
			this.grditems.AllowUserToDeleteRows = false;
			this.grditems.Dock = System.Windows.Forms.DockStyle.Fill;
			this.grditems.Name = "grditems";
			this.lblloadmsg.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.lblloadmsg.Name = "lblloadmsg";
			this.lblloadmsg.Size = new System.Drawing.Size(800, 20);
			this.ProgBar.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.ProgBar.Name = "ProgBar";
			this.ProgBar.Size = new System.Drawing.Size(800, 16);
			//
			//UltraPanel5: row, selected cells and copied value
			//
			this.UltraPanel5.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.UltraPanel5.Size = new System.Drawing.Size(800, 26);
			this.UltraPanel5.ClientArea.Controls.AddRange(new System.Windows.Forms.Control[] { this.UltraLabel2, this.lblRowNo, this.UltraLabel3, this.lblCellCnt, this.UltraLabel4, this.lblcv });
			this.UltraLabel2.Location = new System.Drawing.Point(8, 5);
			this.UltraLabel2.Size = new System.Drawing.Size(35, 18);
			this.UltraLabel2.Text = "Row";
			this.lblRowNo.Location = new System.Drawing.Point(45, 5);
			this.lblRowNo.Name = "lblRowNo";
			this.lblRowNo.Size = new System.Drawing.Size(90, 18);
			this.UltraLabel3.Location = new System.Drawing.Point(150, 5);
			this.UltraLabel3.Size = new System.Drawing.Size(40, 18);
			this.UltraLabel3.Text = "Cells";
			this.lblCellCnt.Location = new System.Drawing.Point(192, 5);
			this.lblCellCnt.Name = "lblCellCnt";
			this.lblCellCnt.Size = new System.Drawing.Size(60, 18);
			this.UltraLabel4.Location = new System.Drawing.Point(265, 5);
			this.UltraLabel4.Size = new System.Drawing.Size(50, 18);
			this.UltraLabel4.Text = "Copied";
			this.lblcv.Location = new System.Drawing.Point(318, 5);
			this.lblcv.Name = "lblcv";
			this.lblcv.Size = new System.Drawing.Size(80, 18);
			//
			//UltraPanel3 and UltraPanel4: the buttons
			//
			this.UltraPanel3.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.UltraPanel3.Size = new System.Drawing.Size(800, 40);
			this.UltraPanel3.ClientArea.Controls.Add(this.UltraPanel4);
			this.UltraPanel4.Dock = System.Windows.Forms.DockStyle.Right;
			this.UltraPanel4.Size = new System.Drawing.Size(440, 40);
			this.UltraPanel4.ClientArea.Controls.AddRange(new System.Windows.Forms.Control[] { this.btnModifed, this.btnClear, this.btnUpdate, this.btnexit });
			this.btnModifed.Location = new System.Drawing.Point(5, 5);
			this.btnModifed.Name = "btnModifed";
			this.btnModifed.Size = new System.Drawing.Size(100, 30);
			this.btnModifed.Text = "&Modified";
			this.btnClear.Location = new System.Drawing.Point(113, 5);
			this.btnClear.Name = "btnClear";
			this.btnClear.Size = new System.Drawing.Size(100, 30);
			this.btnClear.Text = "&Clear [F7]";
			this.btnUpdate.Location = new System.Drawing.Point(221, 5);
			this.btnUpdate.Name = "btnUpdate";
			this.btnUpdate.Size = new System.Drawing.Size(100, 30);
			this.btnUpdate.Text = "&Update [F6]";
			this.btnexit.Location = new System.Drawing.Point(329, 5);
			this.btnexit.Name = "btnexit";
			this.btnexit.Size = new System.Drawing.Size(100, 30);
			this.btnexit.Text = "E&xit [Esc]";
			//
			//frmMarginSetting
			//
			this.ClientSize = new System.Drawing.Size(800, 560);
			this.Controls.Add(this.UltraPanel2);
			this.Controls.Add(this.UltraPanel5);
			this.Controls.Add(this.UltraPanel3);
			this.Controls.Add(this.UltraPanel1);
			this.KeyPreview = true;
			this.Name = "frmMarginSetting";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Margin Setting";
			this.ResumeLayout(false);
		}
	}
}
