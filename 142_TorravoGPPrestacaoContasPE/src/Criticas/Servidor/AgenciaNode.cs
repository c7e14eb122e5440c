/*
 * Adds a critique when a server record's bank-branch field is blank or holds a number of zero or
 * less, then passes the record on to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class AgenciaNode : CriticaNode<ServidorDominio>
    {
        public AgenciaNode(IList<CamposCritica> criticas) : base(nameof(Servidor), criticas)
        {}

        public override void Processar(ServidorDominio item, int linha)
        {
            if (string.IsNullOrWhiteSpace(item.Agencia))
            {
                var erro = $"Campo \"Agência Bancária\" é obrigatório. {CriticasUtils.ObtemStringDadosCriticaServidor(item)}";

                AdicionaCritica(erro, "", true);
            }
            else if (int.Parse(item.Agencia) <= 0)
            {
                var erro = $"Campo \"Agência Bancária\" é obrigatório. {CriticasUtils.ObtemStringDadosCriticaServidor(item)}";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
