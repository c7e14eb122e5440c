/*
 * Adds a critique when an earnings or deduction record has no job code, then calls base.Processar
 * with the same record and line.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class CodigoCargoNode : CriticaNode<VantagemDescontoDominio>
    {
        public CodigoCargoNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
        {}

        public override void Processar(VantagemDescontoDominio item, int linha)
        {
            // Null, "" and whitespace-only codes fail; any other text passes, since no format or
            // lookup is checked here.
            if (string.IsNullOrWhiteSpace(item.CodigoCargo))
            {
                var erro = $"\"Código do Cargo\" é obrigatório. {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)} ";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
