/*
 * Describes a two-month period by its number and its first and last dates, either given directly
 * or derived from a number from 1 to 6 and a year.
 */
namespace JALTENOR.AR
{
    public class Bimestre
    {
        /// <summary>
        /// Keeps the given dates as they are, with no check that they match the number.
        /// </summary>
        public Bimestre(int numero, System.DateTime dataInicial, System.DateTime dataFinal)
        {
            this.Numero = numero;
            this.DataInicial = dataInicial;
            this.DataFinal = dataFinal;
        }

        public Bimestre(int numero, int ano)
        {
            // Numero must be set before the date helpers run, because both switch on this property
            // rather than on their numero parameter. A value outside 1 to 6 throws.
            this.Numero = numero;
            this.DataInicial = this.ObterDataInicio(numero, ano);
            this.DataFinal = this.ObterDataFim(numero, ano);
        }

        public int Numero { get; set; }

        public System.DateTime DataInicial { get; set; }

        public System.DateTime DataFinal { get; set; }

        private System.DateTime ObterDataInicio(int numero, int ano)
        {
            switch (this.Numero)
            {
                case 1:
                    return new System.DateTime(ano, 1, 1);
                case 2:
                    return new System.DateTime(ano, 3, 1);
                case 3:
                    return new System.DateTime(ano, 5, 1);
                case 4:
                    return new System.DateTime(ano, 7, 1);
                case 5:
                    return new System.DateTime(ano, 9, 1);
                case 6:
                    return new System.DateTime(ano, 11, 1);
                default:
                    throw new System.Exception("Número do bimestre inválido.");
            }
        }

        private System.DateTime ObterDataFim(int numero, int ano)
        {
            switch (this.Numero)
            {
                case 1:
                    // Each end date is the first day of the next period minus one day, so the
                    // first period ends on 28 or 29 February as the year dictates. The sixth
                    // period ends on 31 December directly.
                    return new System.DateTime(ano, 03, 01).AddDays(-1);
                case 2:
                    return new System.DateTime(ano, 05, 01).AddDays(-1);
                case 3:
                    return new System.DateTime(ano, 07, 01).AddDays(-1);
                case 4:
                    return new System.DateTime(ano, 09, 01).AddDays(-1);
                case 5:
                    return new System.DateTime(ano, 11, 01).AddDays(-1);
                case 6:
                    return new System.DateTime(ano, 12, 31);
                default:
                    throw new System.Exception("Número do bimestre inválido.");
            }
        }
    }
}
