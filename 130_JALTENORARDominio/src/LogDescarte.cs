/*
 * Plain data holder with a year, bimestre, user code and name and a timestamp; it has no logic or
 * validation.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class LogDescarte : EntidadeBase
    {
        public virtual short Ano { get; set; }
        public virtual short Bimestre { get; set; }
        public virtual short CodigoUsuario { get; set; }
        public virtual string NomeUsuario { get; set; }
        public virtual DateTime DataHora { get; set; }
    }
}
