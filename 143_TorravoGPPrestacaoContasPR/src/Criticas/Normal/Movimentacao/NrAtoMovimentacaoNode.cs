/*
 * Enforces when the Número Ato Movimentação may appear on a Movimentacao record, based on
 * IdTipoMovimentacaoFuncional. Two separate checks each add a critique naming the servant. Types
 * outside both lists are not checked, and base.Processar runs afterward in every case.
 */
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class NrAtoMovimentacaoNode : CriticaNode<MovimentacaoDominio>
    {
        public NrAtoMovimentacaoNode(IList<CamposCritica> criticas)
            : base("Movimentacao", criticas) { }

        public override void Processar(MovimentacaoDominio item, int linha)
        {
            // Thirteen movement types require the act number. Here a missing number means the
            // literal text "0", so an empty or null NrAtoMovimentacao is not flagged by this test.
            if ((item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Aproveitamento
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.CancelamentoPensao
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Cancelamento_ReversaoInativacao
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Cessao
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Demissao
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Disponibilidade
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Exoneracao
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.FimCessao
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.FimLicencaSemVencimentos
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.FimRecepcao
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.InicioLicencaSemVencimentos
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Inativacao
                    || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Recepcao)
                    && item.NrAtoMovimentacao == "0")
            {
                var tipoMovimentacao = "Cargo/Emprego/ Função Individual, Falecimento";
                // The {1} placeholder receives tipoMovimentacao, the list of types exempt from the
                // requirement.
                var erro = string.Format("Linha = {0} O campo \"Número Ato Movimentação \" do Funcionário \"" + item.NmServidor + "\" é obrigatório , exceto para as  movimentações {1}.", linha, tipoMovimentacao);
                base.AdicionaCritica(erro);
            }

            // For AlterarCargo_Emprego_FuncaoIndividual and Falecimento the number must be absent:
            // anything other than an empty string, including "0" or null, adds this critique.
            if ((item.IdTipoMovimentacaoFuncional == TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Falecimento)
                        && item.NrAtoMovimentacao != String.Empty)
            {
                var tipoMovimentacao = "Alterar cargo/emprego/função individual, Falecimento";
                var erro = string.Format("Linha = {0} O campo \"Número Ato Movimentação \" do Funcionário \"" + item.NmServidor + "\" não deve ser informado para as  movimentações {1}.", linha, tipoMovimentacao);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
