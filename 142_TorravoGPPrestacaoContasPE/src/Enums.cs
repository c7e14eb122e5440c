/*
 * Holds the coded value sets used by the PE accountability layouts, as enums nested in one static
 * class, plus ValorExisteNoEnum, which checks whether a raw value is a member of one of them. The
 * enums carry no behaviour: their integer values are the codes. Several sets skip numbers or start
 * at 1 rather than 0, so membership is tested with Enum.IsDefined instead of a range check.
 * ValorExisteNoEnum can also reject zero, so callers can treat 0 as missing even in sets that
 * define it.
 */
using System;

namespace Torravo.GP.PrestacaoContas.PE
{
    public static class Enums
    {
        /// <summary>
        /// Gets its answer from Enum.IsDefined, which accepts valor either as a number of the
        /// enum's underlying type (int for every enum here) or as a member-name string. A number of
        /// another type, such as a long, makes it throw rather than return false, and so does a
        /// null valor or a tipoEnum that is not an enum. Example: valor 7 with TipoVinculoPE
        /// returns false because that set jumps from 6 to 8, while "Casado" with TipoEstadoCivilPE
        /// returns true.
        /// </summary>
        public static bool ValorExisteNoEnum(object valor, Type tipoEnum, bool consideraZeroComoValido)
        {
            bool resposta = false;

            resposta = Enum.IsDefined(tipoEnum, valor);

            // The zero test works on the text of valor, so only values that print as an integer
            // are caught. Valor 0 with EscolaridadePE gives IsDefined true, "0" parses to 0, and
            // the result becomes false. A boxed EscolaridadePE.SemExigencia prints its name, fails
            // to parse and stays true.
            if (!consideraZeroComoValido)
            {
                // The initial 1 is overwritten by TryParse, which sets v to 0 when parsing fails;
                // the && keeps that failure value from being read as a real zero.
                int v = 1;
                if (int.TryParse(valor.ToString(), out v)
                    && v == 0)
                {
                    resposta = false;
                }
            }

            return resposta;
        }

        /// <summary>
        /// Values run 0 to 8 with no gaps, and 0 is SemExigencia, so a caller that rejects zero
        /// also rejects that member.
        /// </summary>
        public enum EscolaridadePE
        {
            SemExigencia = 0,
            Alfabetizacao = 1,
            Ensinofundamental = 2,
            Ensinomedio =3,
            SuperiorIncompleto =4,
            SuperiorCompleto =5,
            PosGraduacaoEspecialista =6,
            PosGraduacaoMestre =7,
            PosGraduacaoDoutor = 8,
        }

        /// <summary>
        /// Only 1, 2 and 9 are members, so 0 and 3 to 8 fail ValorExisteNoEnum.
        /// </summary>
        public enum FonteRecursoPE
        {
            RecursosdoFUNDEBMagisterio = 1,
            RecursosDoFUNDEBOutrasDespesas = 2,                    
            Outros = 9
        }

        public enum MotivoInativacaoPE
        {
            Voluntaria = 1,
            Compulsoria = 2,
            Invalidez = 3
        }

        /// <summary>
        /// SemVinculo is 0 here but 4 in RegimeTrabalhoPE, so the two sets cannot be matched by
        /// number.
        /// </summary>
        public enum RegimePrevidenciarioPE
        {
            SemVinculo = 0,
            RegimeGeral = 1,
            RegimeProprio = 2,                   
        }

        public enum RegimeTrabalhoPE
        {
            Estatutario = 0,
            Celetista = 1,
            Contratual = 2,
            Eletivo = 3,
            SemVinculo = 4                        
        }


        /// <summary>
        /// Ten file kinds numbered 1 to 10; their names match the base and Correcao schema pairs
        /// listed in XSDFiles.
        /// </summary>
        public enum TipoArquivoPE
        {
            Cargo = 1
            , ClasseNivelFaixa = 2
            , Lotacao = 3
            , Servidor = 4
            , Vinculo = 5
            , FolhaPagamento = 6
            , CodigoVantagemDesconto = 7
            , VantagemDesconto = 8
            , Dependente = 9
            , HistoricoFuncional = 10
        }

        /// <summary>
        /// Codes sit in numeric blocks with gaps between them (1–8, 20–25, 40–46, 60–72, 80–88,
        /// 100–107, 120–127, 140–143), so a value inside a gap, such as 9 or 50, is not a member
        /// and must be caught with ValorExisteNoEnum or Enum.IsDefined.
        /// </summary>
        public enum TipoAtoPessoalPE
        {
            //Atos de entrada           
            AdmissaoCargoEfetivoVitalicio = 1,
            AdmissaoCargoMilitar = 2,
            AdmissaoCargoComissionado = 3,
            AdmissaoEmpregoPublico = 4,
            AdmissaoFuncaoPublicaRelevante = 5,
            ContratacaoExcepcionalInteressePublico = 6,
            AdmissaoCargoEletivo = 7,
            EntradaServidorMilitarCedidoPorOutroOrgao = 8,
            Reintegracao  = 20,  
            EntradaReadaptacao = 21,
            Aproveitamento = 22,
            Reconducao = 23,
            EntradaReestruturacaoCargosFuncoes = 24,                                
            EntradaAlteracaoUnidadeTrabalho = 25,                                
            EntradaAposentadoria = 40,
            TransferenciaParaReservaRemunerada = 41,
            Reforma = 42,
            PensaoPorMorte = 43,
            PensaoEspecial = 44,
            EntradaPorDesaposentacaoReversao = 45,
            EntradaPorDesaposentacaoCassacao = 46,            
            //Atos de saída
            ExoneracaoDemissaoCargoEfetivoVitalicio = 60,
            ExoneracaoDemissaoMilitar = 61,
            ExoneracaoDemissaoCargoComissionado = 62,
            ExoneracaoDemissaoEmpregoPublico = 63,
            ExoneracaoDemissoFuncaoPublicaRelevante = 64,
            RescisaoContratacaoPorExcepcionalInteressePublico = 65,
            TerminoContratacaoPorExcepcionalInteressePublico = 66,
            SaidaCargoEletivo = 67,
            SaidaServidorMilitarCedidoPorOutroOrgao = 68,
            Disponibilidade = 69,
            SaidaPorReadaptacao = 70,
            SaidaPorReestruturacaoCargosFuncoes = 71,
            SaidaPorAlteracaoUnidadeTrabalho = 72,
            Falecimento = 80,
            ExtincaoPensaoPorMorte = 81,
            ExtincaoPensaoEspecial = 82,
            SaidaPorAposentadoria = 83,
            SaidaParaReservaRemunerada = 84,
            SaidaParaReforma = 85,
            SaidaPorDesaposentacaoReversao = 86,
            SaidaPorDesaposentacaoCassacao = 87,
            SaidaPorDesaposentacaoCancelamento = 88,
            /// <summary>
            /// Codes from 100 on still fall under the exit heading above; by name, each entry at
            /// 120–127 pairs with the entry at 100–107 that has the same last digit.
            /// </summary>
            DesignacaoParaExercicioFuncaoConfianca = 100,
            ADisposicaoComOnus = 101,
            ADisposicaoSemOnus = 102,
            BeneficioPrevidenciarioTemporario = 103,
            AfastamentoContandoTempoServicoContandoTempoContribuicao = 104,
            AfastamentoContandoTempoServicoSemContarTempoContribuicao = 105,
            AfastamentoSemContarTempoServicoContandoTempoContribuicao = 106,
            AfastamentoSemContarTempoServicoSemContarTempoContribuicao = 107,
            DispensaFuncaoConfianca = 120,
            RetornoServidorADisposicaoComOnus = 121,
            RetornoServidorADisposicaoSemOnus = 122,
            RetornoServidorBeneficioPrevidenciarioTemporario = 123,
            RetornoServidorAfastamentoContandoTempoServicoContandoTempoContribuicao = 124,
            RetornoServidorAfastamentoContandoTempoServicoSemContarTempoContribuicao = 125,
            RetornoServidorAfastamentoSemContarTempoServicoContandoTempoContribuicao = 126,
            ARetornoServidorfastamentoSemContarTempoServicoSemContarTempoContribuicao = 127,
            Promocao = 140,
            AlteracaoRegimePrevidenciario = 141,
            AlteracaoRegimeTrabalho = 142,
            MudancaLotacao = 143                                
        }
    
        public enum TipoEstadoCivilPE
        {
            Solteiro = 1,
            Casado = 2,
            Divorciado = 3,
            SeparadoJudicialmente = 4,
            Viuvo = 5
        }

        public enum TipoFolhaPE
        {
            Normal = 0,
            DecimoTerceiroSalario =1,
            FolhaExtra = 2,
        }

        public enum TipoGeracaoPE
        {
            Mensal =0,
            Correcao = 1
        }

        public enum TipoLancamentoPE
        {
            Vantagem =1,
            Desconto = 2
        }

        public enum TipoMovimentacaoPE
        {
            Entrada = 1,
            Saida = 2,
            Inicio = 3,
            Fim = 4,
            Outros = 5
        }

        public enum TipoMovimento
        {
            Admissao = 1,
            Demissao = 2,
            Afastamento = 3,
            Aposentadoria = 4
        }

        public enum TipoRelacaoParentescoPE
        {
            ConjugeCompanheiro = 1,
            ExConjugeExCompanheiro = 2,
            Filho = 3,
            Enteado = 4,
            Tutelado = 5,
            PaiMae = 6,
            Irmao = 7,
            Outros = 9
        }

        /// <summary>
        /// No members at 7, 10 or 11. InativoCivil is 0, so asking ValorExisteNoEnum to reject zero
        /// also rejects that vinculo.
        /// </summary>
        public enum TipoVinculoPE
        {
            InativoCivil = 0,
            InativoMilitardaReservaRemunerada = 1,
            InativoMilitardaReforma = 2,
            PensionistaPrevidenciario = 3,
            EfetivoVitalicio = 4,
            Eletivo = 5,
            CargoComissionado = 6,
            ContratacaoporExcepcionalInteressePublico = 8,
            EmpregoPublico = 9,
            PensionistaEspecial = 12,
            FunCaoPublicaRelevanteMembrosdeConselhoAdministrativo = 13,
            Militar = 14,
            JovemAprendiz = 15,
            ADisposicaoCessaodeServidordeoutroOrgaoEntidade = 16
        }

        /// <summary>
        /// The codes are six-digit and not contiguous: 900004, and everything between 900005 and
        /// 910001, are not members.
        /// </summary>
        public enum cdVantagemDescontoPE
        {
            VencimentobaseSoldo = 900001,
            Subsidio = 900002,
            ProventosPelaMediaddasRemuneracoes = 900003,
            ComplementoParaPagamentoDePiso = 900005,
            DescontoPrevidenciario = 910001  
        }

    }
}
