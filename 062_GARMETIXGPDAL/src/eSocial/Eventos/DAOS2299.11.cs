/*
 * Reads fields off a dynamic event object: one helper turns an optional food percentage into a
 * decimal, and the other decides whether the termination-payments group is generated, returning
 * false on either of two exclusions.
 */
namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using GARMETIX.eSocial.Utils;
    using GARMETIX.GP.DAL;
    using GARMETIX.eSocial.GP.DAL;
    using GARMETIX.GP.Utils;
    using NLog;

    public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
    {
        protected decimal ObterPercAliment(dynamic vlrPercAlimeDinam)
        {
            // Zero is returned when the dynamic value is null.
            decimal percentualAlimentacao = 0;

            if (vlrPercAlimeDinam != null)
                percentualAlimentacao = (decimal)vlrPercAlimeDinam;

            return percentualAlimentacao;
        }

        private bool DeveGerarGrupoVerbasResc(dynamic evt)
        {
            if (evt.ideVinculo.tpRegTrab != null)
            {
                // Only the first character of the regime code is passed to the mapping.
                string _tpReg = evt.ideVinculo.tpRegTrab;
                /* Quando o vinculo for regime de trabalho estatutario  */
                if (GARMETIX.eSocial.Utils.EventoUtils.RetornaTipoRegimeTrabalho(_tpReg[0]) == 2)
                {
                    return false;
                }
            }
            if (evt.infoDeslig.mtvDeslig != null && !GARMETIX.GP.Utils.IntExtensions.IsNullOrMinValue((int)evt.infoDeslig.mtvDeslig))
            {
                int _mtvDeslig = 0;
                // Any termination reason in this list suppresses the group. For example, 25
                // returns false, while 10 falls through to true.
                System.Collections.Generic.List<int> ListaMotivoDesligamentoSemVerbasResc = new System.Collections.Generic.List<int>() { 11, 12, 13, 25, 28, 29, 30, 34, 36 };
                _mtvDeslig = (int)evt.infoDeslig.mtvDeslig;
                if (ListaMotivoDesligamentoSemVerbasResc.Contains(_mtvDeslig))
                {
                    return false;
                }
            }

            // Reached when neither check excludes the group, including when both fields are null.
            return true;
        }
    }
}
