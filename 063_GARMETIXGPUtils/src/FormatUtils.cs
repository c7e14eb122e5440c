using System.Linq;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// Formats the registration and phone numbers that the GP database keeps as numbers or masked
    /// text into what the eSocial layouts take.
    /// </summary>
    public static class FormatUtils
    {
        /// <summary>
        /// The CPF's 11 digits, zero-padded on the left; with semMascara false, as 000.000.000-00.
        /// </summary>
        public static string FormataCPF(string cpf, bool semMascara)
        {
            string digitos = SomenteDigitos(cpf).PadLeft(11, '0');
            if (semMascara)
                return digitos;
            return string.Format("{0}.{1}.{2}-{3}", digitos.Substring(0, 3), digitos.Substring(3, 3), digitos.Substring(6, 3), digitos.Substring(9, 2));
        }

        /// <summary>
        /// The CNPJ's 14 digits, zero-padded on the left; with semMascara false, as
        /// 00.000.000/0000-00.
        /// </summary>
        public static string FormataCNPJ(string cnpj, bool semMascara)
        {
            string digitos = SomenteDigitos(cnpj).PadLeft(14, '0');
            if (semMascara)
                return digitos;
            return string.Format("{0}.{1}.{2}/{3}-{4}", digitos.Substring(0, 2), digitos.Substring(2, 3), digitos.Substring(5, 3), digitos.Substring(8, 4), digitos.Substring(12, 2));
        }

        public static string FormataCNPJ(double cnpj, bool semMascara)
        {
            return FormataCNPJ(cnpj.ToString("0"), semMascara);
        }

        /// <summary>
        /// The phone number's digits alone: "(41) 3333-4444" gives "4133334444".
        /// </summary>
        public static string RetirarMascaraTelefone(string telefone)
        {
            return SomenteDigitos(telefone);
        }

        private static string SomenteDigitos(string valor)
        {
            return new string((valor ?? string.Empty).Where(char.IsDigit).ToArray());
        }
    }
}
