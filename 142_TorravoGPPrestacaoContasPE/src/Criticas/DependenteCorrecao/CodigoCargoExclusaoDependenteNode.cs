/*
 * Seventeenth node of the DependenteCorrecao chain, for the exclusion cargo code, placed between
 * the exclusion matrícula and vínculo nodes. Its Processar adds no critica and only delegates to
 * the base CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class CodigoCargoExclusaoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public CodigoCargoExclusaoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // No field of item is examined before delegating here.
            base.Processar(item, linha);
        }
    }
}
