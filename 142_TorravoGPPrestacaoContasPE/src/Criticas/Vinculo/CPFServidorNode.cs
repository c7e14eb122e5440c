/*
 * Raises a blocking critique with help text when the vínculo record's servidor CPF fails
 * ValidaCPF.IsCpf, then passes the record on to base.Processar.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class CPFServidorNode : CriticaNode<VinculoDominio>
    {
        public CPFServidorNode(IList<CamposCritica> criticas)
            : base("Vínculo", criticas)
        {
        }

        public override void Processar(VinculoDominio item, int linha)
        {
            // Whether formatting characters or blank values pass is decided inside
            // ValidaCPF.IsCpf, not in this node.
            var statusValidaCpf = ValidaCPF.IsCpf(item.CPFServidor);
            if (!statusValidaCpf)
            {
                string mensagem = string.Format("O campo \"CPF do Servidor\" não possui um CPF válido. {0}", CriticasUtils.ObtemStringDadosServidorCriticaVinculo(item));
                this.AdicionaCritica(mensagem, "Informe um CPF válido", true);
            }

            base.Processar(item, linha);
        }
    }
}
