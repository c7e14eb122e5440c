/*
 * A borderless start-up window with a fixed title and one message line, which the start-up code
 * updates as each stage begins.
 */
using System.Drawing;
using System.Windows.Forms;

namespace GARMETIX.eSocial.Extrator.Forms
{
    /// <summary>
    /// Janela de abertura do Extrator: mostra a etapa da inicialização em andamento.
    /// </summary>
    public class FrmSplash : Form
    {
        private readonly Label lblMensagem = new Label();

        public FrmSplash()
        {
            this.FormBorderStyle = FormBorderStyle.None;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ShowInTaskbar = false;
            this.Size = new Size(420, 120);
            this.BackColor = Color.White;
            var lblTitulo = new Label { Text = "Extrator da Fila do eSocial", Dock = DockStyle.Top, Height = 50, TextAlign = ContentAlignment.MiddleCenter, Font = new Font("Microsoft Sans Serif", 12F, FontStyle.Bold) };
            lblMensagem.Dock = DockStyle.Fill;
            lblMensagem.TextAlign = ContentAlignment.MiddleCenter;
            // The Fill label is added before the Top title, so docking places the title first and
            // the message takes the rest of the window.
            this.Controls.Add(lblMensagem);
            this.Controls.Add(lblTitulo);
        }

        public void AtualizarMensagem(string mensagem)
        {
            lblMensagem.Text = mensagem;
            // Refresh repaints at once, so the text appears even while the caller keeps the UI
            // thread busy with the next stage.
            lblMensagem.Refresh();
        }
    }
}
