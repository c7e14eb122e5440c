/*
 * Requires the Município of a Servidor record to be non-blank, adding a critique with the
 * CriticasUtils summary otherwise. Any non-blank text passes, and base.Processar follows.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class MunicipioNode : CriticaNode<ServidorDominio>
    {
        public MunicipioNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (string.IsNullOrWhiteSpace(item.Municipio))
            {
                string descricao = string.Format("Campo \"Município\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                base.AdicionaCritica(descricao, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
