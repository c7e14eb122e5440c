/*
 * Twenty-first and final node of the HistoricoFuncionalCorrecao chain, closing the Exclusao group.
 * It has no check of its own.
 */
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncionalCorrecao
{
    public class DataMovimentacaoExclusaoNode : CriticaNode<HistoricoFuncionalCorrecaoDominio>
    {
        public DataMovimentacaoExclusaoNode(IList<CamposCritica> criticas) : base("HistoricoFuncionalCorrecao", criticas) { }

		/// <summary>
		/// Passes each item directly to base.Processar without testing anything.
		/// </summary>
		public override void Processar(HistoricoFuncionalCorrecaoDominio item, int linha)
        {
			base.Processar(item, linha);
        }
    }
}
