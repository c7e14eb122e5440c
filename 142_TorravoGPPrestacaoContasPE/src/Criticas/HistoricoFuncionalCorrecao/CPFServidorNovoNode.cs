/*
 * Eighth node of the HistoricoFuncionalCorrecao chain, opening the Novo group. It carries no check
 * of its own.
 */
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncionalCorrecao
{
    public class CPFServidorNovoNode : CriticaNode<HistoricoFuncionalCorrecaoDominio>
    {
        public CPFServidorNovoNode(IList<CamposCritica> criticas) : base("HistoricoFuncionalCorrecao", criticas) { }

		/// <summary>
		/// Every item goes directly to base.Processar, so nothing here can add a critique.
		/// </summary>
		public override void Processar(HistoricoFuncionalCorrecaoDominio item, int linha)
        {
			base.Processar(item, linha);
        }
    }
}
