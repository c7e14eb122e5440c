/*
 * Requires the full name of the servidor or pensionista to contain non-whitespace text. A name
 * made only of spaces counts as missing and adds a critique before base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class NomeServidorNode : CriticaNode<ServidorDominio>
    {
        public NomeServidorNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (string.IsNullOrWhiteSpace(item.NomeServidor))
            {
                string descricao = string.Format("Campo \"Nome completo do servidor ou pensionista\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                base.AdicionaCritica(descricao, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
