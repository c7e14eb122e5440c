/*
 * Requires a nonzero CdControleFuncao for five movement types: Cessao, Recepcao,
 * AlterarCargo_Emprego_FuncaoIndividual, Cancelamento_ReversaoInativacao and Aproveitamento. Each
 * type has its own if block. The block builds a message naming the line, the employee and a
 * readable label for the type, and records it with base.AdicionaCritica. An item has one
 * IdTipoMovimentacaoFuncional, so at most one block fires per item, and other types get no check
 * here. After the checks the item always goes on to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class CdControleFuncaoNode : CriticaNode<MovimentacaoDominio>
    {
        /// <summary>
        /// Passes the label "Movimentacao" and the critique list to the base;
        /// MovimentacaoChainFactory builds every node with the same list.
        /// </summary>
        public CdControleFuncaoNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}
        public override void Processar(MovimentacaoDominio item, int linha)
        {
            // A value of 0 counts as not informed. For example, a Cessao row with CdControleFuncao
            // 0 read at row 7 yields a message starting "Linha = 7" and ending with the label
            // Cessão.
            if (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Cessao && item.CdControleFuncao == 0)
            {
                string movimentos="Cessão";
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Controle de Função\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentação {1}.",
                    linha, movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            if (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Recepcao && item.CdControleFuncao == 0)
            {
                string movimentos = "Recepção";
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Controle de Função\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentação {1}.",
                    linha, movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            if (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual && item.CdControleFuncao == 0)
            {
                string movimentos = "Alterar cargo/emprego/função individual";
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Controle de Função\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentação {1}.",
                    linha, movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            if (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Cancelamento_ReversaoInativacao && item.CdControleFuncao == 0)
            {
                string movimentos = "Cancelamento ReversaoInativacao";
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Controle de Função\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentação {1}.",
                    linha, movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            if (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Aproveitamento && item.CdControleFuncao == 0)
            {
                string movimentos = "Aproveitamento";
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Controle de Função\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentação {1}.",
                    linha, movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            // Runs whether or not a critique was added, so later nodes still receive this item.
            base.Processar(item, linha);
        }
    }
}
