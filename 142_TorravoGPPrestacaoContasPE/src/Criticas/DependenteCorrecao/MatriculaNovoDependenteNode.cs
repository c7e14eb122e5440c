/*
 * Ninth node of the DependenteCorrecao chain, for the new matrícula, placed right after the new
 * CPF node. Processar only forwards the row to the base CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class MatriculaNovoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public MatriculaNovoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // No field of item is read before delegating to the base.
            base.Processar(item, linha);
        }
    }
}
