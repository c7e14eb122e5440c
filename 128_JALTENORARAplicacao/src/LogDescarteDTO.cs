/*
 * Carries one discard log entry: the year and bimester it covers, the user's code and name, and
 * its date and time.
 */
using System;

namespace JALTENOR.AR.Aplicacao
{
    public class LogDescarteDTO
    {
        public short ANO { get; set; }
        public short BIMESTRE { get; set; }
        public short CODIGO_USUARIO { get; set; }
        public string NOME_USUARIO { get; set; }
        public DateTime DATA_HORA { get; set; }
    }
}
