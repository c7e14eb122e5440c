/*
 * A window that shows an event's situation text in a read-only box. When the caller makes the
 * button visible, it also lets the user delete that event from the communicator. The caller fills
 * richTextBox1, idEventoXml and evento before showing the window.
 */
using System;
using System.Windows.Forms;
using GARMETIX.eSocial.eSocialFila;

namespace GARMETIX.eSocial.Extrator.Forms
{
    /// <summary>
    /// Situação de um evento no Comunicador (o relatório que FrmEventosExtrator monta em
    /// richTextBox1); um evento recusado pode ser excluído do Comunicador para ser enviado de novo.
    /// </summary>
    public class FrmSituacaoEventoComunicador : Form
    {
        public RichTextBox richTextBox1 = new RichTextBox();
        public Button btnExcluievento = new Button();
        /// <summary>
        /// The identifier passed to ExcluirEvento. The evento field is used only in the
        /// confirmation text.
        /// </summary>
        public string idEventoXml;
        public string evento;

        public FrmSituacaoEventoComunicador()
        {
            this.Text = "Situação do Evento no Comunicador";
            this.Size = new System.Drawing.Size(600, 420);
            this.StartPosition = FormStartPosition.CenterParent;
            richTextBox1.Dock = DockStyle.Fill;
            richTextBox1.ReadOnly = true;
            btnExcluievento.Text = "Excluir evento do Comunicador";
            btnExcluievento.Dock = DockStyle.Bottom;
            btnExcluievento.Visible = false;
            btnExcluievento.Click += btnExcluievento_Click;
            this.Controls.Add(richTextBox1);
            this.Controls.Add(btnExcluievento);
        }

        private void btnExcluievento_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show("Excluir o evento " + evento + " (" + idEventoXml + ") do Comunicador?", "Confirmação", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return;
            // A new API client is created for each deletion. An error response shows its text and
            // leaves the button enabled for another try. Success disables the button, so this
            // window cannot delete the same event twice.
            var resposta = APIComunicacaoEletronicaFactory.Criar().ExcluirEvento(idEventoXml);
            if (resposta.TemErro)
            {
                MessageBox.Show("Não foi possível excluir o evento do Comunicador." + resposta.ToString(), "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            MessageBox.Show("Evento excluído do Comunicador.");
            btnExcluievento.Enabled = false;
        }
    }
}
