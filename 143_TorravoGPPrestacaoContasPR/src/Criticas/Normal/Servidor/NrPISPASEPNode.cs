/*
 * Validates the PIS/PASEP number only for Ativo servers. The rule is left to ValidaPis.IsPis, and
 * one message is added when it returns false. Inativo and Pensionista records are not checked,
 * whatever their number holds.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;
using static Torravo.GP.PrestacaoContas.Utils.ValidaPIS;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class NrPISPASEPNode : CriticaNode<ServidorDominio>
    {
        public NrPISPASEPNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Ativo)
            {
                // A missing number gets no separate message; whether it is reported depends only
                // on IsPis.
                if (!ValidaPis.IsPis(item.NrPISPASEP))
                {
                    string erro = string.Format("O \"PIS/PASEP\" informado é inválido. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
            }


            base.Processar(item, linha);

        }
    }
}
