/*
 * Head node of the DependenteCorrecao chain, for the old servidor CPF.
 * DependenteCorrecaoChainFactory places it first, and its Processar only delegates to the base
 * CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class CPFServidorAntigoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public CPFServidorAntigoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // Delegating to the base is all this node does; no field of item is read here.
            base.Processar(item, linha);
        }
    }
}
