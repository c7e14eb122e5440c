/*
 * Requires a Servidor record's Bairro to hold non-whitespace text and records a critique ending
 * with the CriticasUtils summary of the record when it does not. It always continues with
 * base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class BairroNode : CriticaNode<ServidorDominio>
    {
        public BairroNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (string.IsNullOrWhiteSpace(item.Bairro))
            {
                string descricao = string.Format("Campo \"Bairro\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                base.AdicionaCritica(descricao, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
