/*
 * Validates the movement date of a Histórico Funcional record, adding a critique when it is unset
 * (DateTime.MinValue) or later than today, and then passing the record to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using System;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
    public class DataMovimentacaoNode : CriticaNode<HistoricoFuncionalDominio>
    {
        public DataMovimentacaoNode(IList<CamposCritica> criticas)
            : base("Histórico Funcional", criticas)
        {
        }

        public override void Processar(HistoricoFuncionalDominio item, int linha)
        {
            if (item.DataMovimentacao == DateTime.MinValue)
            {
                string descricao = string.Format("O campo \"Data da Movimentação\" está em branco porém é um campo obrigatório. {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                // This critique uses the one-argument AdicionaCritica overload, unlike the
                // future-date critique below, which passes an empty hint and true.
                base.AdicionaCritica(descricao);
            }

            // A blank MinValue date is never later than today, so it triggers only the critique
            // above; a date one day ahead triggers only this one.
            if (item.DataMovimentacao.Date > DateTime.Now.Date)
            {
                string descricao = string.Format("O campo \"Data da Movimentação\" deve ter uma data menor ou igual a data atual. {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                base.AdicionaCritica(descricao, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
