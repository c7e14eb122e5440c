/*
 * Holds the run's configuration strings and exposes ObjetosParametros, which parses the
 * ParametrosJson text with Newtonsoft.Json each time it is read.
 */
using Newtonsoft.Json;
using Torravo.GP.PrestacaoContas.PR.ParametroJson;

namespace Torravo.GP.PrestacaoContas.PR
{
    public class ParametrosParana : IParametrosParana
    {
        public string ConnectionString { get; set; }

        public string Estado { get; set; }

        public string Arquivo { get; set; }

        public string Diretorio { get; set; }

        public string ParametrosJson { get; set; }

        public ParametrosJson ObjetosParametros {
            get
            {
                // A null or empty ParametrosJson gives a default-constructed object, so callers
                // get an object back in that case instead of an exception.
                if (string.IsNullOrEmpty(ParametrosJson))
                    return new ParametrosJson();
                try
                {
                    // Nothing is cached, so each access deserializes the JSON again and returns a
                    // new object.
                    return JsonConvert.DeserializeObject<ParametrosJson>(ParametrosJson);
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }
            }
        }
    }
}
