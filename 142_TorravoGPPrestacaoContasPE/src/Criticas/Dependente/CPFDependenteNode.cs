/*
 * Validation node for DependenteDominio rows under the "Dependente" name; Processar adds no
 * critica of its own and only passes the item and row number to the base CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    public class CPFDependenteNode : CriticaNode<DependenteDominio>
    {
        public CPFDependenteNode(IList<CamposCritica> criticas) : base("Dependente", criticas) { }

        public override void Processar(DependenteDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
