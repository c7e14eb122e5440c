// Parana
using System.ComponentModel;

namespace Torravo.GP.PrestacaoContas.PR.Dominio
{
    /// <summary>
    /// A static class holding only nested enums, so the payroll types are written as
    /// ENUMSFolhaPgto.TipoDeAtivo and so on.
    /// </summary>
    public static class ENUMSFolhaPgto
    {
        /// <summary>
        /// Values run from 1 to 15 with no zero member, so default(TipoDeAtivo) is 0 and names no
        /// member. A cast from any int outside 1–15 also compiles and gives an undefined value.
        /// </summary>
        public enum TipoDeAtivo
        {
            [Description("Estatutário efetivo")] EstatutarioEfetivo = 1,
            [Description("Celetista ocupante de emprego público")] CeletistaOcupanteDeEmpregoPublico = 2,
            [Description("Temporário com vínculo CLT")] TemporarioComVinculoCLT = 3,
            [Description("Temporário com vínculo administrativo")] TemporarioComVinculoAdministrativo = 4,
            [Description("Comissionado puro")] ComissionadoPuro = 5,
            [Description("Estatutário ocupante de cargo em comissão")] EstatutarioOcupanteDeCargoEmComissão = 6,
            [Description("Celetista ocupante de cargo em comissão")] CeletistaOcupanteDeCargoEmComissao = 7,
            [Description("Recepcionado de outra entidade")] RecepcionadoDeOutraEntidade = 8,
            [Description("Cedido com ônus para origem")] CedidoComOnusParaOrigem = 9,
            [Description("Estagiário")] Estagiario = 10,
            [Description("Jovem aprendiz")] JovemAprendiz = 11,
            [Description("Agente Político")] AgentePolitico = 12,
            [Description("Conselheiro Tutelar")] ConselheiroTutelar = 13,
            [Description("Outro Conselheiro")] OutroConselheiro = 14,
            [Description("Celetista ocupante de cargo público")] CeletistaOcupanteDeCargoPublico = 15
        }

        /// <summary>
        /// Values are int.MaxValue (2147483647) minus 3 through minus 6. The names match
        /// TipoDeAtivo members 10, 11, 13 and 14, but the values do not, so a cast between the two
        /// enums gives a different or undefined member.
        /// </summary>
        public enum CodigoFuncaoEspecial
        {
            [Description("Conselheiro Tutelar")] ConselheiroTutelar = 2147483644,
            [Description("Estagiário")] Estagiario = 2147483643,
            [Description("Jovem Aprendiz")] JovemAprendiz = 2147483642,
            [Description("Outro Tipo de Conselheiro")] OutroTipoDeConselheiro = 2147483641
        }

        public enum TipoDeSituacaoServidor
        {
            /// <summary>
            /// Nenhum is the only member here with no Description attribute, so a description
            /// lookup for it finds none.
            /// </summary>
            Nenhum = 0,
            [Description("Ativo")] Ativo = 1,
            [Description("Pensionista")] Pensionista = 2,
            [Description("Inativo")] Inativo = 3,
            [Description("Beneficiário de Indenização")] BeneficiarioIndenizacao = 4,
            [Description("Servidor Ativo Beneficiário de Auxílio Previdenciário")] BeneficiarioAuxilioPrevidenciario = 5,
        }

        /// <summary>
        /// Has the same names and values 1–7 as ENUMSHistFunc.TipoDeVinculo, which also has
        /// NaoDefinido = 0. Here 0 has no member, so casting a zero from that enum gives an
        /// undefined value.
        /// </summary>
        public enum TipoDeVinculo
        {
            [Description("Tesouro")] Tesouro = 1,
            [Description("RPPS (Sem Segregação)")] RPPS_SemSegregacao = 2,
            [Description("Fundo Previdenciário")] FundoPrevidenciario = 3,
            [Description("Fundo Financeiro")] FundoFinanceiro = 4,
            [Description("Fundo Militar")] FundoMilitar = 5,
            [Description("Outro Fundo")] OutroFundo = 6,
            [Description("RGPS")] RGPS = 7,
        }
    }
}
