/*
 * Links a cadastro type and inscription key to a contribuinte code, stamped with DataAlteracao;
 * CodigoContribuinte is a double, as ContribuinteDTO.Codigo is.
 */
using System;

namespace JALTENOR.AR.DAL.DTOs
{
    public class PropriedadeImobiliariaDTO
    {
        public short CodTipoCadastro { get; set; }
        public string CodigoChaveInscricao { get; set; }
        public double CodigoContribuinte { get; set; }
        public DateTime DataAlteracao { get; set; }
        public string TipoCondicaoContribuinte { get; set; }
    }
}
