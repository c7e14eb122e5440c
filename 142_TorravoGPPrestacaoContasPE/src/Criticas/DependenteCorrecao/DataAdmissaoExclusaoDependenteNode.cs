/*
 * Nineteenth node of the DependenteCorrecao chain, for the exclusion admission date, placed before
 * the exclusion name node. Processar adds no critica and only calls the base CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class DataAdmissaoExclusaoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public DataAdmissaoExclusaoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // This node does not read item before handing the row to the base.
            base.Processar(item, linha);
        }
    }
}
