/*
 * Maps servant payroll domain records to FolhaServidor lines in input order, turning each value
 * into the text the file expects: empty for unset codes and null strings, and two-decimal
 * invariant-culture percentages.
 */
using System.Collections.Generic;
using System.Globalization;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Layout.FolhaPagamento;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PR.Conversor.Folha
{
    public class ConversorFolhaServidor : IConversor<FolhaServidorDominio, FolhaServidor>
    {
        /// <summary>
        /// Deferred by yield return: records are converted as the caller enumerates, so an
        /// exception from a bad record is raised during enumeration rather than at this call.
        /// </summary>
        public IEnumerable<FolhaServidor> Converter(IEnumerable<FolhaServidorDominio> lstDominio)
        {
            foreach (var dominio in lstDominio)
                yield return ConverterFolhaServidor(dominio);
        }

        /// <summary>
        /// Builds one servant line. Codes of zero (type of active servant, function) are not
        /// informed and go as empty fields; percentages keep the decimal point, e.g. 11 becomes
        /// "11.00".
        /// </summary>
        public static FolhaServidor ConverterFolhaServidor(FolhaServidorDominio item)
        {
            var retorno = new FolhaServidor();

            retorno.idEntidadeOrigem = item.IdEntidadeOrigem.ToString();
            retorno.nrCpf = Formatar.FormataCPF(item.NrCpf.ToString());
            // A non-empty NovaMatricula takes precedence over NrMatricula; with no new one and a
            // null NrMatricula, the field is empty.
            retorno.nrMatricula = string.IsNullOrEmpty(item.NovaMatricula) ? (item.NrMatricula ?? string.Empty) : item.NovaMatricula;
            // The situation code is always written, zero included, unlike the codes below.
            retorno.idTipoSituacaoServidor = ((int)item.IdTipoSituacaoServidor).ToString();
            retorno.idTipoAtivo = (int)item.IdTipoAtivo != 0 ? ((int)item.IdTipoAtivo).ToString() : string.Empty;
            retorno.cdControleFuncao = item.CdControleFuncao != 0 ? item.CdControleFuncao.ToString() : string.Empty;
            retorno.nmFuncao = item.NmFuncao ?? string.Empty;
            retorno.dsLotacao = item.DsLotacao ?? string.Empty;
            // Invariant culture keeps the point as the separator whatever the machine's culture,
            // which could otherwise print a comma.
            retorno.nrPercentualPatronal = item.NrPercentualPatronal.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat);
            retorno.nrPercentualDescontoServidor = item.NrPercentualDescontoServidor.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat);
            retorno.idTipoVinculo = (int)item.IdTipoVinculo != 0 ? ((int)item.IdTipoVinculo).ToString() : string.Empty;

            return retorno;
        }
    }
}
