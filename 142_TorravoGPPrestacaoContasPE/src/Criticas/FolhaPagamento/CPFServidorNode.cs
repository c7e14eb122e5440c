 /*
  * Flags a payroll record whose CPFServidor fails ValidaCPF.IsCpf, attaching a hint that asks for
  * a valid CPF, and then continues the chain.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
    public class CPFServidorNode : CriticaNode<FolhaPagamentoDominio>
    {
        public CPFServidorNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas)
        {
        }

        public override void Processar(FolhaPagamentoDominio item, int linha)
        {
            if (!ValidaCPF.IsCpf(item.CPFServidor))
            {
                var mensagem = string.Format("O campo \"CPF do Servidor\" não possui um CPF válido. {0})",
                    CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                // The two-argument overload adds a correction hint to the critica. The server data
                // is still appended to the message itself by the format string.
                AdicionaCritica(mensagem, "Informe um CPF válido");
            }

            base.Processar(item, linha);
        }
    }
}
