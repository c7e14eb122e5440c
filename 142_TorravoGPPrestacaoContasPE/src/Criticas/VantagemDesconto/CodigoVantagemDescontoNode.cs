/*
 * Rejects an earnings or deduction record whose pay-item code is zero or negative, then calls
 * base.Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class CodigoVantagemDescontoNode : CriticaNode<VantagemDescontoDominio>
    {
        public CodigoVantagemDescontoNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
        {}

        public override void Processar(VantagemDescontoDominio item, int linha)
        {
            // Any positive code passes, with no lookup: 1 is accepted, while 0 and -7 each produce
            // the critique.
            if (item.cdVerba <= 0)
            {
                var erro = $"Campo \"Código Vantagem Desconto(Verba)\" inválido \" {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)} ";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
