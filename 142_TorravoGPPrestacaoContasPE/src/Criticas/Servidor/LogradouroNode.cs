/*
 * Requires a Servidor record's Logradouro to hold non-whitespace text, adding a critique with the
 * CriticasUtils summary when it is blank, and then continues with base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class LogradouroNode : CriticaNode<ServidorDominio>
    {
        public LogradouroNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (string.IsNullOrWhiteSpace(item.Logradouro))
            {
                string descricao = string.Format("Campo \"Logradouro\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                base.AdicionaCritica(descricao, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
