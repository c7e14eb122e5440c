/*
 * Twelfth node of the DependenteCorrecao chain, for the new admission date, placed between the new
 * vínculo and new name nodes. It only delegates the row to the base CriticaNode.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class DataAdmissaoNovoDependenteNode : CriticaNode<DependenteCorrecaoDominio>
    {

        public DataAdmissaoNovoDependenteNode(IList<CamposCritica> criticas) : base("DependenteCorrecao", criticas) { }

        public override void Processar(DependenteCorrecaoDominio item, int linha)
        {

            // No critica is added here; the only step is the call to the base.
            base.Processar(item, linha);
        }
    }
}
