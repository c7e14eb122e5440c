/*
 * Accepts an earnings or deduction record only when its link type is found by
 * Enums.ValorExisteNoEnum in Enums.TipoVinculoPE; otherwise it adds a critique quoting the value,
 * then calls base.Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class TipoVinculoPublicoNode : CriticaNode<VantagemDescontoDominio>
    {
        public TipoVinculoPublicoNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
        {}

        public override void Processar(VantagemDescontoDominio item, int linha)
        {
            if (!Enums.ValorExisteNoEnum(item.TipoVinculo, typeof(Enums.TipoVinculoPE), true))
            {
                var erro = $"Foi informado \"{item.TipoVinculo}\" para o campo \"Identificação do Tipo de vínculo público\", este é um valor inválido, verifique o vínculo entre a Tabela De-Para com SAGRES. {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)}";

                // The second argument names the SAGRES De-Para link-type screen, the same place
                // the message tells the user to check the mapping.
                AdicionaCritica(erro, "SAGRES>De-Para>Tipo de Vínculo", true);
            }

            base.Processar(item, linha);
        }
    }
}
