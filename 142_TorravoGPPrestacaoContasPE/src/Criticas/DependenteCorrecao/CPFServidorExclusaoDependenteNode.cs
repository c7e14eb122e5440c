/*
 * Fifteenth node of the DependenteCorrecao chain, for the exclusion servidor CPF. It comes after
 * the whole "Novo" group and before the exclusion matrícula node, and it only delegates to the
 * base CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class CPFServidorExclusaoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public CPFServidorExclusaoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // No check is made on item here; the row and its number go straight to the base.
            base.Processar(item, linha);
        }
    }
}
