/*
 * Accepts an earnings or deduction record only when its payroll type is found by
 * Enums.ValorExisteNoEnum in Enums.TipoFolhaPE; otherwise it adds a critique quoting the rejected
 * value, then calls base.Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class TipoFolhaNode : CriticaNode<VantagemDescontoDominio>
    {
        public TipoFolhaNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
        {}

        public override void Processar(VantagemDescontoDominio item, int linha)
        {
            if (!Enums.ValorExisteNoEnum(item.TipoFolha, typeof(Enums.TipoFolhaPE), true))
            {
                var erro = $"Foi informado \"{item.TipoFolha}\" para o campo \"Tipo de Folha\" este é um valor inválido. {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)}";

                // No hint is passed, unlike the link-type node, which points the user to a De-Para
                // screen.
                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
