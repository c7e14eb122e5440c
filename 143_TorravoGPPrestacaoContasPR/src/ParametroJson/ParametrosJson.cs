using System;
using System.Collections.Generic;
using System.Globalization;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace Torravo.GP.PrestacaoContas.PR.ParametroJson
{
    /// <summary>
    /// The run parameters sent by the GP as JSON (clsTCPRInterop), one group per file kind; a
    /// group the run does not send stays null.
    /// </summary>
    public class ParametrosJson
    {
        public InscritosParametros InscritosParametros { get; set; }
        public FolhaParametros FolhaParametros { get; set; }
        public HistoricoFuncionalParametros HistoricoFuncionalParametros { get; set; }
    }

    /// <summary>
    /// The contests chosen for the Inscritos file, e.g. {'CamposFiltroSql':[{'CdTipoConcurso':'0','CdNroAno':'12018'}]}.
    /// </summary>
    public class InscritosParametros
    {
        public List<CamposFiltroSql> CamposFiltroSql { get; set; }
    }

    /// <summary>
    /// One contest of the filter: its type and its number/year code.
    /// </summary>
    public class CamposFiltroSql
    {
        public int CdTipoConcurso { get; set; }
        public int CdNroAno { get; set; }
    }

    /// <summary>
    /// Payroll type ("1" normal general, "2" complementary, "3" normal specific) and the month,
    /// sent as 'DataDe' and 'DataAte' in day/month/year.
    /// </summary>
    public class FolhaParametros
    {
        public string TipoFolha { get; set; }

        [JsonProperty("DataDe")]
        [JsonConverter(typeof(DataBrasileiraConverter))]
        public DateTime DataInicio { get; set; }

        [JsonProperty("DataAte")]
        [JsonConverter(typeof(DataBrasileiraConverter))]
        public DateTime DataFim { get; set; }
    }

    /// <summary>
    /// Period of the career-history files, sent as 'DataDe' and 'DataAte' in day/month/year.
    /// </summary>
    public class HistoricoFuncionalParametros
    {
        [JsonProperty("DataDe")]
        [JsonConverter(typeof(DataBrasileiraConverter))]
        public DateTime DataInicio { get; set; }

        [JsonProperty("DataAte")]
        [JsonConverter(typeof(DataBrasileiraConverter))]
        public DateTime DataFim { get; set; }
    }

    /// <summary>
    /// Reads the dates as the GP writes them, in the pt-BR form (e.g. "31/03/2024", with or
    /// without the time), whatever the culture of the machine.
    /// </summary>
    public class DataBrasileiraConverter : IsoDateTimeConverter
    {
        public DataBrasileiraConverter()
        {
            Culture = CultureInfo.GetCultureInfo("pt-BR");
        }
    }
}
