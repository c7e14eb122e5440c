/*
 * Plain record of a returned message about a contributor, holding the year, bimestre, registration
 * number, return code, inclusion date and description. Its two public constructors differ only in
 * whether a return code is supplied, and neither validates its arguments.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class MensagemRetornoContribuinte : EntidadeBase
    {
        public virtual short Ano { get; set; }
        public virtual short Bimestre { get; set; }
        public virtual string NrMatriculaContribuinte { get; set; }
        public virtual long CodigoRetornoTCE { get; set; }
        public virtual DateTime DtInclusao { get; set; }
        public virtual string Descricao { get; set; }

        protected MensagemRetornoContribuinte() { }

        /// <summary>
        /// Takes no return code, so CodigoRetornoTCE stays at 0.
        /// </summary>
        public MensagemRetornoContribuinte(short ano,
                                           short bimestre,
                                           string nrMatriculaContribuinte,
                                           DateTime dtInclusao,
                                           string descricao
                                           )
        {
            Ano = ano;
            Bimestre = bimestre;
            NrMatriculaContribuinte = nrMatriculaContribuinte;
            DtInclusao = dtInclusao;
            Descricao = descricao;
        }

        /// <summary>
        /// Same as the five-argument constructor, but also stores the return code.
        /// </summary>
        public MensagemRetornoContribuinte(short ano,
                                           short bimestre,
                                           string nrMatriculaContribuinte,
                                           DateTime dtInclusao,
                                           string descricao,
                                           long codigoRetornoTCE
        )
        {
            Ano = ano;
            Bimestre = bimestre;
            NrMatriculaContribuinte = nrMatriculaContribuinte;
            DtInclusao = dtInclusao;
            Descricao = descricao;
            CodigoRetornoTCE = codigoRetornoTCE;
        }
    }
}
