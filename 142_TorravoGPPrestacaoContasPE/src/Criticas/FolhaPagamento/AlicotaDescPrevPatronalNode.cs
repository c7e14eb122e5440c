 /*
  * Flags a payroll record whose AlicotaDescPrevPatronal is negative, then calls base.Processar so
  * the chain continues with the same record.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
    public class AlicotaDescPrevPatronalNode : CriticaNode<FolhaPagamentoDominio>
    {
        public AlicotaDescPrevPatronalNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas)
        {
        }

        public override void Processar(FolhaPagamentoDominio item, int linha)
        {
            // Only strictly negative rates are flagged. A rate of 0 passes, while -0.5 produces
            // one message that ends with the server data from CriticasUtils.
            if (item.AlicotaDescPrevPatronal < 0)
            {
                var mensagem = string.Format("O campo \"Alícota de Desconto Previdenciário Patronal\" não deve ser informado negativo. {0}", CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                AdicionaCritica(mensagem);
            }

            base.Processar(item, linha);
        }
    }
}
