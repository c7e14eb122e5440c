using System.Linq;

namespace Torravo.GP.PrestacaoContas.Utils
{
    /// <summary>
    /// Text forms of the values written into the files and critique messages.
    /// </summary>
    public static class Formatar
    {
        /// <summary>
        /// Keeps only the digits and left-pads them with zeros to the 11 of a CPF, e.g.
        /// "123.456.789-09" and "12345678909" give "12345678909", 1234567890 gives "01234567890".
        /// Null stays null.
        /// </summary>
        public static string FormataCPF(string cpf)
        {
            if (cpf == null)
            {
                return null;
            }

            return new string(cpf.Where(char.IsDigit).ToArray()).PadLeft(11, '0');
        }

        /// <summary>
        /// The CPF as people read it, e.g. "12345678909" gives "123.456.789-09" and 1234567890
        /// gives "012.345.678-90". A value of more than 11 digits is returned as it came.
        /// </summary>
        public static string AplicaMascaraCPF(string cpf)
        {
            string digitos = FormataCPF(cpf);
            if (digitos == null || digitos.Length != 11)
            {
                return cpf;
            }

            return string.Format("{0}.{1}.{2}-{3}", digitos.Substring(0, 3), digitos.Substring(3, 3), digitos.Substring(6, 3), digitos.Substring(9, 2));
        }

        /// <summary>
        /// The contest code keeps number and year as NNNNAAAA (shown as "0000/0000"), so 12019 is
        /// edital 1 of 2019.
        /// </summary>
        public static string BuscarNroEditalConcursoPublico(int codigoNumeroAno)
        {
            return (codigoNumeroAno / 10000).ToString();
        }

        public static string BuscarAnoEditalConcursoPublico(int codigoNumeroAno)
        {
            return (codigoNumeroAno % 10000).ToString();
        }
    }
}
