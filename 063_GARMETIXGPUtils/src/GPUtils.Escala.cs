using System;

namespace GARMETIX.GP.Utils
{
    public static partial class GPUtils
    {
        /// <summary>
        /// The day's name in Portuguese from its DayOfWeek name ("Monday" gives "Segunda-feira");
        /// an unknown name comes back as given.
        /// </summary>
        public static string ObterDiaSemanaEmPtBr(string diaSemana)
        {
            DayOfWeek dia;
            if (!Enum.TryParse(diaSemana, out dia))
                return diaSemana;
            switch (dia)
            {
                case DayOfWeek.Sunday: return "Domingo";
                case DayOfWeek.Monday: return "Segunda-feira";
                case DayOfWeek.Tuesday: return "Terça-feira";
                case DayOfWeek.Wednesday: return "Quarta-feira";
                case DayOfWeek.Thursday: return "Quinta-feira";
                case DayOfWeek.Friday: return "Sexta-feira";
                default: return "Sábado";
            }
        }

        /// <summary>
        /// The situation of a day in a work schedule from its one-letter code, as the schedule
        /// screens show it; an unknown code gives "".
        /// </summary>
        public static string ObterDescricaoSituacao(string cdSituacao)
        {
            switch (cdSituacao)
            {
                case "T": return "Trabalhado";
                case "R": return "Repouso";
                case "C": return "Compensado";
                case "N": return "Não Trabalhado";
                default: return "";
            }
        }
    }
}
