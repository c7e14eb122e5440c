/*
 * Both public methods go through the one private Exibir and differ only in the title they pass, so
 * blocking and informative issues appear in the same grid and only the caption tells them apart.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Torravo.GP.PrestacaoContas.Utils.Critica
{
    /// <summary>
    /// Shows the validation issues of a generation to the user in a modal window, one row per
    /// issue. An empty list shows nothing.
    /// </summary>
    public class VisualizarCritica : IVisualizarCritica
    {
        public const string TituloImpeditivas = "Críticas impeditivas - os arquivos não foram gerados";
        public const string TituloCriticas = "Críticas da geração dos arquivos";

        public void ImprimeCriticasImpeditivas(IList<CamposCritica> lstCriticas)
        {
            Exibir(TituloImpeditivas, lstCriticas);
        }

        public void Imprime(IList<CamposCritica> lstCriticas)
        {
            Exibir(TituloCriticas, lstCriticas);
        }

        private void Exibir(string titulo, IList<CamposCritica> lstCriticas)
        {
            // A null list returns before any window is built, as an empty one does, so callers can
            // pass the list without checking it first.
            if (lstCriticas == null || lstCriticas.Count == 0)
            {
                return;
            }

            // The using disposes the form, with its grid and button, once ShowDialog returns.
            using (Form frm = new Form())
            {
                frm.Text = titulo;
                frm.Size = new Size(900, 500);
                frm.StartPosition = FormStartPosition.CenterScreen;
                frm.ShowInTaskbar = false;

                DataGridView grd = new DataGridView();
                grd.Name = "grdCriticas";
                grd.Dock = DockStyle.Fill;
                grd.ReadOnly = true;
                grd.AllowUserToAddRows = false;
                grd.AllowUserToDeleteRows = false;
                grd.RowHeadersVisible = false;
                grd.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                grd.Columns.Add("Arquivo", "Arquivo");
                grd.Columns.Add("Mensagem", "Mensagem");
                grd.Columns.Add("Tutorial", "Onde corrigir");
                grd.Columns.Add("Impeditiva", "Impeditiva");
                // Only the message column takes the free width; the other three keep their default
                // width.
                grd.Columns["Mensagem"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

                foreach (CamposCritica critica in lstCriticas)
                {
                    // The bool is written as "Sim" or "Não" to match the language of the other
                    // texts.
                    grd.Rows.Add(critica.NomeArquivo, critica.Mensagem, critica.Tutorial, critica.EhImpeditiva ? "Sim" : "Não");
                }

                Button btnFechar = new Button();
                btnFechar.Text = "Fechar";
                btnFechar.Dock = DockStyle.Bottom;
                btnFechar.DialogResult = DialogResult.OK;

                // The order matters for docking: the button, added last, is docked first at the
                // bottom and the grid then fills what is left. Added the other way round, the grid
                // would take the whole form and the button would lie over its last rows.
                frm.Controls.Add(grd);
                frm.Controls.Add(btnFechar);
                frm.AcceptButton = btnFechar;
                frm.CancelButton = btnFechar;

                // ShowDialog blocks the caller until the user closes the window with the button,
                // Enter or Esc.
                frm.ShowDialog();
            }
        }
    }
}
