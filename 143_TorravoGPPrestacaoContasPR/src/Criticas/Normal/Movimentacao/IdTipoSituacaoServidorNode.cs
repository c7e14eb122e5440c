/*
 * Rejects items whose IdTipoSituacaoServidor is Nenhum, with a critique naming the line and the
 * employee; every other situation passes. MovimentacaoChainFactory places it before
 * IdTipoMovimentacaoNode, whose situation rules also treat Nenhum as matching none of Ativo,
 * Inativo or Pensionista. The item always continues to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class IdTipoSituacaoServidorNode : CriticaNode<MovimentacaoDominio>
    {
        public IdTipoSituacaoServidorNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}
        public override void Processar(MovimentacaoDominio item, int linha)
        {
            if (item.IdTipoSituacaoServidor == Dominio.ENUMSHistFunc.TipoDeSituacaoServidor.Nenhum) 
            {
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Tipo Situação Servidor\" do Funcionário \"" + item.NmServidor + "\" não se refere à um valor válido.",
                    linha);
                base.AdicionaCritica(nomeCritica);
            }

            base.Processar(item, linha);
        }
    }
}
