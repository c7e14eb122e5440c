/*
 * Checks that each dependent row has a valid servidor CPF. When ValidaCPF.IsCpf rejects
 * CPFServidor, it records a critica that includes the servidor data and matrícula from the helper,
 * then passes the row on.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    public class CPFServidorNode : CriticaNode<DependenteDominio>
    {
        public CPFServidorNode(IList<CamposCritica> criticas) : base("Dependente", criticas) { }

        public override void Processar(DependenteDominio item, int linha)
        {
            if (!ValidaCPF.IsCpf(item.CPFServidor))
            {
                string msgErro = $"O campo \"Nº do CPF do servidor ou pensionista\" não possui um CPF válido. {CriticasUtils.ObtemStringDadosServidorCriticaDependenteMatricula(item)}";
                base.AdicionaCritica(msgErro, "Informe um CPF válido", true);
            }
            // This runs whether or not the CPF failed, so rows with a bad CPF still reach the base
            // handling.
            base.Processar(item, linha);
        }
    }
}
