namespace Torravo.GP
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class mdiPrincipal : global::Torravo.GP.GPMdiForm
    {

        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void InitializeComponents()
        {
            base.ObjectIsInitializing = true;
            InitializeComponent();
            base.ObjectIsInitializing = false;
        }

        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var _sbbButtonBar_Button1 = new global::SUControls.SUButtonBarButton();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(mdiPrincipal));
            var _stbMDI_Panel1 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel2 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel3 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel4 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel5 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel6 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel7 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel8 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel9 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel10 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel11 = new global::SUControls.SUStatusBarPanel();
            var _stbMDI_Panel12 = new global::SUControls.SUStatusBarPanel();
            this.sbbButtonBar = new global::SUControls.SUButtonBar();
            this.stbMDI = new global::SUControls.SUStatusBar();
            ((System.ComponentModel.ISupportInitialize)this.sbbButtonBar).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.stbMDI).BeginInit();
            this.SuspendLayout();
            // 
            // sbbButtonBar
            // 
            this.sbbButtonBar.Align = global::VBLibrary.VBRUN.AlignConstants.vbAlignTop;
            this.sbbButtonBar.AutoSize = true;
            this.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control;
            this.sbbButtonBar.ButtonHeight = 32;
            this.sbbButtonBar.ButtonWidth = 32;
            _sbbButtonBar_Button1.Picture = (global::System.Drawing.Image)(resources.GetObject("SuButtonBarButton1.Picture"));
            _sbbButtonBar_Button1.Text = "Saida";
            this.sbbButtonBar.Buttons.Add(_sbbButtonBar_Button1);
            this.sbbButtonBar.DialogResult = global::System.Windows.Forms.DialogResult.Cancel;
            this.sbbButtonBar.Dock = global::System.Windows.Forms.DockStyle.Top;
            this.sbbButtonBar.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, (byte)(0));
            this.sbbButtonBar.KeyPreview = true;
            this.sbbButtonBar.Location = new global::System.Drawing.Point(0, 0);
            this.sbbButtonBar.Name = "sbbButtonBar";
            this.sbbButtonBar.Size = new global::System.Drawing.Size(603, 33);
            this.sbbButtonBar.TabIndex = 0;
            this.sbbButtonBar.Visible = false;
            // 
            // stbMDI
            // 
            this.stbMDI.Align = global::VBLibrary.VBRUN.AlignConstants.vbAlignBottom;
            this.stbMDI.AutoRedraw = true;
            this.stbMDI.BackColor = System.Drawing.SystemColors.Control;
            this.stbMDI.Dock = global::System.Windows.Forms.DockStyle.Bottom;
            this.stbMDI.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, (byte)(0));
            this.stbMDI.Location = new global::System.Drawing.Point(0, 234);
            this.stbMDI.Name = "stbMDI";
            _stbMDI_Panel1.HasBorder = false;
            _stbMDI_Panel1.Name = "Logomarca";
            _stbMDI_Panel1.Picture = (global::System.Drawing.Image)(resources.GetObject("SuStatusBarPanel1.Picture"));
            _stbMDI_Panel1.Visible = false;
            _stbMDI_Panel1.Width = 1230;
            _stbMDI_Panel2.AutoSize = true;
            _stbMDI_Panel2.Name = "DataRef";
            _stbMDI_Panel2.Text = "MM/YYYY";
            _stbMDI_Panel2.ToolTipText = "Data de referência da folha de pagamento";
            _stbMDI_Panel2.Width = 825;
            _stbMDI_Panel3.AutoSize = true;
            _stbMDI_Panel3.Name = "Admitidos";
            _stbMDI_Panel3.Picture = (global::System.Drawing.Image)(resources.GetObject("SuStatusBarPanel3.Picture"));
            _stbMDI_Panel3.RightOriented = true;
            _stbMDI_Panel3.ToolTipText = "Seleciona somente de funcionários ativos";
            _stbMDI_Panel3.Width = 109;
            _stbMDI_Panel4.AutoSize = true;
            _stbMDI_Panel4.Name = "Demitidos";
            _stbMDI_Panel4.Picture = (global::System.Drawing.Image)(resources.GetObject("SuStatusBarPanel4.Picture"));
            _stbMDI_Panel4.RightOriented = true;
            _stbMDI_Panel4.ToolTipText = "Seleciona funcionários ativos e inativos";
            _stbMDI_Panel4.Width = 110;
            _stbMDI_Panel5.HasBorder = false;
            _stbMDI_Panel5.Name = "Descrição";
            _stbMDI_Panel5.Width = 3000;
            _stbMDI_Panel6.AutoSize = true;
            _stbMDI_Panel6.Name = "AcessoRestrito";
            _stbMDI_Panel6.Picture = (global::System.Drawing.Image)(resources.GetObject("SuStatusBarPanel6.Picture"));
            _stbMDI_Panel6.RightOriented = true;
            _stbMDI_Panel6.ToolTipText = "Usuário com acesso restrito por lotação";
            _stbMDI_Panel6.Width = 106;
            _stbMDI_Panel7.AutoSize = true;
            _stbMDI_Panel7.Name = "Usuário";
            _stbMDI_Panel7.Picture = (global::System.Drawing.Image)(resources.GetObject("SuStatusBarPanel7.Picture"));
            _stbMDI_Panel7.RightOriented = true;
            _stbMDI_Panel7.Width = 106;
            _stbMDI_Panel8.AutoSize = true;
            _stbMDI_Panel8.Name = "Enter+Tab";
            _stbMDI_Panel8.Picture = (global::System.Drawing.Image)(resources.GetObject("SuStatusBarPanel8.Picture"));
            _stbMDI_Panel8.RightOriented = true;
            _stbMDI_Panel8.Text = "Enter+Tab";
            _stbMDI_Panel8.Width = 871;
            _stbMDI_Panel9.AutoSize = true;
            _stbMDI_Panel9.Name = "Plataforma";
            _stbMDI_Panel9.Picture = (global::System.Drawing.Image)(resources.GetObject("SuStatusBarPanel9.Picture"));
            _stbMDI_Panel9.RightOriented = true;
            _stbMDI_Panel9.Width = 106;
            _stbMDI_Panel10.AutoSize = true;
            _stbMDI_Panel10.Name = "Versão";
            _stbMDI_Panel10.Picture = (global::System.Drawing.Image)(resources.GetObject("SuStatusBarPanel10.Picture"));
            _stbMDI_Panel10.RightOriented = true;
            _stbMDI_Panel10.Width = 106;
            _stbMDI_Panel11.AutoSize = true;
            _stbMDI_Panel11.Name = "Surotinas";
            _stbMDI_Panel11.Picture = (global::System.Drawing.Image)(resources.GetObject("SuStatusBarPanel11.Picture"));
            _stbMDI_Panel11.RightOriented = true;
            _stbMDI_Panel11.ToolTipText = "Versão Surotinas";
            _stbMDI_Panel11.Width = 106;
            _stbMDI_Panel12.AutoSize = true;
            _stbMDI_Panel12.Name = "Executavel";
            _stbMDI_Panel12.Picture = (global::System.Drawing.Image)(resources.GetObject("SuStatusBarPanel12.Picture"));
            _stbMDI_Panel12.RightOriented = true;
            _stbMDI_Panel12.ToolTipText = "Data do executável";
            _stbMDI_Panel12.Width = 106;
            this.stbMDI.Panels.Add(_stbMDI_Panel1);
            this.stbMDI.Panels.Add(_stbMDI_Panel2);
            this.stbMDI.Panels.Add(_stbMDI_Panel3);
            this.stbMDI.Panels.Add(_stbMDI_Panel4);
            this.stbMDI.Panels.Add(_stbMDI_Panel5);
            this.stbMDI.Panels.Add(_stbMDI_Panel6);
            this.stbMDI.Panels.Add(_stbMDI_Panel7);
            this.stbMDI.Panels.Add(_stbMDI_Panel8);
            this.stbMDI.Panels.Add(_stbMDI_Panel9);
            this.stbMDI.Panels.Add(_stbMDI_Panel10);
            this.stbMDI.Panels.Add(_stbMDI_Panel11);
            this.stbMDI.Panels.Add(_stbMDI_Panel12);
            this.stbMDI.Size = new global::System.Drawing.Size(603, 21);
            this.stbMDI.TabIndex = 1;
            // 
            // mdiPrincipal
            // 
            this.BackColor = global::System.Drawing.SystemColors.AppWorkspace;
            this.CancelButton = this.sbbButtonBar;
            this.ClientSize = new global::System.Drawing.Size(603, 255);
            this.Controls.Add(this.stbMDI);
            this.Controls.Add(this.sbbButtonBar);
            this.Location = new global::System.Drawing.Point(137, 179);
            this.Moveable = false;
            this.Name = "mdiPrincipal";
            this.StartPosition = global::System.Windows.Forms.FormStartPosition.Manual;
            this.Tag = "Gestão de Pessoal";
            this.Text = " ";
            this.WindowState = global::System.Windows.Forms.FormWindowState.Maximized;
            this.Controls.SetChildIndex(this.sbbButtonBar, 0);
            this.Controls.SetChildIndex(this.stbMDI, 0);
            ((System.ComponentModel.ISupportInitialize)this.sbbButtonBar).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.stbMDI).EndInit();
            this.ResumeLayout(false);
        }
        private global::SUControls.SUButtonBar _sbbButtonBar;

        public virtual global::SUControls.SUButtonBar sbbButtonBar
        {
            get
            {
                return _sbbButtonBar;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _sbbButtonBar = value;
            }
        }

        private global::SUControls.SUStatusBar _stbMDI;

        public virtual global::SUControls.SUStatusBar stbMDI
        {
            get
            {
                return _stbMDI;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _stbMDI = value;
            }
        }
    }
}
