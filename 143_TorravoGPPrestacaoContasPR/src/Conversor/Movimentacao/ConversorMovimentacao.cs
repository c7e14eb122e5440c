/*
 * Converts functional-movement history records into layout rows, one row per item as the sequence
 * is read. Most optional fields follow one rule: zero numbers, zero-valued enums and
 * DateTime.MinValue dates become empty strings. Any other value is written as text, with dates in
 * dd-MM-yyyy form. The CPF goes through ValidaCPF after a cast to double.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Layout.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PR.Conversor.Movimentacao
{
    public class ConversorMovimentacao : IConversor<MovimentacaoDominio, MovimentacaoHistorico>
    {
        public IEnumerable<MovimentacaoHistorico> Converter(IEnumerable<MovimentacaoDominio> lstDominio)
        {
            foreach (var dominio in lstDominio)
                yield return ConverterMovimentacao(dominio);
        }

        private MovimentacaoHistorico ConverterMovimentacao(MovimentacaoDominio movimentacaoDominio)
        {
            var movimentacao = new MovimentacaoHistorico();
            movimentacao.idEntidadeOrigem = movimentacaoDominio.IdEntidadeOrigem;
            movimentacao.nrCpf = ValidaCPF.FormataCPF((double)movimentacaoDominio.NrCpf);

            // A non-empty NovaMatricula is used as is. Otherwise the registration is cdMatricula
            // followed by sqContrato padded to at least two digits. For example, 1234 and 5 give
            // "123405", while 1234 and 12 give "123412".
            if (string.IsNullOrEmpty(movimentacaoDominio.NovaMatricula))
            {
                movimentacao.nrMatricula = movimentacaoDominio.cdMatricula.ToString() + movimentacaoDominio.sqContrato.ToString("00");
            }
            else
            {
                movimentacao.nrMatricula = movimentacaoDominio.NovaMatricula;
            }
          
            // Enums are compared and written through their integer value, so an enum whose value
            // is 0 yields an empty field.
            movimentacao.idTipoSituacaoServidor = (int)movimentacaoDominio.IdTipoSituacaoServidor != 0 ? ((int)movimentacaoDominio.IdTipoSituacaoServidor).ToString() : string.Empty;
            movimentacao.idTipoMovimentacaoFuncional = (int)movimentacaoDominio.IdTipoMovimentacaoFuncional != 0 ? ((int)movimentacaoDominio.IdTipoMovimentacaoFuncional).ToString() : string.Empty;
            movimentacao.idMovimentacaoOnus = (int)movimentacaoDominio.IdMovimentacaoOnus != 0 ? ((int)movimentacaoDominio.IdMovimentacaoOnus).ToString() : string.Empty;

            movimentacao.idEntidadeOrigemMovimentacao = movimentacaoDominio.IdEntidadeOrigemMovimentacao != 0 ? movimentacaoDominio.IdEntidadeOrigemMovimentacao.ToString() : string.Empty;

            // Function code and name are kept only when IdEntidadeOrigemMovimentacao is below
            // 2147483597. At or above that value both fields are blanked, even if the domain
            // record holds them.
            if (movimentacaoDominio.IdEntidadeOrigemMovimentacao < 2147483597)
            {
                // On this branch a zero function code still becomes empty, while NmFuncao is
                // copied as is, including null.
                movimentacao.cdControleFuncao = movimentacaoDominio.CdControleFuncao != 0 ? movimentacaoDominio.CdControleFuncao.ToString() : string.Empty;
                movimentacao.nmFuncao = movimentacaoDominio.NmFuncao;
            }
            else
            {
                movimentacao.cdControleFuncao = string.Empty;
                movimentacao.nmFuncao = string.Empty;
            }

            movimentacao.dtPublicacaoAtoMovimentacao = movimentacaoDominio.DtPublicacaoAtoMovimentacao != DateTime.MinValue ? movimentacaoDominio.DtPublicacaoAtoMovimentacao.ToString("dd-MM-yyyy") : string.Empty; // (Data Publicação Ato Movimentação)

            movimentacao.dtInicioMovimentacao = movimentacaoDominio.DtInicioMovimentacao != DateTime.MinValue ? movimentacaoDominio.DtInicioMovimentacao.ToString("dd-MM-yyyy") : string.Empty;
            movimentacao.nrAtoOrigemMovimentacao = movimentacaoDominio.NrAtoOrigemMovimentacao != 0 ? movimentacaoDominio.NrAtoOrigemMovimentacao.ToString() : string.Empty;
            movimentacao.idTipoDocumentacao = (int)movimentacaoDominio.IdTipoDocumento != 0 ? ((int)movimentacaoDominio.IdTipoDocumento).ToString() : string.Empty;
            // Slashes are stripped from the number, so "45/2" becomes "452". A null number becomes
            // empty.
            movimentacao.nrNumero = movimentacaoDominio.NrNumero != null ? movimentacaoDominio.NrNumero.ToString().Replace("/", "") : string.Empty;
            movimentacao.nrAno = movimentacaoDominio.NrAno != 0 ? movimentacaoDominio.NrAno.ToString() : string.Empty;
            movimentacao.dtObito = movimentacaoDominio.DtObito != DateTime.MinValue ? movimentacaoDominio.DtObito.ToString("dd-MM-yyyy") : string.Empty;
            // An empty act number stays empty; any other value is copied as text.
            movimentacao.nrAtoMovimentacao = movimentacaoDominio.NrAtoMovimentacao != string.Empty ? movimentacaoDominio.NrAtoMovimentacao.ToString() : string.Empty;

            return movimentacao;
        }
    }
}
