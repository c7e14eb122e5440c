/*
 * Names the embedded XSD schemas as bare file names, one base and one Correcao schema for each
 * file kind. They are in the form XSDValidator.ObterCriticasXSD takes: it appends the name to its
 * resource prefix and strips ".xsd" to label each critique, so XSDCargo yields critiques whose
 * NomeArquivo is "Cargo".
 */
namespace Torravo.GP.PrestacaoContas
{
    public static class XSDFiles
    {
        /// <summary>
        /// The fields are static but not readonly, so any code can reassign them for the whole
        /// process.
        /// </summary>
        public static string XSDCargo = "Cargo.xsd";
        public static string XSDCargoCorrecao = "CargoCorrecao.xsd";
        public static string XSDClasseNivelFaixa = "ClasseNivelFaixa.xsd";
        public static string XSDClasseNivelFaixaCorrecao = "ClasseNivelFaixaCorrecao.xsd";
        public static string XSDCodigoVantagemDesconto = "CodigoVantagemDesconto.xsd";
        public static string XSDCodigoVantagemDescontoCorrecao = "CodigoVantagemDescontoCorrecao.xsd";
        public static string XSDDependente = "Dependente.xsd";
        public static string XSDDependenteCorrecao = "DependenteCorrecao.xsd";
        public static string XSDFolhaPagamento = "FolhaPagamento.xsd";
        public static string XSDFolhaPagamentoCorrecao = "FolhaPagamentoCorrecao.xsd";
        public static string XSDHistoricoFuncional = "HistoricoFuncional.xsd";
        public static string XSDHistoricoFuncionalCorrecao = "HistoricoFuncionalCorrecao.xsd";
        public static string XSDLotacao = "Lotacao.xsd";
        public static string XSDLotacaoCorrecao = "LotacaoCorrecao.xsd";
        public static string XSDServidor = "Servidor.xsd";
        public static string XSDServidorCorrecao = "ServidorCorrecao.xsd";
        public static string XSDVantagemDesconto = "VantagemDesconto.xsd";
        public static string XSDVantagemDescontoCorrecao = "VantagemDescontoCorrecao.xsd";
        public static string XSDVinculo = "Vinculo.xsd";
        public static string XSDVinculoCorrecao = "VinculoCorrecao.xsd";
    }
}
