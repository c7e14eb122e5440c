/*
 * Builds the validation chain for DependenteCorrecao rows: 21 nodes, made up of the old
 * ("Antigo"), new ("Novo") and exclusion ("Exclusao") variants of the same seven fields. Each
 * SetNext is called on the result of the previous call, and the head node is what is returned, so
 * callers enter at the old-CPF node.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public static class DependenteCorrecaoChainFactory
    {
        /// <summary>
        /// Every node receives the same criticas list, so the nodes are built over the list the
        /// caller owns and later returns.
        /// </summary>
        public static CriticaNode<DependenteCorrecaoDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            var chain = new CPFServidorAntigoDependenteNode(criticas);

            // Within each group the fields run in the order CPF, matrícula, cargo, vínculo,
            // admissão, nome, nascimento. A new node has to be inserted at the point in this
            // sequence where it should run.
            chain
                .SetNext(new MatriculaAntigoDependenteNode(criticas))
                .SetNext(new CodigoCargoAntigoDependenteNode(criticas))
                .SetNext(new TipoVinculoAntigoDependenteNode(criticas))
                .SetNext(new DataAdmissaoAntigoDependenteNode(criticas))
                .SetNext(new NomeAntigoDependenteNode(criticas))
                .SetNext(new DataNascimentoAntigoDependenteNode(criticas))
                .SetNext(new CPFServidorNovoDependenteNode(criticas))
                .SetNext(new MatriculaNovoDependenteNode(criticas))
                .SetNext(new CodigoCargoNovoDependenteNode(criticas))
                .SetNext(new TipoVinculoNovoDependenteNode(criticas))
                .SetNext(new DataAdmissaoNovoDependenteNode(criticas))
                .SetNext(new NomeNovoDependenteNode(criticas))
                .SetNext(new DataNascimentoNovoDependenteNode(criticas))
                .SetNext(new CPFServidorExclusaoDependenteNode(criticas))
                .SetNext(new MatriculaExclusaoDependenteNode(criticas))
                .SetNext(new CodigoCargoExclusaoDependenteNode(criticas))
                .SetNext(new TipoVinculoExclusaoDependenteNode(criticas))
                .SetNext(new DataAdmissaoExclusaoDependenteNode(criticas))
                .SetNext(new NomeExclusaoDependenteNode(criticas))
                .SetNext(new DataNascimentoExclusaoDependenteNode(criticas));

            return chain;


        }
    }
}
