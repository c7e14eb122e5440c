/*
 * Gives every event key three stored fields (TpInsc, NrInsc and VersaoLayout) and a computed
 * EnumEvento, which it reads from the digits in the key's own class name. The static extensions
 * turn a ChaveFuncionario into one of the specific worker-event keys. Each conversion serializes
 * the source with Newtonsoft.Json and deserializes the text as the target type. Any properties
 * whose names match are carried over, and each call returns a new object. Properties that exist
 * only on the target start at their defaults, unless the method's extra arguments fill them.
 */
using System;
using System.Text.RegularExpressions;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.Chaves
{
    /// <summary>
    /// Representa a chave dos eventos periódicos e não periódicos
    /// </summary>
    public abstract class ChaveEventoBase : IChaveEvento
    {
        public int TpInsc { get; set; }
        public string NrInsc { get; set; }
        public EnumVersaoLayout VersaoLayout { get; set; }

        /// <summary>
        /// Excluded from JSON, so the conversion round trip carries only stored values, and the new
        /// object works this out again from its own type.
        /// </summary>
        [JsonIgnore]
        public EnumEvento EnumEvento
        {
            get
            {
                // Takes the first run of digits in the runtime type name. For example, ChaveS2230
                // becomes "CHAVES2230", which gives "2230". A name with no digits gives an empty
                // string, so TryParse leaves i at 0.
                var s = Regex.Match(this.GetType().Name.ToUpper(), @"\d+").Value;
                int i = 0;
                int.TryParse(s, out i);

                // Returns the value only when the number is above zero and is a defined member, so
                // 2230 maps to EnumEvento.S2230.
                if (i > 0 && Enum.IsDefined(typeof(EnumEvento), i))
                {
                    return (EnumEvento)i;
                }

                // Reached when the name has no digits, or when its number matches no member of
                // EnumEvento.
                throw new Exception("O objeto à que se refere este Evento não corresponde à nenhum item do EnumEvento.");
            }

        }
    }

    public static class ChaveEventoExtensions
    {
        /// <summary>
        /// The runtime type of obj is what gets serialized, so its extra properties go into the
        /// JSON as well. The target type keeps those whose names it shares and drops the rest.
        /// These include CdEmpresa, CdMatricula, SqContrato, TpInsc, NrInsc and VersaoLayout.
        /// </summary>
        public static ChaveS2200 ToChaveS2200(this ChaveFuncionario obj)
        {
            return Deserialize<ChaveS2200>(Serialize(obj));
        }
        public static ChaveS2205 ToChaveS2205(this ChaveFuncionario obj)
        {
            return Deserialize<ChaveS2205>(Serialize(obj));
        }
        public static ChaveS2206 ToChaveS2206(this ChaveFuncionario obj)
        {
            return Deserialize<ChaveS2206>(Serialize(obj));
        }
        public static ChaveS2230 ToChaveS2230(this ChaveFuncionario obj, DateTime dtIni, DateTime dtFim, int cdMotivoAfast)
        {
            // After the round trip the period fields are still default, so they are set from the
            // arguments. A null obj gives back null, and these assignments then fail.
            ChaveS2230 retorno = Deserialize<ChaveS2230>(Serialize(obj));
            retorno.dtInicioAfastamento = dtIni;
            retorno.dtFimAfastamento = dtFim;
            retorno.CodigoMotivoAfastamento = cdMotivoAfast;

            return retorno;
        }
        public static ChaveS2231 ToChaveS2231(this ChaveFuncionario obj, DateTime dtIni, DateTime dtFim)
        {
            ChaveS2231 retorno = Deserialize<ChaveS2231>(Serialize(obj));
            retorno.DataInicioCedencia = dtIni;
            retorno.DataFimCedencia = dtFim;

            return retorno;
        }
        public static ChaveS2298 ToChaveS2298(this ChaveFuncionario obj, DateTime dtEfetRetorno)
        {
            ChaveS2298 retorno = Deserialize<ChaveS2298>(Serialize(obj));
            retorno.dtEfetRetorno = dtEfetRetorno;

            return retorno;
        }
        public static ChaveS2299 ToChaveS2299(this ChaveFuncionario obj)
        {
            return Deserialize<ChaveS2299>(Serialize(obj));
        }
        public static ChaveS2300 ToChaveS2300(this ChaveFuncionario obj)
        {
            return Deserialize<ChaveS2300>(Serialize(obj));
        }
        public static ChaveS2306 ToChaveS2306(this ChaveFuncionario obj)
        {
            return Deserialize<ChaveS2306>(Serialize(obj));
        }
        public static ChaveS2399 ToChaveS2399(this ChaveFuncionario obj)
        {
            return Deserialize<ChaveS2399>(Serialize(obj));
        }
        public static ChaveS2400 ToChaveS2400(this ChaveFuncionario obj)
        {
            return Deserialize<ChaveS2400>(Serialize(obj));
        }

        /// <summary>
        /// Uses the default Newtonsoft settings, so DateTime values are written as text and read
        /// back when Deserialize runs.
        /// </summary>
        public static string Serialize(object obj)
        {
            return Newtonsoft.Json.JsonConvert.SerializeObject(obj);
        }

        public static T Deserialize<T>(string json)
        {
            return Newtonsoft.Json.JsonConvert.DeserializeObject<T>(json);
        }

    }
}
