using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace GaldaVex.Tablet.WinForms
{
	public class frmTemplate : System.Windows.Forms.Form
	{
		#region "Windows Form Designer generated code."

		public frmTemplate() : base()
		{
			InitializeComponent();
		}

		//Form overrides dispose to clean up the component list.
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
                if (components != null)
                {
                    components.Dispose();
                }
			}
			base.Dispose(disposing);
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
        internal System.Windows.Forms.Panel _pnlTop2;
        internal virtual System.Windows.Forms.Panel pnlTop2
        {
            get
            {
                return _pnlTop2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pnlTop2 != null)
                {
                }
                _pnlTop2 = value;
                if (_pnlTop2 != null)
                {
                }
            }
        }
        internal System.Windows.Forms.Panel _pnlTop1;
        internal virtual System.Windows.Forms.Panel pnlTop1
        {
            get
            {
                return _pnlTop1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pnlTop1 != null)
                {
                }
                _pnlTop1 = value;
                if (_pnlTop1 != null)
                {
                }
            }
        }
        internal System.Windows.Forms.MainMenu _mnuMain;
        internal virtual System.Windows.Forms.MainMenu mnuMain
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_mnuMain != null)
                {
                }
                _mnuMain = value;
                if (_mnuMain != null)
                {
                }
            }
            get
            {
                return _mnuMain;
            }
        }
        internal System.Windows.Forms.MenuItem _mnuFile;
        internal virtual System.Windows.Forms.MenuItem mnuFile
        {
            get
            {
                return _mnuFile;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_mnuFile != null)
                {
                }
                _mnuFile = value;
                if (_mnuFile != null)
                {
                }
            }
        }
        internal System.Windows.Forms.MenuItem _mnuFileExit;
        internal virtual System.Windows.Forms.MenuItem mnuFileExit
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_mnuFileExit != null)
                    _mnuFileExit.Click -= mnuFileExit_Click;
                _mnuFileExit = value;
                if (_mnuFileExit != null)
                    _mnuFileExit.Click += mnuFileExit_Click;
            }
            get
            {
                return _mnuFileExit;
            }
        }
        private void InitializeComponent()
        {
            pnlTop2 = new Panel();
            pnlTop1 = new Panel();
            mnuMain = new MainMenu();
            mnuFile = new MenuItem();
            mnuFileExit = new MenuItem();
            SuspendLayout();
            // 
            // pnlTop2
            // 
            pnlTop2.BackColor = Color.DarkSlateBlue;
            pnlTop2.Location = new Point(0, 24);
            pnlTop2.Name = "pnlTop2";
            pnlTop2.Size = new Size(392, 24);
            pnlTop2.TabIndex = 5;
            // 
            // pnlTop1
            // 
            pnlTop1.BackColor = Color.Black;
            pnlTop1.Location = new Point(0, 0);
            pnlTop1.Name = "pnlTop1";
            pnlTop1.Size = new Size(392, 24);
            pnlTop1.TabIndex = 4;
            // 
            // mnuMain
            // 
            this.mnuMain.MenuItems.AddRange(new MenuItem[] { this.mnuFile });
            // 
            // mnuFile
            // 
            this.mnuFile.Index = 0;
            this.mnuFile.MenuItems.AddRange(new MenuItem[] { this.mnuFileExit });
            this.mnuFile.Text = "File";
            // 
            // mnuFileExit
            // 
            this.mnuFileExit.Index = 0;
            this.mnuFileExit.Text = "Exit";
            // 
            // frmTemplate
            // 
            AutoScaleBaseSize = new Size(5, 13);
            ClientSize = new Size(392, 553);
            Controls.Add(this.pnlTop2);
            Controls.Add(this.pnlTop1);
            Menu = this.mnuMain;
            Name = "frmTemplate";
            this.Text = "GaldaVex";
            ResumeLayout(false);
        }
		#endregion

        private void mnuFileExit_Click(object sender, System.EventArgs e)
        {
            Application.Exit();
            Environment.Exit(0);
        }
    }
}
