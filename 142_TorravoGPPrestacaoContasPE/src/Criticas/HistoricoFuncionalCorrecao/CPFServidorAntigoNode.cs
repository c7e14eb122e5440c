/*
 * Head node of the HistoricoFuncionalCorrecao chain. It adds no check of its own.
 */
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncionalCorrecao
{
    public class CPFServidorAntigoNode : CriticaNode<HistoricoFuncionalCorrecaoDominio>
    {
        public CPFServidorAntigoNode(IList<CamposCritica> criticas) : base("HistoricoFuncionalCorrecao", criticas) { }

		/// <summary>
		/// Only forwards to base.Processar, so this node flags nothing for any item.
		/// </summary>
		public override void Processar(HistoricoFuncionalCorrecaoDominio item, int linha)
        {
			base.Processar(item, linha);
        }
    }
}
