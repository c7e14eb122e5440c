/*
 * Turns payroll item records (verbas) into the layout's text fields, producing one output object
 * per input item as the returned sequence is read.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Layout.FolhaPagamento;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PR.Conversor.Folha
{
    public class ConversorFolhaVerbas : IConversor<FolhaVerbasDominio, FolhaVerbas>
    {
        public IEnumerable<FolhaVerbas> Converter(IEnumerable<FolhaVerbasDominio> lstDominio)
        {
            foreach (var dominio in lstDominio)
                yield return ConverterFolhaVerba(dominio);
        }

        /// <summary>
        /// Builds every field as text. Enums are written as their integer value, so a member with
        /// value 3 becomes "3".
        /// </summary>
        public static FolhaVerbas ConverterFolhaVerba(FolhaVerbasDominio item)
        {
            var retorno = new FolhaVerbas();

            retorno.idEntidadeOrigem = item.IdEntidadeOrigem.ToString();
            retorno.nrCpf = Formatar.FormataCPF(item.NrCpf.ToString());

            // A non-empty NovaMatricula overrides the original registration. Otherwise NrMatricula
            // is used, and a null one becomes an empty string.
            if (string.IsNullOrEmpty(item.NovaMatricula))
            {
                retorno.NrMatricula = item.NrMatricula == null ? string.Empty : item.NrMatricula.ToString();
            }
            else
            {
                retorno.NrMatricula = item.NovaMatricula;
            }
          
            retorno.idTipoSituacaoServidor = ((int)item.IdTipoSituacaoServidor).ToString();
            retorno.cdControleVerba = item.CdControleVerba.ToString();
            retorno.nmVerba = item.NmVerba.ToString();
            // Always uses two decimals and a dot separator, whatever the machine culture, so
            // 1234.5 becomes "1234.50".
            retorno.vlVerba = item.VlVerba.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat);
            retorno.flOperadorVerba = item.FlOperadorVerba.ToString();
            // The three empenho fields are set only for positive values. Zero or a negative value
            // leaves them at the layout object's default.
            if (item.NrEmpenho > 0)
            {
                retorno.nrEmpenho = item.NrEmpenho.ToString();
            }
            if (item.NrAnoEmpenho > 0)
            {
                retorno.nrAnoEmpenho = item.NrAnoEmpenho.ToString();
            }
            if (item.IdEntidadeOrigemEmpenho > 0)
            {
                retorno.idEntidadeOrigemEmpenho = item.IdEntidadeOrigemEmpenho.ToString();
            }

            return retorno;
        }
    }
}
