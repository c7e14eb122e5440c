/*
 * Maps one key/value row of eSocial_Parametros_Extrator, with an observation text, through
 * Dapper.Contrib.
 */
using Dapper.Contrib.Extensions;

namespace GARMETIX.eSocial.Model
{
    [Table("eSocial_Parametros_Extrator")]
    public class ESocialParametrosExtrator
    {
        /// <summary>
        /// ExplicitKey means the caller supplies Chave; it is not generated on insert.
        /// </summary>
        [ExplicitKey]
        public string Chave { get; set; }

        public string Valor { get; set; }

        public string Observacao { get; set; }
    }
}
