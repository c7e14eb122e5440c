/*
 * Data record for one dependant correction, keyed by cdEmpresa and cdPessoaDependente. It holds
 * three parallel groups of server CPF, registration, cargo, bond type, admission date, name and
 * birth date. Antigo and Novo describe a change, Novo alone an insertion, and Exclusao a removal.
 * DependenteCorrecaoDominioAux fills the groups. All fields are reference or nullable types, so
 * groups left unset stay null.
 */
using System;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class DependenteCorrecaoDominio
    {
        public int cdEmpresa { get; set; }
        public string cdPessoaDependente { get; set; }

        public string CPFServidorAntigo { get; set; }
        public string MatriculaAntigo { get; set; }
        public string CodigoCargoAntigo { get; set; }
        public string TipoVinculoAntigo { get; set; }
        public DateTime? DataAdmissaoAntigo { get; set; }
        public string NomeAntigo { get; set; }
        public DateTime? DataNascimentoAntigo { get; set; }

        public string CPFServidorNovo { get; set; }
        public string MatriculaNovo { get; set; }
        public string CodigoCargoNovo { get; set; }
        public string TipoVinculoNovo { get; set; }
        public DateTime? DataAdmissaoNovo { get; set; }
        public string NomeNovo { get; set; }
        public DateTime? DataNascimentoNovo { get; set; }

        public string CPFServidorExclusao { get; set; }
        public string MatriculaExclusao { get; set; }
        public string CodigoCargoExclusao { get; set; }
        public string TipoVinculoExclusao { get; set; }
        public DateTime? DataAdmissaoExclusao { get; set; }
        public string NomeExclusao { get; set; }
        public DateTime? DataNascimentoExclusao { get; set; }
    }
}
