/*
 * Adds a critique when a server record's bank field is blank or parses to zero or less, then calls
 * base.Processar with the same record and line.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class BancoNode : CriticaNode<ServidorDominio>
    {
        public BancoNode(IList<CamposCritica> criticas) : base(nameof(Servidor), criticas)
        {}

        public override void Processar(ServidorDominio item, int linha)
        {
            if (string.IsNullOrWhiteSpace(item.Banco))
            {
                var erro = $"Campo \"Banco\" é obrigatório. {CriticasUtils.ObtemStringDadosCriticaServidor(item)}";

                AdicionaCritica(erro, "", true);
            }
            else if (int.Parse(item.Banco) <= 0)
            {
                var erro = $"Campo \"Banco\" é obrigatório. {CriticasUtils.ObtemStringDadosCriticaServidor(item)}";

                AdicionaCritica(erro, "", true);
            }
            

            base.Processar(item, linha);
        }
    }
}
