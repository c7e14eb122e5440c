/*
 * Runs ValidaCPF.IsCpf on the Servidor record's CPF and records a critique with the hint "Informe
 * um CPF válido" when it fails. As head of the chain from ServidorChainFactory, it is the first
 * field check each record meets.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class CPFServidorNode : CriticaNode<ServidorDominio>
    {
        public CPFServidorNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {

        }
        public override void Processar(ServidorDominio item, int linha)
        {
            if (!ValidaCPF.IsCpf(item.CPFServidor))
            {
                string descricao = string.Format("O campo \"CPF do Servidor\" não possui um CPF válido. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                base.AdicionaCritica(descricao, "Informe um CPF válido", true);
            }
            base.Processar(item, linha);
        }
    }
}
