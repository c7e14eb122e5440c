/*
 * Flags payroll items whose TC item code has not been configured.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Impeditivas.Verbas
{
    public class VerbaSIAPNode : CriticaNode<VerbaSIAPDominio>
    {
        public VerbaSIAPNode(IList<CamposCritica> criticas)
            : base("Folha", criticas) { }

        public override void Processar(VerbaSIAPDominio item, int linha)
        {
            // A VerbaTC of zero or below adds a critique naming the row and the GP item code. For
            // example, row 7 and code 120 give "Linha = 7 Verba 120 não foi parametrizada."
            if (item.VerbaTC <= 0)
            {
                string msg = string.Format("Linha = {0} Verba {1} não foi parametrizada.", linha, item.VerbaGP.ToString());

                AdicionaCritica(msg);
            }
        }

    }
}
