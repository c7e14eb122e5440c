/*
 * Adds no check of its own: Processar only calls base.Processar, so a Movimentacao record passes
 * through this node unchanged and without critiques.
 */
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class NrAtoOrigemMovimentacaoNode : CriticaNode<MovimentacaoDominio>
    {
        private DateTime dataTCE = new DateTime(2010, 1, 1);

        public NrAtoOrigemMovimentacaoNode(IList<CamposCritica> criticas)
            : base("Movimentacao", criticas) { }

        public override void Processar(MovimentacaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
