/*
 * Validates the admission date of a Histórico Funcional record. A missing date (DateTime.MinValue)
 * adds a critique, and so does a date after today. The record then goes on to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using System;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
    public class DataAdmissao : CriticaNode<HistoricoFuncionalDominio>
    {
        public DataAdmissao(IList<CamposCritica> criticas)
            : base("Histórico Funcional", criticas)
        {
        }

        public override void Processar(HistoricoFuncionalDominio item, int linha)
        {
            // An unset DateTime counts as blank. MinValue is never later than today, so a blank
            // date gets only this critique and not the future-date one.
            if (item.DataAdmissao == DateTime.MinValue)
            {
                string descricao = string.Format("O campo \"Data de Admissão\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                base.AdicionaCritica(descricao, "", true);
            }

            // Only the date parts are compared, in local time, so any time later today still
            // passes while tomorrow's date fails.
            if (item.DataAdmissao.Date > DateTime.Now.Date)
            {
                string descricao = string.Format("O campo \"Data de Admissão\" deve ter uma data menor ou igual a data atual. {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                base.AdicionaCritica(descricao, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
