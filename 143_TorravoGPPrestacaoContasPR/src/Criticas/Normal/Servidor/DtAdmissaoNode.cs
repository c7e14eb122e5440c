/*
 * For Ativo servers only, this node runs three independent admission-date tests, and each can add
 * a message: the date is set, it is not in the future, and it is after the birth date. Records in
 * other situations go straight to base.Processar.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class DtAdmissaoNode : CriticaNode<ServidorDominio>
    {
        public DtAdmissaoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Ativo)
            {
                // DateTime.MinValue marks an unset date. That value also satisfies the birth-date
                // test below whenever DataNascimento holds a date, so a blank admission produces
                // two messages.
                if (item.DtAdmissao == DateTime.MinValue)
                {
                    string erro = string.Format("O campo \"Data de Admissão\" está em branco porém é requerido quando a situação do servidor é \"Ativo\". {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }

                // The comparison is by calendar day against the local clock, so an admission later
                // today is still accepted.
                if (item.DtAdmissao.Date > DateTime.Now.Date)
                {
                    string erro = string.Format("O campo \"Data de Admissão\" deve ter uma data menor ou igual a data atual. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }

                // An admission on the same calendar day as the birth is always rejected, whatever
                // time DataNascimento carries.
                if (item.DtAdmissao.Date <= item.DataNascimento)
                {
                    string erro = string.Format("O campo \"Data de Admissão\" deve ter uma data maior que a data de nascimento do servidor. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
            }

            base.Processar(item, linha);
        }
    }
}
