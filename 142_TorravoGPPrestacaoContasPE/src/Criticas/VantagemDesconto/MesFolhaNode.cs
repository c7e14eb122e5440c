/*
 * Adds a critique to an earnings or deduction record whose payroll month is outside 1 to 12, then
 * calls base.Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class MesFolhaNode : CriticaNode<VantagemDescontoDominio>
    {
        public MesFolhaNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
        {}

        public override void Processar(VantagemDescontoDominio item, int linha)
        {
            // Accepts 1 through 12 inclusive: 0 and 13 each produce the critique, while 1 and 12
            // pass.
            if (item.MesFolha < 1 || item.MesFolha > 12)
            {
                var erro = $"O campo \"Mês de Geração da Folha\" informado não pode ser menor que 1 ou maior que 12. {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)}";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
