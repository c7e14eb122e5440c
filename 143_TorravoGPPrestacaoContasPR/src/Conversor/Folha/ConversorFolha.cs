/*
 * Maps payroll header domain records to Folha layout lines, one line per record, with every field
 * written as text and the date and CPF formatted for the file.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PR.Conversor.Folha
{
    public class ConversorFolha : IConversor<FolhaDominio, Layout.FolhaPagamento.Folha>
    {
        /// <summary>
        /// Runs lazily through yield return, so records are converted only when the result is
        /// enumerated, and again on each enumeration.
        /// </summary>
        public IEnumerable<Layout.FolhaPagamento.Folha> Converter(IEnumerable<FolhaDominio> lstDominio)
        {
            foreach (var dominio in lstDominio)
                yield return ConverterFolha(dominio);
        }

        /// <summary>
        /// Builds the payroll header line; the payment date goes as day-month-year and an unset
        /// date as an empty field.
        /// </summary>
        public static Layout.FolhaPagamento.Folha ConverterFolha(FolhaDominio item)
        {
            var retorno = new Layout.FolhaPagamento.Folha();

            retorno.idEntidadeOrigem = item.IdEntidadeOrigem.ToString();
            retorno.cdControleTipoFolha = item.CdControleTipoFolha.ToString();
            retorno.nrMes = item.NrMes.ToString();
            retorno.nrAno = item.NrAno.ToString();
            // DateTime.MinValue stands for no date; a day 5 in month 3, for example, prints as
            // "05-03-" followed by the four-digit year.
            retorno.dtPagamentoFolha = item.DtPagamentoFolha != DateTime.MinValue ? item.DtPagamentoFolha.ToString("dd-MM-yyyy") : string.Empty;
            retorno.nrCpfResponsavelGeracao = Formatar.FormataCPF(item.NrCpfResponsavelGeracao.ToString());

            return retorno;
        }
    }
}
