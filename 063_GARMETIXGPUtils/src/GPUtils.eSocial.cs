using System;
using System.Globalization;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// Helpers of the eSocial queue: GP codes turned into eSocial codes, checks and formats of
    /// GP data, and the pacing of sends.
    /// </summary>
    public static partial class GPUtils
    {
        public enum DateInterval
        {
            Day,
            Month,
            Year
        }

        /// <summary>
        /// Whole intervals from inicio to fim, counted as Visual Basic's DateDiff counts them
        /// (months: the difference of the calendar months, whatever the days).
        /// </summary>
        public static long DateDiff(DateInterval intervalo, DateTime inicio, DateTime fim)
        {
            switch (intervalo)
            {
                case DateInterval.Day:
                    return (long)(fim.Date - inicio.Date).TotalDays;
                case DateInterval.Month:
                    return (fim.Year - inicio.Year) * 12L + fim.Month - inicio.Month;
                default:
                    return fim.Year - inicio.Year;
            }
        }

        /// <summary>
        /// When the last event went to the eSocial service, shared by every sender of the process;
        /// before the first send, a day before the process started (the sender counts the gap in
        /// milliseconds as an int, which a wider gap overflows).
        /// </summary>
        public static DateTime DataUltimoEnvio { get; set; } = DateTime.Now.AddDays(-1);

        /// <summary>
        /// Milliseconds to keep between two sends.
        /// </summary>
        public static int IntervaloDeEnvioEntreEventos { get; set; } = 1000;

        /// <summary>
        /// A deep copy of an event's data built by the GP DAOs (ExpandoCustom groups and lists).
        /// </summary>
        public static dynamic Clone(object dados)
        {
            return ExpandoCustom.ClonarValor(dados);
        }

        /// <summary>
        /// Reports an error of the queue for the maker's remote analytics, which is out of reach
        /// here: the report goes to the process's trace listeners instead.
        /// </summary>
        public static void LogRemoto(Exception ex, string nrSerie)
        {
            System.Diagnostics.Trace.TraceError("[{0}] {1}", nrSerie, ex);
        }

        public static int ConverteBooleanParaInt(bool valor)
        {
            return valor ? 1 : 0;
        }

        /// <summary>
        /// Doubles single quotes, so that the text goes inside an SQL literal.
        /// </summary>
        public static string DuplicaAspas(string texto)
        {
            return texto == null ? null : texto.Replace("'", "''");
        }

        /// <summary>
        /// The text without accents: "Certificação" gives "Certificacao".
        /// </summary>
        public static string RemoveCaracteresAcentuados(string texto)
        {
            if (string.IsNullOrEmpty(texto))
                return texto;
            var semAcentos = texto.Normalize(NormalizationForm.FormD)
                                  .Where(c => CharUnicodeInfo.GetUnicodeCategory(c) != UnicodeCategory.NonSpacingMark);
            return new string(semAcentos.ToArray()).Normalize(NormalizationForm.FormC);
        }

        /// <summary>
        /// True for a CPF of 11 digits (mask allowed) whose two check digits are right and that is
        /// not one digit repeated.
        /// </summary>
        public static bool EhCPFValido(string cpf)
        {
            string digitos = new string((cpf ?? string.Empty).Where(char.IsDigit).ToArray());
            if (digitos.Length != 11 || digitos.Distinct().Count() == 1)
                return false;
            for (int tamanho = 9; tamanho <= 10; tamanho++)
            {
                int soma = 0;
                for (int i = 0; i < tamanho; i++)
                    soma += (digitos[i] - '0') * (tamanho + 1 - i);
                int resto = soma * 10 % 11;
                if (resto == 10)
                    resto = 0;
                if (resto != digitos[tamanho] - '0')
                    return false;
            }
            return true;
        }

        /// <summary>
        /// The registration number as GP shows it, the check digit after a dash: 12345 gives
        /// "1234-5".
        /// </summary>
        public static string FormataCdMatricula(this int cdMatricula)
        {
            return string.Format("{0}-{1}", cdMatricula / 10, cdMatricula % 10);
        }

        /// <summary>
        /// eSocial's race/colour code (racaCor) of each GP code in the text: GP keeps 2 white,
        /// 4 black, 8 brown, 6 yellow, 0 indigenous and 9 not informed.
        /// </summary>
        public static byte[] RetornaRacaCoreSocial(string cdRacaCor)
        {
            return (cdRacaCor ?? string.Empty).Trim().Select(RetornaRacaCoreSocial).ToArray();
        }

        public static byte RetornaRacaCoreSocial(char cdRacaCor)
        {
            switch (cdRacaCor)
            {
                case '2': return 1;
                case '4': return 2;
                case '8': return 3;
                case '6': return 4;
                case '0': return 5;
                default: return 6;
            }
        }

        /// <summary>
        /// eSocial's unit of the fixed salary (undSalFixo) of each GP payment type in the text:
        /// H hourly, D daily, M monthly, T by task; any other is "not applicable".
        /// </summary>
        public static byte[] RetornaUnidadePagamento(string tpPagamento)
        {
            return (tpPagamento ?? string.Empty).Trim().Select(RetornaUnidadePagamento).ToArray();
        }

        public static byte RetornaUnidadePagamento(char tpPagamento)
        {
            switch (char.ToUpperInvariant(tpPagamento))
            {
                case 'H': return 1;
                case 'D': return 2;
                case 'M': return 5;
                case 'T': return 6;
                default: return 7;
            }
        }
    }
}
