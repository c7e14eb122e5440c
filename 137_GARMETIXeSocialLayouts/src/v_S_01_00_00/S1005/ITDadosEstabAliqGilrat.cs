/*
 * Declares aliqRat as an int, two decimal rates marshaled as COM Currency, and two nested process
 * objects typed with concrete classes.
 */
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface ITDadosEstabAliqGilrat
    {
        int aliqRat { get; set; }
        decimal aliqRatAjust
        {
            // Currency marshaling stores the value scaled by 10,000, so only four decimal places
            // survive the trip to a COM client.
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
            [param: MarshalAs(UnmanagedType.Currency)]
            set;
        }
        decimal fap
        {
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
            [param: MarshalAs(UnmanagedType.Currency)]
            set;
        }
        TDadosEstabAliqGilratProcAdmJudFap procAdmJudFap { get; set; }
        TDadosEstabAliqGilratProcAdmJudRat procAdmJudRat { get; set; }
    }
}
