/*
 * An error window showing an exception's message at the top and, below it, its full ToString text
 * in a scrollable read-only box.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace GARMETIX.eSocial.Extrator.Forms
{
    /// <summary>
    /// Mostra um erro da aplicação: a mensagem e, abaixo, os detalhes da exceção.
    /// </summary>
    public class FrmMostraExcessao : Form
    {
        public FrmMostraExcessao(Exception excecao)
        {
            this.Text = "Extrator da Fila do eSocial - Erro";
            this.Size = new Size(640, 400);
            this.StartPosition = FormStartPosition.CenterScreen;
            var lblMensagem = new Label { Text = excecao.Message, Dock = DockStyle.Top, Height = 60, Padding = new Padding(8) };
            var txtDetalhes = new TextBox { Text = excecao.ToString(), Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill };
            var btnFechar = new Button { Text = "Fechar", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
            // Docking is laid out in reverse order of addition. The Top label and Bottom button
            // are placed first, and the Fill text box takes the space between them.
            this.Controls.Add(txtDetalhes);
            this.Controls.Add(lblMensagem);
            this.Controls.Add(btnFechar);
            // Enter closes the window through the button's DialogResult of OK.
            this.AcceptButton = btnFechar;
        }
    }
}
