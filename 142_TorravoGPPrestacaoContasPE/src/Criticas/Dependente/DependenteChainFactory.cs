/*
 * Links ten critique nodes for dependente records. The chain runs from the servidor CPF through
 * matrícula, cargo, vínculo type and admission date, then on to the dependente's name, birth date,
 * CPF, kinship and inclusion date.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Criticas.Dependente;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public static class DependenteChainFactory
    {
        public static CriticaNode<DependenteDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            var cpfServidor = new CPFServidorNode(criticas);
            // Each SetNext is called on the value returned by the previous call, while cpfServidor
            // stays the head that is returned.
            cpfServidor
                .SetNext(new MatriculaNode(criticas))
                .SetNext(new CodigoCargoNode(criticas))
                .SetNext(new TipoVinculoNode(criticas))
                .SetNext(new DataAdmissaoNode(criticas))
                .SetNext(new NomeDependenteNode(criticas))
                .SetNext(new DataNascimentoNode(criticas))
                .SetNext(new CPFDependenteNode(criticas))
                .SetNext(new RelacaoParentescoNode(criticas))
                .SetNext(new DataInclusaoDependenteNode(criticas));

            return cpfServidor;
        }
    }
}
