/*
 * Twentieth node of the DependenteCorrecao chain, for the exclusion name, placed just before the
 * final exclusion birth date node. Processar only defers to the base CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class NomeExclusaoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public NomeExclusaoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // Item is not examined; the row goes straight to the base.
            base.Processar(item, linha);
        }
    }
}
