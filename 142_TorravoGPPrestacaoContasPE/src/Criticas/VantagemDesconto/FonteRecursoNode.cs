/*
 * Accepts an earnings or deduction record only when its funding-source code is found by
 * Enums.ValorExisteNoEnum in Enums.FonteRecursoPE; otherwise it adds a critique, then calls
 * base.Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class FonteRecursoNode : CriticaNode<VantagemDescontoDominio>
    {
        public FonteRecursoNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
        {
            
        }

        public override void Processar(VantagemDescontoDominio item, int linha)
        {
            if (!Enums.ValorExisteNoEnum(item.FonteRecurso, typeof(Enums.FonteRecursoPE), true))
            {
                // The message quotes the record's pay-item code, not the rejected funding-source
                // value, and points to the SAGRES budget-unit De-Para screen.
                var erro = $"Campo \"Código Fonte Recurso\" da Verba \"{item.cdVerba}\" deve ser parametrizada na funcionalidade \"SAGRES>De-Para>Unidade Orçamentária\" para o {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)} ";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
