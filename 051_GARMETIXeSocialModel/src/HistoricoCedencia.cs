/*
 * Maps a row of HistoricoCedencia through Dapper.Contrib: one cession period of a contract, with
 * origin and cession locations, the entity and its contract, and eSocial registration, admission
 * date and category.
 */
using System;
using Dapper.Contrib.Extensions;

namespace GARMETIX.eSocial.Model
{
    [Table("HistoricoCedencia")]
    public class HistoricoCedencia
    {
        /// <summary>
        /// cdMatricula, sqContrato and dtInicio form a caller-supplied composite key, and all three
        /// go into the WHERE clause of Dapper.Contrib updates and deletes.
        /// </summary>
        [ExplicitKey]
        public int cdMatricula { get; set; }

        [ExplicitKey]
        public int sqContrato { get; set; }
        
        [ExplicitKey]
        public DateTime dtInicio { get; set; }
        /// <summary>
        /// dtFim is not part of the key, so an update can change it in place.
        /// </summary>
        public DateTime dtFim { get; set; }
        public int cdLocalOrigem { get; set; }
        public int cdLocalCedencia { get; set; }
        public int cdEntidade { get; set; }
        public int inCedido { get; set; }
        public int inPagamento { get; set; }
        public int cdMatriculaEntidade { get; set; }
        public int sqContratoEntidade { get; set; }
        public int cdAfastamento { get; set; }
        public string dsObservacao { get; set; }
        public string CD_MATRICULA_ESOCIAL { get; set; }
        public DateTime DT_ADMISSAO_ESOCIAL { get; set; }
        public int CD_CATEGORIA_ESOCIAL { get; set; }
    }
}
