/*
 * Joins a cadastro type code and an inscription number with a hyphen: 3 and "0012" give "3-0012".
 */
namespace JALTENOR.AR.Aplicacao.Utilidades
{
    public static class StringExtension
    {
        public static string NrInscricaoImobiliariaFormatado(this short codTipoCadastro, string nrInscricaoImobiliaria)
        {
            return string.Format("{0}-{1}", codTipoCadastro, nrInscricaoImobiliaria);
        }
    }
}
