/*
 * Shows a small borderless wait panel while it runs a full update of the payroll items ("Verbas")
 * and formulas, then ends the application. The loading routine disables the main MDI form, shows
 * the hourglass, fits the form to the panel and centers it. It also requires a command line and
 * runs the module's own initialization. Progress is shown during AtualizaVerbas while versao.txt
 * is open for append. Each routine catches its own exceptions and sends them to
 * modRotinas.supTrataErro.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Torravo.GP.My;
using SULibrary;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using SUControls;

namespace Torravo.GP
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	internal class frmAvisoVerba : frmBase
    {

        //Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The try/finally makes base.Dispose run even if disposing the component container
            // throws; the container is only disposed when disposing is true.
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
        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        private System.ComponentModel.IContainer components;
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAvisoVerba));
            this.pnlAviso = new SUControls.SUSSPanel();
            this.SuspendLayout();
            //
            //pnlAviso
            //
            this.pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143);
            this.pnlAviso.BevelOuter = VBLibrary.Threed.Constants_Bevel.None;
            this.pnlAviso.Caption = "Aguarde... Atualizando a Versão ";
            this.pnlAviso.FloodShowPct = false;
            this.pnlAviso.Font = new Font("Microsoft Sans Serif", Convert.ToSingle(8.24f), global::System.Drawing.FontStyle.Regular, GraphicsUnit.Point, Convert.ToByte(0));
            this.pnlAviso.ForeColor = SystemColors.ControlText;
            this.pnlAviso.Location = new Point(14, 12);
            this.pnlAviso.Name = "pnlAviso";
            this.pnlAviso.Size = new Size(291, 21);
            this.pnlAviso.TabIndex = 0;
            //
            //frmAviso
            //
            this.BackColor = Color.White;
            this.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbBSNone;
            this.ClientSize = new Size(318, 56);
            this.ControlBox = false;
            this.HelpContextID = 99740;
            this.KeyPreview = true;
            this.Location = new Point(104, 333);
            this.MDIChild = true;
            this.MaxButton = false;
            this.MinButton = false;
            this.Name = "frmAviso";
            this.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual;
            this.Text = "Atualiza Versão";
            this.Controls.Add(this.pnlAviso);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        [AccessedThroughProperty("pnlAviso")]
        private SUControls.SUSSPanel _pnlAviso;
        public virtual SUControls.SUSSPanel pnlAviso
        {
            get
            {
                return _pnlAviso;
            }
            // Synchronized locks on this form for the setter only; the getter reads the field
            // without a lock.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _pnlAviso = value;
            }
        }
        #region "diversos"
        [DebuggerNonUserCode()]
        protected override void InitializeComponents()
        {
            // ObjectIsInitializing is true only while InitializeComponent builds the controls, and
            // false again once it returns normally.
            this.ObjectIsInitializing = true;
            //This call is required by the Windows Form Designer.
            InitializeComponent();
            // Add any initialization after the InitializeComponent() call
            this.ObjectIsInitializing = false;
        }
        #endregion "diversos"
        #region "eventos"
        private void Form_KeyDown(ref short KeyCode, ref short Shift)
        {
            try
            {
                // Key handling is passed, with this form, to modSULIB.supForm_KeyDown, which can
                // change KeyCode and Shift through ref.
                modSULIB.supForm_KeyDown(ref KeyCode, ref Shift, this);
            }
            catch (Exception exc)
            {
                ProjectData.SetProjectError(exc);
                Exception ex = exc;
                modRotinas.supTrataErro(Information.Err(), null);
                ProjectData.ClearProjectError();
            }
        }
        private void Form_Load()
        {
            try
            {
                // Reading mdiPrincipal creates the main form on this thread if it does not exist
                // or was disposed; it stays disabled until Form_Unload enables it again.
                MyProject.Forms.mdiPrincipal.Enabled = false;
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass;
                // The form is sized to the panel and the panel is moved to 1,1. Centering then
                // uses the new size: a screen height of 600 and a form height of 21 give Top =
                // (600 - 21) / 2 = 289.5.
                this.Height = pnlAviso.Height;
                this.Width = pnlAviso.Width;
                pnlAviso.Top = 1f;
                pnlAviso.Left = 1f;
                this.Top = (VBLibrary.VB6Methods.Screen6.Height - this.Height) / 2f;
                this.Left = (VBLibrary.VB6Methods.Screen6.Width - this.Width) / 2f;
                VBLibrary.VB6Methods.DoEvents6();

                // Interaction.Command() returns the command-line arguments, so a start with no
                // arguments shows the message and exits before anything is updated.
                if (Interaction.Command() == "")
                {
                    modSULIB.supSMsgBox("Este módulo só pode ser executado através do módulo gerenciador da aplicação!", 16);
                    VBLibrary.VB6Methods.ApplicationExit6();
                    return;
                }

                if (InicializaEspecificoVerba.Inicializa() == false)
                {
                    VBLibrary.VB6Methods.ApplicationExit6();
                    return;
                }
                // Format6 with "0000" pads the company code, so code 7 gives a caption such as
                // "GPVerba - 0007-" followed by the company name.
                MyProject.Forms.mdiPrincipal.Caption = "GPVerba - " + VBLibrary.VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0) + "-" + modComum.LeNomeEmpresa("Empresa");
                // The checked cast throws OverflowException if FreeFile6 returns a number above
                // the short range; that exception goes to the catch below.
                modComum.locFile = checked((short)VBLibrary.VB6FileMethods.FreeFile6(0));
                VBLibrary.VB6FileMethods.FileOpen6(modComum.locFile, modComum.RetornaDiretorioGPG() + @"\versao.txt", Microsoft.VisualBasic.OpenMode.Append, Microsoft.VisualBasic.OpenAccess.Default, Microsoft.VisualBasic.OpenShare.Default, -1);


                // The progress window is created before AtualizaVerbas because its FrmWait is
                // passed into the update, and it is destroyed before the file is closed.
                modComum.InstanciaProgressoCria("Aguarde...", 1, false, "Atualização das Verbas e Fórmulas", "", "", "", true);

                modATUALIZA.AtualizaVerbas(true, modComum.glbInstanciaProgresso.FrmWait, false);

                modComum.InstanciaProgressoDestroi();

                VBLibrary.VB6FileMethods.FileClose6(modComum.locFile);
                modSULIB.supSMsgBox("Término do processo de atualização das Verbas e Fórmulas.", 64);

                VBLibrary.VB6Methods.ApplicationExit6();
            }
            catch (Exception exc)
            {
                // Any failure in the steps above skips the rest of them, including closing the
                // file and exiting; the error is passed to supTrataErro and the project error is
                // then cleared.
                ProjectData.SetProjectError(exc);
                Exception ex = exc;
                modRotinas.supTrataErro(Information.Err(), null);
                ProjectData.ClearProjectError();
            }
        }
        private void Form_Unload(ref short Cancel)
        {
            try
            {
                // Undoes what Form_Load set up: the normal mouse pointer comes back and the main
                // form is enabled again.
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault;
                MyProject.Forms.mdiPrincipal.Enabled = true;
            }
            catch (Exception exc)
            {
                ProjectData.SetProjectError(exc);
                Exception ex = exc;
                modRotinas.supTrataErro(Information.Err(), null);
                ProjectData.ClearProjectError();
            }
        }
        #endregion "eventos"
    }
}
