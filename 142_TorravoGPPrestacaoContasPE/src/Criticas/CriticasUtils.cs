/*
 * Builds short identification texts for domain records, with one static method per record type.
 * Each method picks the key fields of its record and wraps them in parentheses, ending with a
 * period. Company codes are zero-padded with ToString("0000"), and servant CPFs usually pass
 * through Formatar.AplicaMascaraCPF before insertion. The methods keep no state and need no call
 * order. Each reads only its argument, so a null item makes the first property access throw.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas
{
    public static class CriticasUtils
    {
        /// <summary>
        /// Unlike the other helpers, the last bracket carries three values: matrícula, contract
        /// sequence and name. For example, company 7, matrícula "123" and contract 1 give
        /// "(Empresa: 0007 / ... / Matrícula/Servidor: 123/1/&lt;name&gt;).".
        /// </summary>
        public static string ObtemStringDadosCriticaServidor(ServidorDominio item)
        {
            // ToString("0000") pads but never truncates: 7 becomes "0007", while 12345 stays
            // "12345".
            return string.Format("(Empresa: {0} / CPF Servidor: {1} / Matrícula/Servidor: {2}/{3}/{4}).", item.cdEmpresa.ToString("0000"), Formatar.AplicaMascaraCPF(item.CPFServidor), item.cdMatricula, item.sqContrato, item.NomeServidor);
        }

        public static string ObtemStringDadosCriticaVantagemDesconto(VantagemDescontoDominio item)
        {
            return string.Format("(Empresa: {0} / CPF Servidor: {1} / Matrícula/Contrato: {2}/{3}).", item.cdEmpresa.ToString("0000"), Formatar.AplicaMascaraCPF(item.CPFServidor), item.cdMatricula, item.sqContrato);
        }

        public static string ObtemStringDadosCriticaCargo(CargoDominio item)
        {
            return string.Format("(Empresa: {0} / Código/Nome Cargo: {1}/{2}).", item.cdEmpresa.ToString("0000"), item.cdCargo, item.Nome);
        }

        public static string ObtemStringDadosServidorCriticaHistoricoFuncional(HistoricoFuncionalDominio item)
        {
            var cpfFormatado = Formatar.AplicaMascaraCPF(item.CPFServidor);
            return string.Format("(Empresa: {0} / CPF Servidor: {1} / Matrícula/Contrato: {2}/{3}).", item.cdEmpresa.ToString("0000"), cpfFormatado, item.cdMatricula, item.sqContrato);
        }

        /// <summary>
        /// Correction records are identified only by cdPessoa, with no company code or CPF in the
        /// text.
        /// </summary>
        public static string ObtemStringDadosServidorCriticaHistoricoFuncionalCorrecao(HistoricoFuncionalCorrecaoDominio item)
        {
            return string.Format("(cdPessoa: {0}).", item.cdPessoa);
        }

        /// <summary>
        /// This helper is internal, unlike its neighbours. The returned text carries only
        /// TipoMovimento and nothing that identifies the servant.
        /// </summary>
        internal static string ObtemStringDadosTipoAtoPessoalCriticaHistoricoFuncional(HistoricoFuncionalDominio item)
        {
            var cpfFormatado = Formatar.AplicaMascaraCPF(item.CPFServidor);
            return string.Format("(Tipo Movimento: {0}).", item.TipoMovimento);
        }

        public static string ObtemStringDadosServidorCriticaFolhaPagamento(FolhaPagamentoDominio item)
        {
            var cpfFormatado = Formatar.AplicaMascaraCPF(item.CPFServidor);
            return string.Format("(Empresa: {0} / CPF Servidor: {1} / Matrícula/Contrato: {2}/{3}).", item.cdEmpresa.ToString("0000"), cpfFormatado, item.cdMatricula, item.sqContrato);
        }

        public static string ObtemStringDadosServidorCriticaVinculo(VinculoDominio item)
        {
            var cpfFormatado = Formatar.AplicaMascaraCPF(item.CPFServidor);
            return string.Format("(Empresa: {0} / CPF Servidor: {1} / Matrícula/Contrato: {2}/{3}).", item.cdEmpresa.ToString("0000"), cpfFormatado, item.cdMatricula, item.sqContrato);
        }

        public static string ObtemStringDadosServidorCriticaVinculoCorrecao(VinculoCorrecaoDominio item)
        {
            // The format string has only the {1} placeholder, so the text shows CPFServidorAntigo
            // exactly as stored, with no CPF mask and no company code.
            return string.Format("(CPF Servidor: {1}).", item.cdEmpresa.ToString("0000"), item.CPFServidorAntigo);
        }

        public static string ObtemStringDadosCriticaClasseNivelFaixa(ClasseNivelFaixaDominio item)
        {
            // Each part has its own padding: values 3, 15 and 1 give "03/0015/01", and wider
            // values are printed whole.
            return string.Format("(Empresa: {0} / Código de identificação da Classe, Nível e faixa: {1}/{2}/{3}).", item.cdEmpresa.ToString("0000"), item.cdEstruturaSalarial.ToString("00"), item.cdGrupoFaixaSalarial.ToString("0000"), item.nrSequenciaFaixa.ToString("00"));
        }

        public static string ObtemStringDadosCriticaClasseNivelFaixaCorrecao(ClasseNivelFaixaCorrecaoDominio item)
        {
            // The correction form receives the class/level/band identifier as one value and prints
            // it unchanged.
            return string.Format("(Código de identificação da Classe, Nível e faixa: {0}).", item.CodigoClasseNivelFaixa);
        }

        public static string ObtemStringDadosCriticaCodigoVantagemDesconto(CodigoVantagemDescontoDominio item)
        {
            return string.Format("(Empresa: {0} / Código da vantagem ou desconto (Verba) {1}).", item.cdEmpresa.ToString("0000"), item.cdVerba);
        }

        public static string ObtemStringDadosCriticaLotacao(LotacaoDominio item)
        {
            return string.Format("(Empresa: {0} / Código de identificação da Lotação {1}/{2}).", item.cdEmpresa.ToString("0000"), item.LotacaoCodigo, item.Nome);
        }

        public static string ObtemStringDadosServidorCriticaDependente(DependenteDominio item)
        {
            var cpfFormatado = Formatar.AplicaMascaraCPF(item.CPFServidor);
            // The servant is shown by name rather than by CPF. The dependant bracket joins
            // cdDependente and NomeDependente with a slash, followed by the dependant's person
            // code.
            return string.Format("(Empresa: {0} / Nome Servidor: {1} / Nome Dependente: {2}/{3} / Código Pessoa Dependente: {4}).", item.cdEmpresa.ToString("0000"), item.NomeServidor, item.cdDependente, item.NomeDependente, item.cdPessoaDependente);
        }

        public static string ObtemStringDadosServidorCriticaDependenteCorrecao(DependenteCorrecaoDominio item)
        {
            return string.Format("(cdPessoaDependente: {0}).", item.cdPessoaDependente);
        }

        /// <summary>
        /// Takes the same DependenteDominio input as the method above, but identifies the servant's
        /// contract (matrícula/sequence) instead of the dependant.
        /// </summary>
        public static string ObtemStringDadosServidorCriticaDependenteMatricula(DependenteDominio item)
        {
            var cpfFormatado = Formatar.AplicaMascaraCPF(item.CPFServidor);
            return string.Format("(Empresa: {0} / Nome Servidor: {1} / Matrícula/Contrato: {2}/{3}).", item.cdEmpresa.ToString("0000"), item.NomeServidor, item.cdMatricula, item.sqContrato);
        }
    }
}
