/*
 * Plain data holder for one payroll (folha) header: entity, payroll type code, month, year,
 * payment date and a CPF, held as ulong.
 */
using System;

namespace Torravo.GP.PrestacaoContas.PR.Dominio.Folha
{
    public class FolhaDominio
    {
        public int IdEntidadeOrigem { get; set; }

        public int CdControleTipoFolha { get; set; }

        public int NrMes { get; set; }

        public int NrAno { get; set; }

        public DateTime DtPagamentoFolha { get; set; }

        public ulong NrCpfResponsavelGeracao { get; set; }        
    }
}
