/*
 * Checks that a vínculo record's admission date is set and not in the future, then passes the
 * record on to base.Processar.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    using System;
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class DataAdmissaoNode : CriticaNode<VinculoDominio>
    {
        public DataAdmissaoNode(IList<CamposCritica> criticas)
            : base("Vínculo", criticas)
        {
        }

        public override void Processar(VinculoDominio item, int linha)
        {
            // An unset date (DateTime.MinValue) triggers only this critique, because MinValue is
            // never after today.
            if (item.DataAdmissao == DateTime.MinValue)
            {
                string mensagem = string.Format("O campo \"Data de Admissão\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosServidorCriticaVinculo(item));
                this.AdicionaCritica(mensagem, "", true);
            }

            // Only the date parts are compared against local DateTime.Now. An admission dated
            // today passes, and one dated tomorrow fails.
            if (item.DataAdmissao.Date > DateTime.Now.Date)
            {
                var mensagem = string.Format("O campo \"Data de Admissão\" deve ter uma data menor ou igual a data atual. {0}", CriticasUtils.ObtemStringDadosServidorCriticaVinculo(item));
                this.AdicionaCritica(mensagem, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
