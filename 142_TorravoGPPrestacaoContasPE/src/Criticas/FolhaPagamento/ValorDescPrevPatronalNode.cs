 /*
  * Flags a payroll record whose ValorDescPrevPatronal is negative, then lets the chain continue
  * with the same record.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
    public class ValorDescPrevPatronalNode : CriticaNode<FolhaPagamentoDominio>
    {
        public ValorDescPrevPatronalNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas)
        {
        }

        public override void Processar(FolhaPagamentoDominio item, int linha)
        {
            // Zero passes; any value below zero, such as -0.01, adds exactly one critica with the
            // server data appended.
            if (item.ValorDescPrevPatronal < 0)
            {
                var mensagem = string.Format("O campo \"Base de Cálculo do imposto de renda\" não deve ser informado negativo. {0}", CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                AdicionaCritica(mensagem);
            }

            base.Processar(item, linha);
        }
    }
}
