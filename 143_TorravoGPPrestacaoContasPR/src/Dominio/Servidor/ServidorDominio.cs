/*
 * Carries one servant contract for the Servidor file as plain settable properties: identity and
 * registration, court and GP situation, two sets of bank details, payment flags, admission and
 * contest data, post and function, link, and pension origin.
 */
using System;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;

namespace Torravo.GP.PrestacaoContas.PR.Dominio.Servidor
{
    /// <summary>
    /// One contract of a servant for the staff file: the columns read by ServidorRepositorio and
    /// the fields it works out from them (situation, payment flags, entry type, function).
    /// </summary>
    public class ServidorDominio
    {
        public string Nome { get; set; }
        public int IdEntidadeOrigem { get; set; }
        public string NrCpf { get; set; }
        public int CdMatricula { get; set; }
        public int SqContrato { get; set; }
        /// <summary>
        /// NovaMatricula and NrMatricula sit beside the numeric CdMatricula and SqContrato pair;
        /// the Servidor layout keys a servant by CPF and NrMatricula.
        /// </summary>
        public string NovaMatricula { get; set; }
        public string NrMatricula { get; set; }
        public TipoDeSituacaoServidorGP InSituacaoFuncional { get; set; }
        public TipoDeSituacaoServidor IdTipoSituacaoServidor { get; set; }
        /// <summary>
        /// Bank details come in two sets, the unsuffixed one and the one suffixed Funcionario, each
        /// with bank, agency, account and check digit.
        /// </summary>
        public Banco IdBanco { get; set; }
        public string DsAgencia { get; set; }
        public string DsConta { get; set; }
        public string DigitoContaCorrente { get; set; }
        public Banco IdBancoFuncionario { get; set; }
        public string DsAgenciaFuncionario { get; set; }
        public string DsContaFuncionario { get; set; }
        public string DigitoContaCorrenteFuncionario { get; set; }
        /// <summary>
        /// InPagamentoLiquido is text while the three receipt flags are bools; the Servidor layout
        /// requires those flags as 'S' or 'N'.
        /// </summary>
        public string InPagamentoLiquido { get; set; }
        public bool FlRecebimentoConta { get; set; }
        public bool FlRecebimentoEspecie { get; set; }
        public bool FlRecebimentoCheque { get; set; }
        /// <summary>
        /// Dates are not nullable, so one that is never set stays DateTime.MinValue.
        /// </summary>
        public DateTime DtAdmissao { get; set; }
        public DateTime DataNascimento { get; set; }
        public int NrProcessoAdmissao { get; set; }
        public int CdTipoConcurso { get; set; }
        /// <summary>
        /// Null when the contract's InConcurso is neither 'S' nor 'N'.
        /// </summary>
        public bool? EhConcursado { get; set; }
        public int InComissionado { get; set; }
        public DateTime DtFimContrato { get; set; }
        public DateTime DtReintegracao { get; set; }
        public string TpReabilitacao { get; set; }
        public bool EhRecepcao { get; set; }
        public int IdCargoEletivo { get; set; }
        public TipoDeIngresso IdTipoIngresso { get; set; }
        public int IdEntidadeOrigemInativo { get; set; }
        public int CdCargoAnt { get; set; }
        public int CdCargo { get; set; }
        public string NmCargo { get; set; }
        public int TpCargo { get; set; }
        /// <summary>
        /// The function has a text code (CdFuncao) and a numeric one (CdControleFuncao); the layout
        /// has only a numeric field of that name.
        /// </summary>
        public string CdFuncao { get; set; }
        public string NmFuncao { get; set; }
        public int CdControleFuncao { get; set; }
        public string NrPISPASEP { get; set; }
        public TipoDeVinculo IdTipoVinculo { get; set; }
        public int CdTipoPlano { get; set; }
        public bool FlComplementar { get; set; }
        /// <summary>
        /// The pension origin is given by CPF and matrícula as text, while the holder's contract is
        /// given by the numeric CdMatriculaTitular and SqContratoTitular pair.
        /// </summary>
        public string NrCpfServidorOrigemPensao { get; set; }
        public string NrMatriculaServidorOrigemPensao { get; set; }
        public int CdMatriculaTitular { get; set; }
        public int SqContratoTitular { get; set; }
        public int cdFuncaoEspecial { get; set; }
    }
}
