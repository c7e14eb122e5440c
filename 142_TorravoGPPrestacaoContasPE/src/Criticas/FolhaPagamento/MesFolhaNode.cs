 /*
  * Flags a payroll record whose MesFolha is not a month number, then lets the chain continue with
  * the same record.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
    public class MesFolhaNode : CriticaNode<FolhaPagamentoDominio>
    {
        public MesFolhaNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas)
        {
        }

        public override void Processar(FolhaPagamentoDominio item, int linha)
        {
            // The valid range is 1 to 12 inclusive: 0 and 13 each yield one message, while 12
            // passes.
            if (item.MesFolha < 1 || item.MesFolha > 12)
            {
                var mensagem = string.Format("O campo \"Mês de Geração da Folha\" informado não pode ser menor que 1 ou maior que 12. {0}", CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                AdicionaCritica(mensagem);
            }

            base.Processar(item, linha);
        }
    }
}
