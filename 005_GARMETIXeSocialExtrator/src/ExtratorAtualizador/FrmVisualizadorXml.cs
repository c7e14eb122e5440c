using System.Windows.Forms;

namespace ExtratorAtualizador
{
    /// <summary>
    /// Mostra o XML de um evento da fila, só para leitura.
    /// </summary>
    public class FrmVisualizadorXml : VBLibrary.VB6Form
    {
        public FrmVisualizadorXml(string xml)
        {
            this.Text = "Visualizador de XML";
            this.Size = new System.Drawing.Size(800, 600);
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Controls.Add(new TextBox { Text = xml, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill, Font = new System.Drawing.Font("Courier New", 9F) });
        }
    }
}
