/*
 * Fills a TRemun from the event's worker data: fixed salary, its payment unit and an optional
 * variable-salary description.
 */
#pragma warning disable CS1591

using Dapper;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.Utils;
using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region   Remuneração
        private GARMETIX.eSocial.Layouts.Comuns.TRemun PreencherRemuneracao(dynamic eventoProcessar)
        {
            GARMETIX.eSocial.Layouts.Comuns.TRemun remuneracao = new GARMETIX.eSocial.Layouts.Comuns.TRemun();

            // Stays 0 when the salary is missing, zero or negative; otherwise it is rounded, e.g.
            // 1234.567 becomes 1234.57.
            decimal vrSalFx = 0;

            byte undSalFixo = 0;

            // Campo que recebera o valor de remuneracao do servidor
            if (eventoProcessar?.trabalhador?.vrSalFx != null && eventoProcessar?.trabalhador?.vrSalFx > 0)
                vrSalFx = Math.Round(eventoProcessar.trabalhador.vrSalFx, 2);

            if (eventoProcessar?.trabalhador?.undSalFixo != null)
            {
                // Only the first character of the unit text is passed, so an empty string makes
                // the index throw.
                undSalFixo = GPUtils.RetornaUnidadePagamento(((string)eventoProcessar.trabalhador.undSalFixo)[0]);
            }

            remuneracao.vrSalFx = vrSalFx;

            // A unit read from the event is dropped when there is no positive salary.
            if (vrSalFx > 0)
                remuneracao.undSalFixo = undSalFixo;
            else
                remuneracao.undSalFixo = 7; // Não se aplica

       
            // Unlike the checks above, trabalhador is read here without null guards.
            if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.dscSalVar))
            {
               remuneracao.dscSalVar = (string)eventoProcessar.trabalhador.dscSalVar;
            }

            return remuneracao;
        }
        #endregion
    }
}
#pragma warning restore CS1591
