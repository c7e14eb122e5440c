 /*
  * Wires the Histórico Funcional validation nodes into a single chain and returns its head.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
    public static class HistoricoFuncionalChainFactory
    {
        /// <summary>
        /// Every node receives the same criticas list, so the messages from all of them accumulate
        /// in one place.
        /// </summary>
        public static CriticaNode<PE.Dominio.HistoricoFuncionalDominio> BuildChain(string nomeArquivo, IList<Torravo.GP.PrestacaoContas.Utils.Critica.CamposCritica> criticas)
        {
            var cpfServidor = new CPFServidorNode(criticas);
            // The SetNext calls link the nodes in the order listed, with cpfServidor as the head
            // that callers start from.
            cpfServidor.SetNext(new MatriculaNode(criticas))
                .SetNext(new CodigoCargoNode(criticas))
                .SetNext(new TipoVinculo(criticas))
                .SetNext(new DataAdmissao(criticas))
                .SetNext(new TipoAtoPessoalNode(criticas))
                .SetNext(new DataMovimentacaoNode(criticas))
                .SetNext(new ClasseNivelFaixaNode(criticas))
                .SetNext(new RegimePrevidenciarioNode(criticas))
                .SetNext(new RegimeTrabalhoNode(criticas))
                .SetNext(new Lotacao(criticas))
                .SetNext(new MotivoInativacaoNode(criticas))
                .SetNext(new DataObitoNode(criticas))
                .SetNext(new OrigemUGNode(criticas))
                .SetNext(new OrigemMatriculaNode(criticas));
            // Returning the first node is enough, because callers reach the rest only through it.
            return cpfServidor;
        }
    }
 }
