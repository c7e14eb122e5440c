/*
 * Eighth node of the DependenteCorrecao chain and the first of the "Novo" group, for the new
 * servidor CPF. Its Processar adds nothing and defers to the base CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class CPFServidorNovoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public CPFServidorNovoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // Only the base Processar is called, so this node records no critica itself.
            base.Processar(item, linha);
        }
    }
}
