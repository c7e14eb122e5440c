/*
 * Shows an exception in a modal FrmMostraExcessao window, and the caller waits until that window
 * is closed.
 */
using GARMETIX.eSocial.Extrator.Forms;
using System;
using System.Windows.Forms;

namespace GARMETIX.eSocial.Extrator.BLL
{
    public static class TrataErro
    {

        public static void MostraErro(Exception exectionExibir)
        {
            FrmMostraExcessao frmExcessao = new FrmMostraExcessao(exectionExibir);
            frmExcessao.Focus();
            frmExcessao.WindowState = FormWindowState.Normal;
            frmExcessao.ShowDialog();
        }
    }
}
