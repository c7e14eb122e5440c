using System.IO;
using System.Windows.Forms;

namespace ExtratorAtualizador
{
    /// <summary>
    /// Abre o tópico da ajuda (arquivo .chm ao lado do programa) de uma tela.
    /// </summary>
    public static class HelpFileHelper
    {
        public static void AbrirHelp(Control tela, string arquivoHelp, string idTopico)
        {
            string caminho = Path.Combine(Application.StartupPath, arquivoHelp);
            if (!File.Exists(caminho))
            {
                MessageBox.Show("Arquivo de ajuda não encontrado: " + caminho, "Ajuda", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            Help.ShowHelp(tela, caminho, HelpNavigator.TopicId, idTopico);
        }
    }
}
