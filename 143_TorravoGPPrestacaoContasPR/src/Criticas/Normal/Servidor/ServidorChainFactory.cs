/*
 * Builds the validation chain for server records and returns its head node to the caller. Every
 * node is constructed with the same criticas list, so all their messages land in one collection.
 * The nodes are linked by calling each SetNext on whatever the previous SetNext returned.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public static class ServidorChainFactory
    {
        public static  CriticaNode<ServidorDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
           

            // The head is IdEntidadeOrigemNode, and the calls below attach the remaining nodes
            // after it in the order listed.
            var chain = new IdEntidadeOrigemNode(criticas);
            // The listed order matters because each node shown adds its own messages before
            // calling base.Processar. For example, messages from IdBancoNode are added before
            // those from DsAgenciaNode.
            chain
                .SetNext(new NrCpfNode(criticas))
                .SetNext(new NrMatriculaNode(criticas))
                .SetNext(new IdTipoSituacaoServidorNode(criticas))
                .SetNext(new IdBancoNode(criticas))
                .SetNext(new DsAgenciaNode(criticas))
                .SetNext(new DsContaNode(criticas))
                .SetNext(new FlRecebimentoContaNode(criticas))
                .SetNext(new FlRecebimentoEspecieNode(criticas))
                .SetNext(new FlRecebimentoChequeNode(criticas))
                .SetNext(new DtAdmissaoNode(criticas))
                .SetNext(new NrProcessoAdmissaoNode(criticas))
                .SetNext(new IdTipoIngressoNode(criticas))
                .SetNext(new IdEntidadeOrigemInativoNode(criticas))
                .SetNext(new CdControleFuncaoNode(criticas))
                .SetNext(new NmFuncaoNode(criticas))
                .SetNext(new NrPISPASEPNode(criticas))
                .SetNext(new IdTipoVinculoNode(criticas))
                .SetNext(new FlComplementarNode(criticas))
                .SetNext(new NrCpfServidorOrigemPensaoNode(criticas))
                .SetNext(new NrMatriculaServidorOrigemPensaoNode(criticas))
                .SetNext(new tpCargoNode(criticas))
                .SetNext(new cdCargoAntNode(criticas))
                ;
            
            return chain;
        }



    }
}
