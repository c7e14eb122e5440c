/*
 * Adds a critique when the acronym of the body that issued the RG is null, empty or whitespace,
 * then calls base.Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class RGOrgaoNode : CriticaNode<ServidorDominio>
    {
        public RGOrgaoNode(IList<CamposCritica> criticas) : base(nameof(Servidor), criticas)
        {}

        public override void Processar(ServidorDominio item, int linha)
        {
            // Only presence is tested, so any non-blank acronym, whatever its length or letters,
            // passes this node.
            if (string.IsNullOrWhiteSpace(item.RGOrgao))
            {
                var erro = $"Campo \"Sigla do órgão emissor do RG\" é obrigatório. {CriticasUtils.ObtemStringDadosCriticaServidor(item)}";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
