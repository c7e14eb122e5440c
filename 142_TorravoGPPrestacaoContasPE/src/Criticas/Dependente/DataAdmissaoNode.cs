/*
 * Validates the servidor's admission date on a dependent row. A missing date and a date after
 * today each produce a critica, and the row then goes to the base node.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    public class DataAdmissaoNode : CriticaNode<DependenteDominio>
    {
        public DataAdmissaoNode(IList<CamposCritica> criticas) : base("Dependente", criticas) { }

        public override void Processar(DependenteDominio item, int linha)
        {
            // DateTime.MinValue marks an absent date. Such a row gets only this critica, because
            // MinValue is never after today.
            if (item.DataAdmissao == DateTime.MinValue)
            {
                string msgErro = $"O campo \"Data de Admissão\" é obrigatório. {CriticasUtils.ObtemStringDadosServidorCriticaDependente(item)}";
                base.AdicionaCritica(msgErro,"",true);
            }
            // Only dates are compared, so a time later today passes. A value dated tomorrow gets
            // this second critica.
            if (item.DataAdmissao.Date > DateTime.Now.Date)
            {
                string msgErro2 = $"O campo \"Data de Admissão\" deve ter uma data menor ou igual a data atual. {CriticasUtils.ObtemStringDadosServidorCriticaDependenteMatricula(item)}";
                base.AdicionaCritica(msgErro2, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
