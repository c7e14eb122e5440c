/*
 * Adds a critique when an earnings or deduction amount is negative, then calls base.Processar with
 * the same record and line.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class ValorVantagemDescontoNode : CriticaNode<VantagemDescontoDominio>
    {
        public ValorVantagemDescontoNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
        { }

        public override void Processar(VantagemDescontoDominio item, int linha)
        {
            // Only values below zero fail: 0 passes, as does any positive amount, and -0.01
            // produces the critique.
            if (item.ValorVantagemDesconto < 0)
            {
                var erro = $"O campo \"Valor da Vantagem ou Desconto\" não deve ser negativo. {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)}";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
