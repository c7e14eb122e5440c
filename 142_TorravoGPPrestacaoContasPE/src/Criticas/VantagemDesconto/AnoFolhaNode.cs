/*
 * Adds a critique to an earnings or deduction record whose payroll year lies outside 1 to 9999,
 * then calls base.Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class AnoFolhaNode : CriticaNode<VantagemDescontoDominio>
    {
        public AnoFolhaNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
        {}

        public override void Processar(VantagemDescontoDominio item, int linha)
        {
            // The accepted range is 1 through 9999 inclusive: 0 and 10000 both fail, while 1 and
            // 9999 pass.
            if (item.AnoFolha <= 0 || item.AnoFolha > 9999)
            {
                var erro = $"O campo \"Ano de Geração da Folha\" informado não pode ser menor que 0 ou maior que 9999. {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)}";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
