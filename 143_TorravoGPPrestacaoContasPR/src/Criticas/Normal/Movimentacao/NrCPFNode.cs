/*
 * Validates the CPF of each Movimentacao item with ValidaCPF.IsCpf and records a critique naming
 * the line and employee when it returns false. It comes second in the chain built by
 * MovimentacaoChainFactory. The item is passed to base.Processar whether the CPF passed or not.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class NrCPFNode : CriticaNode<MovimentacaoDominio>
    {
        public NrCPFNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}
        public override void Processar(MovimentacaoDominio item, int linha)
        {
            if (!ValidaCPF.IsCpf(item.NrCpf)) 
            {
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"CPF\" do Funcionário \"" + item.NmServidor + "\" não se refere à um CPF válido.",
                    linha);
                base.AdicionaCritica(nomeCritica);
            }

            base.Processar(item, linha);
        }
    }
}
