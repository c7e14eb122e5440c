/*
 * Builds the validation chain for Folha records, with an IdEntidadeOrigemNode at the head followed
 * by the tipo de folha code, month, year, payment date and responsible CPF checks, all given one
 * shared criticas list.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.Folha
{
    public static class FolhaChainFactory
    {
        public static CriticaNode<FolhaDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            var node = new IdEntidadeOrigemNode(criticas);

            node.SetNext(new CdControleTipoFolhaNode(criticas))
                .SetNext(new NrMesNode(criticas))
                .SetNext(new NrAnoNode(criticas))
                .SetNext(new DtPagamentoFolhaNode(criticas))
                .SetNext(new NrCpfResponsavelGeracaoNode(criticas));

            // Callers get the head, so a record's processing starts with the entity-of-origin
            // check.
            return node;
        }
    }
}
