using System.Linq;

namespace Torravo.GP.PrestacaoContas.Utils
{
    public static class ValidaCPF
    {
        /// <summary>
        /// True for a CPF of 11 digits, with or without its dots and dash, whose two check digits
        /// match (weights 10..2 and 11..2, remainder below 2 gives 0). Null, blank, other lengths
        /// and the repeated-digit numbers such as 111.111.111-11 are not valid.
        /// </summary>
        public static bool IsCpf(string cpf)
        {
            if (string.IsNullOrWhiteSpace(cpf))
                return false;

            cpf = cpf.Trim().Replace(".", "").Replace("-", "");

            if (cpf.Length != 11 || !cpf.All(char.IsDigit))
                return false;

            if (cpf.Distinct().Count() == 1)
                return false;

            return cpf[9] == DigitoVerificador(cpf, 9) && cpf[10] == DigitoVerificador(cpf, 10);
        }

        /// <summary>
        /// Check digit over the first quantidade digits, weights from quantidade + 1 down to 2.
        /// </summary>
        /// <summary>
        /// A CPF kept as a number: the leading zeros it lost are put back before the check, so
        /// 1234567890 is checked as "01234567890".
        /// </summary>
        public static bool IsCpf(decimal cpf)
        {
            return IsCpf(cpf.ToString("00000000000"));
        }

        /// <summary>
        /// The 11 digits of a CPF kept as a number, e.g. 1234567890 gives "01234567890".
        /// </summary>
        public static string FormataCPF(double cpf)
        {
            return cpf.ToString("00000000000");
        }

        private static char DigitoVerificador(string cpf, int quantidade)
        {
            int soma = 0;
            for (int i = 0; i < quantidade; i++)
                soma += (cpf[i] - '0') * (quantidade + 1 - i);

            int resto = soma % 11;
            return resto < 2 ? '0' : (char)('0' + (11 - resto));
        }
    }
}
