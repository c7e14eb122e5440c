/*
 * Performs no check of its own: Processar only calls base.Processar with the same item and line.
 * It adds no critique but keeps its place in the chain.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class NrMatriculaNode : CriticaNode<MovimentacaoDominio>
    {
        public NrMatriculaNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}
        public override void Processar(MovimentacaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
