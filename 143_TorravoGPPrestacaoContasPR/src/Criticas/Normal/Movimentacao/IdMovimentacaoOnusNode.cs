/*
 * Belongs to the Movimentacao chain and inspects only IdTipoMovimentacaoFuncional. It compares
 * that value with Cessao, Recepcao and Nenhum before recording a critique about the onus type for
 * cessão and recepção. Whatever the outcome, the item then goes on to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class IdMovimentacaoOnusNode : CriticaNode<MovimentacaoDominio>
    {
        public IdMovimentacaoOnusNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}
        public override void Processar(MovimentacaoDominio item, int linha)
        {
            if ((item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Cessao || 
                item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Recepcao) && item.IdTipoMovimentacaoFuncional == Dominio.ENUMSHistFunc.TipoMovimentacao.Nenhum)
            {
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Tipo Movimentação Ônus\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentações de cessão e recepção.",
                    linha);
                // The message identifies the item only by line number and employee name.
                base.AdicionaCritica(nomeCritica);
            }
            base.Processar(item, linha);
        }
    }
}
