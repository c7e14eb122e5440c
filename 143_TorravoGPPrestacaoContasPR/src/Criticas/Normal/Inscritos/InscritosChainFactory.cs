/*
 * Builds the Inscritos validation chain, starting at TipoSelecaoNode. It then checks the cargo
 * flag, cargo code, CPF and name, the three yes/no answers, the entity of origin and the concurso
 * number, all with one shared criticas list.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos
{
    public static class InscritosChainFactory
    {
        public static CriticaNode<InscritosDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            var CategoriaNode = new TipoSelecaoNode(criticas);

            // NomeInscritoNode may shorten the name before the deficiency, índio and
            // afrodescendente nodes run. Their critiques therefore show the shortened name, while
            // the cargo-code and CPF critiques show it in full.
            CategoriaNode.SetNext(new CargoSemInscritosNode(criticas))
                         .SetNext(new CodigoCargoOferecidoNode(criticas))
                         .SetNext(new CPFInscritoNode(criticas))
                         .SetNext(new NomeInscritoNode(criticas))
                         .SetNext(new PortadorDeficienciaNode(criticas))
                         .SetNext(new IndioNode(criticas))
                         .SetNext(new AfroDescedenteNode(criticas))
                         .SetNext(new CodigoEntidadeOrigemNode(criticas))
                         .SetNext(new CodigoNroAnoConcursoNode(criticas));
            return CategoriaNode;
        }
    }
}
