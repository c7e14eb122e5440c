/*
 * Holds one absence period of a contract, identified by CdMatricula and SqContrato, and derives
 * from its eSocial reason code a temporary-absence type and whether the period is in force on a
 * given date.
 */
using System;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.Model
{
    public class AfastamentoESocial
    {
        public int CdMatricula { get; set; }
        public int SqContrato { get; set; }
        public DateTime Inicio { get; set; }
        public DateTime Fim { get; set; }
        public int CodigoMotivoESocial { get; set; }

        /// <summary>
        /// Not cached: every read calls EventoUtils.BuscarTipoAfastamentoTemporario with the
        /// current CodigoMotivoESocial.
        /// </summary>
        public TipoGeracaoAfastTemporario TipoAfastamento
        {
            get
            {
                return EventoUtils.BuscarTipoAfastamentoTemporario(CodigoMotivoESocial);
            }
        }

        public bool EhVigente
        {
            get
            {
                // DateTime.Now includes the time of day, so a Fim stored at midnight stops
                // matching once that day begins.
                return VigenteEm(DateTime.Now);
            }
        }

        public bool VigenteEm(DateTime data)
        {
            // Both bounds are inclusive: a period from day 1 to day 10 is in force on day 1 and on
            // day 10 itself.
            return Inicio <= data && Fim >= data;
        }

        public override string ToString()
        {
            // Building this string also reads TipoAfastamento, so it runs the same reason-code
            // lookup.
            return $"CdMatricula: {CdMatricula} | SqContrato: {SqContrato} | Inicio: {Inicio} | Fim: {Fim} | CodMotivo: {CodigoMotivoESocial} | Tipo: {TipoAfastamento} ";
        }
    }
}
