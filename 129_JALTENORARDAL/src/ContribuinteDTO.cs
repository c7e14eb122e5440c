/*
 * Holds one contribuinte record; Codigo is a double and NovoCodigo a string, so comparing the two
 * codes needs a conversion.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class ContribuinteDTO
    {
        public double Codigo { get; set; }
        public DateTime DataAtualizacao { get; set; }
        public string NaturezaJuridica { get; set; }
        public long NumeroCPFCNPJ { get; set; }
        public string Nome { get; set; }
        public char CadastroAtivo { get; set; }
        public string NovoCodigo { get; set; }
    }
}
