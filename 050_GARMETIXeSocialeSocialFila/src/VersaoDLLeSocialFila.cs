/*
 * Captures the executing assembly's four version components and renders them as a zero-padded
 * dotted string.
 */
using System.Reflection;

namespace GARMETIX.eSocial.eSocialFila
{
    public class VersaoDLLeSocialFila
    {
        public int VersaoTorravo { get; set; }
        public int VersaoGP { get; set; }
        public int VersaoSequencia { get; set; }
        public int VersaoRelease { get; set; }

        public VersaoDLLeSocialFila()
        {
            var assemblyVersao = Assembly.GetExecutingAssembly().GetName().Version;

            // Read once at construction. The setters can replace these values later, and
            // ObterVersao formats whatever they hold at that point.
            VersaoTorravo = assemblyVersao.Major;
            VersaoGP = assemblyVersao.Minor;
            VersaoSequencia = assemblyVersao.Build;
            VersaoRelease = assemblyVersao.Revision;
        }

        public string ObterVersao(bool exibirRelease = true)
        {
            string versao = string.Empty;

            if (exibirRelease)
            {
                versao = $"{string.Format("{0:000}", VersaoTorravo)}.{string.Format("{0:00}", VersaoGP)}.{string.Format("{0:00}", VersaoSequencia)}.{string.Format("{0:000}", VersaoRelease)}";
            }
            else
            {
                versao = $"{string.Format("{0:000}", VersaoTorravo)}.{string.Format("{0:00}", VersaoGP)}.{string.Format("{0:00}", VersaoSequencia)}";
            }

            return versao;
        }
    }
}
