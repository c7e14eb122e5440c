 /*
  * Performs no check on the payroll record: Processar only hands the record to the base class, so
  * this node never adds a critica.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;
 
 namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
      public class CodigoCargoNode : CriticaNode<FolhaPagamentoDominio>
    {
        public CodigoCargoNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas)
        {
        }

        public override void Processar(FolhaPagamentoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
