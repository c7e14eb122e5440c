/*
 * Builds the twenty-one-node check chain for HistoricoFuncionalCorrecao items and returns its
 * head. The nodes form three groups of seven, Antigo then Novo then Exclusao. Each group uses the
 * same field order: CPFServidor, Matricula, CodigoCargo, TipoVinculo, DataAdmissao,
 * TipoAtoPessoal, DataMovimentacao.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncionalCorrecao
{
    public static class HistoricoFuncionalCorrecaoChainFactory
    {
        public static CriticaNode<HistoricoFuncionalCorrecaoDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            // Every node receives the caller's criticas list. The head is kept in a local because
            // the chained expression below ends on the last SetNext result, which is discarded.
            CPFServidorAntigoNode noCPFServidorAntigoNode = new CPFServidorAntigoNode(criticas);
            // Each SetNext is called on the previous call's result, so the written order is the
            // chain order. A new field must go into each group at the same position to keep the
            // three groups parallel.
            noCPFServidorAntigoNode.SetNext(new MatriculaAntigoNode(criticas))
                .SetNext(new CodigoCargoAntigoNode(criticas))
                .SetNext(new TipoVinculoAntigoNode(criticas))
                .SetNext(new DataAdmissaoAntigoNode(criticas))
                .SetNext(new TipoAtoPessoalAntigoNode(criticas))
                .SetNext(new DataMovimentacaoAntigoNode(criticas))
                .SetNext(new CPFServidorNovoNode(criticas))
                .SetNext(new MatriculaNovoNode(criticas))
                .SetNext(new CodigoCargoNovoNode(criticas))
                .SetNext(new TipoVinculoNovoNode(criticas))
                .SetNext(new DataAdmissaoNovoNode(criticas))
                .SetNext(new TipoAtoPessoalNovoNode(criticas))
                .SetNext(new DataMovimentacaoNovoNode(criticas))
                .SetNext(new CPFServidorExclusaoNode(criticas))
                .SetNext(new MatriculaExclusaoNode(criticas))
                .SetNext(new CodigoCargoExclusaoNode(criticas))
                .SetNext(new TipoVinculoExclusaoNode(criticas))
                .SetNext(new DataAdmissaoExclusaoNode(criticas))
                .SetNext(new TipoAtoPessoalExclusaoNode(criticas))
                .SetNext(new DataMovimentacaoExclusaoNode(criticas))
                ;



            return noCPFServidorAntigoNode;
        }
    }
}
