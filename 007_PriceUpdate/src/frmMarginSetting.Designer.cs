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
		private int lastcolindx;
		private bool IsPasting;
		private string PasteVlaue;
		internal System.Windows.Forms.Form ModWndw {
			get { return _ModWndw; }
			set { if (_ModWndw != null) {} _ModWndw = value; if (_ModWndw != null) {} }
		}
		private System.Windows.Forms.Form _ModWndw;
		private string Col2Focus;
		private decimal FindVal;
		private decimal ReplaceVal;
		private string Repstr;
		private string FindStr;
		private int PrevCOlPos;
		private string PrevCOlName;
		private System.Collections.Hashtable hshRowCol;
		private bool SkipChar;
		private System.Collections.Hashtable hshColVsPos;
		private bool formloaded = false;
		private string baseMarginFor;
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
			PasteVlaue = "";
			hshRowCol = new System.Collections.Hashtable();
			hshColVsPos = new System.Collections.Hashtable();
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}
	}
}
