/*
 * Adds a critique when the RG of a server or pensioner is missing, then calls base.Processar with
 * the same record and line.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class RGNode : CriticaNode<ServidorDominio>
    {
        public RGNode(IList<CamposCritica> criticas) : base(nameof(Servidor), criticas)
        {
            
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            // Null, "" and "  " all count as missing; any other text passes, because no format is
            // checked.
            if (string.IsNullOrWhiteSpace(item.RG))
            {
                var erro = $"Campo \"RG do servidor ou pensionista\" é obrigatório. {CriticasUtils.ObtemStringDadosCriticaServidor(item)}";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
