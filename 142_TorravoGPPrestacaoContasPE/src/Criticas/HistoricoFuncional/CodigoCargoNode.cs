/*
 * Cargo code link in the Histórico Funcional chain; it runs no check of its own.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
    public class CodigoCargoNode : CriticaNode<HistoricoFuncionalDominio>
    {
        public CodigoCargoNode(IList<CamposCritica> criticas)
            : base("Histórico Funcional", criticas)
        {
        }

        public override void Processar(HistoricoFuncionalDominio item, int linha)
        {
            // Like every node here, it ends by calling base.Processar with the same item and line
            // number.
            base.Processar(item, linha);
        }
    }
}
