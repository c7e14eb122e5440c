/*
 * Holds an XML file's name and content as strings, both set by the constructor and writable
 * afterwards.
 */
namespace Torravo.GP.PrestacaoContas.PE.Dominio.Auxiliares
{
    public class ArquivoXML
    {
        public string Nome { get; set; }
        public string Conteudo { get; set; }

        public ArquivoXML(string nome, string conteudo)
        {
            Nome = nome;
            Conteudo = conteudo;
        }
    }
}
