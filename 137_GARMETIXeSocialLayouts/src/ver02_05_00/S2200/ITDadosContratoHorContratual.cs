/*
 * Declares the horContratual fields. horario is a THorario list that may be null or empty,
 * qtdHrsSem is a decimal, tmpParc is an int, and tpJornada is a byte limited to 0 through 255.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using Newtonsoft.Json;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    public interface ITDadosContratoHorContratual
    {
        string dscTpJorn { get; set; }
        List<THorario> horario { get; set; }
        decimal qtdHrsSem { get; set; }
        int tmpParc { get; set; }
        byte tpJornada { get; set; }
    }
}
