/*
 * Sixteenth node of the DependenteCorrecao chain, for the exclusion matrícula, placed right after
 * the exclusion CPF node. It performs no check and delegates to the base CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class MatriculaExclusaoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public MatriculaExclusaoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // This call to the base is the node's whole behaviour.
            base.Processar(item, linha);
        }
    }
}
