/*
 * Requires the legislation year on a Movimentacao record of type
 * AlterarCargo_Emprego_FuncaoIndividual, naming the servant in the critique; other movement types
 * skip the check.
 */
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class NrAnoNode : CriticaNode<MovimentacaoDominio>
    {
        public NrAnoNode(IList<CamposCritica> criticas)
            : base("Movimentacao", criticas) { }

        public override void Processar(MovimentacaoDominio item, int linha)
        {
            // Only a zero NrAno triggers the critique, and only for that one movement type.
            if (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual
                && item.NrAno == 0)
            {
                var erro = string.Format("Linha = {0} O campo \"Ano da Legislação \" do Funcionário \"" + item.NmServidor + "\" é obrigatório para movimentações do tipo Alterar Cargo/Emprego/Função Individual.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
