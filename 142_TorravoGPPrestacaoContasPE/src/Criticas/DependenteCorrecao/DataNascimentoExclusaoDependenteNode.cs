/*
 * Last of the 21 nodes in the DependenteCorrecao chain, for the exclusion birth date. The factory
 * links nothing after it, and its Processar only defers to the base CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class DataNascimentoExclusaoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public DataNascimentoExclusaoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // No field of item is inspected here; the row is passed straight to the base.
            base.Processar(item, linha);
        }
    }
}
