/*
 * Requires IdTipoDocumento, which holds TipoLegislacao values, to be set for
 * AlterarCargo_Emprego_FuncaoIndividual movements; TipoLegislacao.Nenhum counts as not informed.
 * Other movement types are not checked. Every item continues to base.Processar after the single
 * test.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class IdTipoDocumentoNode : CriticaNode<MovimentacaoDominio>
    {
        public IdTipoDocumentoNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}
        public override void Processar(MovimentacaoDominio item, int linha)
        {
            if (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual && item.IdTipoDocumento == Dominio.ENUMSHistFunc.TipoLegislacao.Nenhum)
            {
                // The message calls the field Tipo Legislação, matching the enum type rather than
                // the property name.
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Tipo Legislação \" do Funcionário \"" + item.NmServidor + "\" é obrigatório para movimentações do tipo alterar cargo/emprego/função individual.",
                    linha);
                base.AdicionaCritica(nomeCritica);
            }
            base.Processar(item, linha);
        }
    }
}
