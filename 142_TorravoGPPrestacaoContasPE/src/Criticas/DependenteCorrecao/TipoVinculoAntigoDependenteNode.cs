/*
 * Fourth node of the DependenteCorrecao chain, for the old tipo de vínculo, placed between the old
 * cargo and old admission nodes. Processar adds nothing and delegates to the base.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class TipoVinculoAntigoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public TipoVinculoAntigoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // This node reads no field and only hands the row to the base.
            base.Processar(item, linha);
        }
    }
}
