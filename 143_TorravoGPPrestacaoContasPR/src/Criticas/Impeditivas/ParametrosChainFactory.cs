/*
 * Checks installation parameters before export, using a critique chain that has a single node.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Impeditivas
{
    public class ParametrosChainFactory
    {
        public static CriticaNode<ParametrosInstalacaoDominio> BuildChain(string nomeArquivo,
            IList<CamposCritica> criticas)
        {
            var node = new PossuiInstalacaoNode(criticas);

            return node;
        }
    }

    public class PossuiInstalacaoNode : CriticaNode<ParametrosInstalacaoDominio>
    {
        public PossuiInstalacaoNode(IList<CamposCritica> criticas)
            : base("Inscritos", criticas) { }

        /// <summary>
        /// A zero idPessoa adds a critique saying the entity's TC identification is not configured.
        /// The item is then passed to the base Processar in either case.
        /// </summary>
        public override void Processar(ParametrosInstalacaoDominio item)
        {
            if (item.idPessoa == 0)
            {
                string msg = string.Format("Identificação da Entidade pública no TC não está parametrizada");
                AdicionaCritica(msg);
            }

            base.Processar(item);
        }
    }
}
