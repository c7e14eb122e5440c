/*
 * Node for DependenteDominio rows under "Dependente"; it reads no field of the item and only
 * delegates the row and its number to the base CriticaNode's Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    public class CodigoCargoNode : CriticaNode<DependenteDominio>
    {
        public CodigoCargoNode(IList<CamposCritica> criticas) : base("Dependente", criticas) { }

        public override void Processar(DependenteDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
