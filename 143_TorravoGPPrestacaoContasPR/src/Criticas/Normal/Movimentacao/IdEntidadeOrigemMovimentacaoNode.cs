/*
 * Requires a nonzero IdEntidadeOrigemMovimentacao for Cessao, Recepcao,
 * AlterarCargo_Emprego_FuncaoIndividual and Cancelamento_ReversaoInativacao movements. The
 * branches form one if/else-if chain, each pairing the zero test with one type, so an item gets at
 * most one critique here. A nonzero value, or any other type, adds none. The item always goes on
 * to base.Processar afterwards.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class IdEntidadeOrigemMovimentacaoNode : CriticaNode<MovimentacaoDominio>
    {
        public IdEntidadeOrigemMovimentacaoNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}
        public override void Processar(MovimentacaoDominio item, int linha)
        {
            // Zero is the only value rejected, so negative values pass this node.
            // IdEntidadeOrigemNode, by contrast, rejects IdEntidadeOrigem values of zero or below.
            if (item.IdEntidadeOrigemMovimentacao == 0 && item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Cessao)
            {
                // The branches differ only in this label, which is inserted as {1} in the shared
                // message. For example, a Recepcao row with value 0 ends with "obrigatório para as
                // movimentação Recepção.".
                string movimentos ="Cessões";
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Entidade Origem Movimentação\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentação {1}.",
                    linha, movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            else if (item.IdEntidadeOrigemMovimentacao == 0 && item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Recepcao)
            {
                string movimentos = "Recepção";
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Entidade Origem Movimentação\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentação {1}.",
                    linha, movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            else if (item.IdEntidadeOrigemMovimentacao == 0 && item.IdTipoMovimentacaoFuncional == TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual)
            {
                string movimentos = "Alterar Cargo/Emprego/ Função Individual";
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Entidade Origem Movimentação\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentação {1}.",
                    linha, movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            else if (item.IdEntidadeOrigemMovimentacao == 0 && item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Cancelamento_ReversaoInativacao)
            {
                string movimentos = "Cancelamento/Reversão de Inativação, Aproveitamento";
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Entidade Origem Movimentação\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentação {1}.",
                    linha, movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            // Called after the else-if chain, whichever branch ran.
            base.Processar(item, linha);
        }
    }
}
