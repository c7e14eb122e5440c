/*
 * Fourteenth node of the DependenteCorrecao chain, for the new birth date, closing the "Novo"
 * group just before the exclusion CPF node. It adds no critica and only delegates to the base.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class DataNascimentoNovoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public DataNascimentoNovoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // Delegation is all this node does; item is not examined.
            base.Processar(item, linha);
        }
    }
}
