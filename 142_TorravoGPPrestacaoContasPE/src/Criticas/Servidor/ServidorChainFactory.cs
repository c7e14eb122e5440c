/*
 * Assembles the Servidor validation chain of 29 nodes, each built with the same critique list, and
 * returns its head, the CPF check. Each SetNext call is made on the value returned by the previous
 * call, so the written order is the order in which a record meets the checks: CPF, name and
 * address fields first, then contacts and documents, with parents and estado civil last.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public static class ServidorChainFactory
    {
        public static CriticaNode<ServidorDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            var cpfFuncionarioNode = new CPFServidorNode(criticas);
            // To add a check, insert a SetNext call where it should run in this sequence. The
            // variable keeps the head, not the tail, so the returned node always starts with the
            // CPF check.
            cpfFuncionarioNode
                .SetNext(new NomeServidorNode(criticas))
                .SetNext(new LogradouroNode(criticas))
                .SetNext(new NumeroNode(criticas))
                .SetNext(new ComplementoNode(criticas))
                .SetNext(new BairroNode(criticas))
                .SetNext(new CEPNode(criticas))
                .SetNext(new MunicipioNode(criticas))
                .SetNext(new EnderecoUFNode(criticas))
                .SetNext(new TelefoneNode(criticas))
                .SetNext(new CelularNode(criticas))
                .SetNext(new EscolaridadeNode(criticas))
                .SetNext(new BancoNode(criticas))
                .SetNext(new AgenciaNode(criticas))
                .SetNext(new ContaNode(criticas))
                .SetNext(new RGNode(criticas))
                .SetNext(new RGOrgaoNode(criticas))
                .SetNext(new RGUFNode(criticas))
                .SetNext(new DataNascimentoNode(criticas))
                .SetNext(new SexoNode(criticas))
                .SetNext(new TituloEleitorNode(criticas))
                .SetNext(new OrgaoClasseNumeroNode(criticas))
                .SetNext(new OrgaoClasseNomeNode(criticas))
                .SetNext(new OrgaoClasseUFNode(criticas))
                .SetNext(new PaiCPFNode(criticas))
                .SetNext(new PaiNomeNode(criticas))
                .SetNext(new MaeCPFNode(criticas))
                .SetNext(new MaeNomeNode(criticas))
                .SetNext(new EstadoCivilNode(criticas));

            return cpfFuncionarioNode;
        }
    }
}
