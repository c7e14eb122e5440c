/*
 * Holds the cargo code's place in the vínculo chain. It adds no critique of its own and only
 * passes the record to base.Processar.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class CodigoCargoNode : CriticaNode<VinculoDominio>
    {
        public CodigoCargoNode(IList<CamposCritica> criticas)
            : base("Vínculo", criticas)
        {
        }

        public override void Processar(VinculoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
