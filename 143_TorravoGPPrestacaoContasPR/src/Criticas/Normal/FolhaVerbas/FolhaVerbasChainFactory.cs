/*
 * Assembles the FolhaVerbas validation chain, with an IdEntidadeOrigemNode head followed by ten
 * nodes covering CPF, matrícula, situação do servidor, verba code, name, value and operator, and
 * empenho number, year and entity, all given one shared criticas list.
 */
using Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaVerbas;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.FolhaVerbas
{
    public static class FolhaVerbasChainFactory
    {
        public static CriticaNode<FolhaVerbasDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            // The head is returned as CriticaNode<FolhaVerbasDominio>, so this
            // IdEntidadeOrigemNode resolves through the FolhaVerbas using, not to the Folha.Folha
            // class of the same name.
            var node = new IdEntidadeOrigemNode(criticas);

            node.SetNext(new NrCpfNode(criticas))
                .SetNext(new NrMatriculaNode(criticas))
                .SetNext(new IdTipoSituacaoServidorNode(criticas))
                .SetNext(new CdControleVerbaNode(criticas))
                .SetNext(new NmVerbaNode(criticas))
                .SetNext(new VlVerbaNode(criticas))
                .SetNext(new FlOperadorVerbaNode(criticas))
                .SetNext(new NrEmpenhoNode(criticas))
                .SetNext(new NrAnoEmpenhoNode(criticas))
                .SetNext(new IdEntidadeOrigemEmpenhoNode(criticas));

            return node;
        }
    }
}
