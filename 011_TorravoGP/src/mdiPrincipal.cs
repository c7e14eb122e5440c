/*
 * Sets up the main MDI window on load: it hands this window and its status bar to the shared
 * window list, exposes itself through a delegate, initializes the routines library, and then sizes
 * the window to the screen and fills the status bar panels. Once the window is shown, it opens a
 * notice form.
 */
using System;
using System.Windows.Forms;
using DialogResult = System.Windows.Forms.DialogResult;
using SUControls;

namespace Torravo.GP
{
    internal partial class mdiPrincipal
    {
        void MDIForm_Load()
        {
            try
            {                
                modComum.JanelasAtivas = new clsJanelasAtivas((SUControls.SUMdiForm)(object)this, stbMDI);
                modGPLIB.ConfiguraMdiPrincipalDelegate(() => this);

                // When initialization fails, loading stops here and the window keeps its designer
                // size.
                if (!modRotinas.glbRotinas.Inicializa("GPcetil", 5220100)) return;

                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass;
                this.Top = 0;
                this.Left = 0;
                this.Width = VBLibrary.VB6Methods.Screen6.Width;
                // The height is the screen height plus 160. The checked cast throws on overflow,
                // and the catch below handles that.
                SULibrary.modSULIB.supFormHeight(this, checked((int)Math.Round(160F + VBLibrary.VB6Methods.Screen6.Height)));

                SULibrary.modSULIB.glbnmSistema = "GPcetil - Gestão de Pessoal";
                // A flag of 0 goes with showing only the active-employee panel.
                modComum.glbHabiltaConsultaDemAtivos = 0;
                stbMDI.Panels["Admitidos"].Visible = true;
                stbMDI.Panels["Demitidos"].Visible = false;
                stbMDI.Panels["DataRef"].Text = VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0);                

                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault;

            }
            catch (global::System.Exception exc)
            {
                // This lets supTrataErro read the exception through Err.
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(exc);
                modRotinas.supTrataErro(global::Microsoft.VisualBasic.Information.Err(), null);
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }

        private void mdiPrincipal_Shown(object sender, EventArgs e)
        {            
            Torravo.GP.My.MyProject.Forms.frmAvisoVerba.Show(0, null);
        }
    }
}
