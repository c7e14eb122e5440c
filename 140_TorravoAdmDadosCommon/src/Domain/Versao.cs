/*
 * Plain data holder with an integer Id, an integer code, a SQL file name, a date and a library
 * string.
 */
using System;

namespace Torravo.AdmDados.Common.Domain
{
    public class Versao
    {
        public int Id { get; set; }
        public int CodigoVersao { get; set; }
        public string FileNameSQL { get; set; }
        public DateTime  DataVersao { get; set; }
        public string VersaoBiblioteca { get; set; }
    }
}
