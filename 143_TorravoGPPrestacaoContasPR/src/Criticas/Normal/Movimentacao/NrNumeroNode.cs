/*
 * Requires the legislation number on a Movimentacao record of type
 * AlterarCargo_Emprego_FuncaoIndividual, naming the servant in the critique, then passes the
 * record on through base.Processar.
 */
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class NrNumeroNode : CriticaNode<MovimentacaoDominio>
    {
        public NrNumeroNode(IList<CamposCritica> criticas)
            : base("Movimentacao", criticas) { }

        public override void Processar(MovimentacaoDominio item, int linha)
        {
            // Missing means exactly string.Empty; a null NrNumero, or any other movement type,
            // adds no critique.
            if (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual
                && item.NrNumero == string.Empty)
            {
                var erro = string.Format("Linha = {0} O campo \"Número de Legislação \" do Funcionário \"" + item.NmServidor + "\" é obrigatório para movimentações do tipo Alterar Cargo/Emprego/Função Individual.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
