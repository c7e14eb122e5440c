/*
 * Treats a CEP that is null, empty or only whitespace as missing and records a critique. The
 * content or format of a non-blank CEP is not checked here.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class CEPNode : CriticaNode<ServidorDominio>
    {
        public CEPNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (string.IsNullOrWhiteSpace(item.CEP))
            {
                string descricao = string.Format("Campo \"Cep\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                base.AdicionaCritica(descricao, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
