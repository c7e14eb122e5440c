/*
 * Maps servidor master records to the layout object, one per item as the sequence is read.
 * Identifiers, codes, names and pension-origin fields are copied straight across, and enums become
 * their integer values. Booleans become "S" or "N", and zero or unset optional values become empty
 * strings.
 */
using System;
using System.Collections.Generic;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;
using Torravo.GP.PrestacaoContas.PR.Layout.Servidor;

namespace Torravo.GP.PrestacaoContas.PR.Conversor.Servidor
{
    public class ConversorServidor : IConversor<ServidorDominio, Layout.Servidor.Servidor>
    {
        public IEnumerable<Layout.Servidor.Servidor> Converter(IEnumerable<ServidorDominio> lstDominio)
        {
            foreach (var dominio in lstDominio)
                yield return ConverterServidor(dominio);
        }

        public static Layout.Servidor.Servidor ConverterServidor(ServidorDominio item)
        {
            var retorno = new Layout.Servidor.Servidor();

            retorno.IdEntidadeOrigem = (item.IdEntidadeOrigem);
            retorno.NrCpf = item.NrCpf;
            retorno.NrMatricula = item.NrMatricula;
            retorno.IdTipoSituacaoServidor = (int)item.IdTipoSituacaoServidor;

            // Bank value 0 is written as an empty field; any other bank is written as its integer
            // value in text.
            if ((int)item.IdBanco == 0)
                retorno.IdBanco = "";
            else
                retorno.IdBanco = ((int)item.IdBanco).ToString();

            retorno.DsAgencia = item.DsAgencia;
            retorno.DsConta = item.DsConta;
            retorno.FlRecebimentoConta = item.FlRecebimentoConta ? "S" : "N";
            retorno.FlRecebimentoEspecie = item.FlRecebimentoEspecie ? "S" : "N";
            retorno.FlRecebimentoCheque = item.FlRecebimentoCheque ? "S" : "N";
            // The admission date uses dd-MM-yyyy, and DateTime.MinValue gives an empty field.
            // Likewise, a process number of zero or less is left empty.
            retorno.DtAdmissao = item.DtAdmissao != DateTime.MinValue ? item.DtAdmissao.ToString("dd-MM-yyyy") : "";
            retorno.NrProcessoAdmissao = item.NrProcessoAdmissao > 0 ? item.NrProcessoAdmissao.ToString() : "";

            retorno.IdTipoIngresso = (int)item.IdTipoIngresso;
            retorno.IdEntidadeOrigemInativo = item.IdEntidadeOrigemInativo;

            retorno.CdControleFuncao = item.CdControleFuncao;
            retorno.NmFuncao = item.NmFuncao;
            retorno.NrPISPASEP = (item.NrPISPASEP.ToString());
            retorno.IdTipoVinculo = (int)item.IdTipoVinculo;

            // The complementary flag is written as "S" or "N" only for bonds other than RGPS. For
            // RGPS it is always empty, whatever FlComplementar holds.
            if (item.IdTipoVinculo != TipoDeVinculo.RGPS)
                retorno.FlComplementar = item.FlComplementar ? "S" : "N";
            else
                retorno.FlComplementar = "";

            retorno.NrCpfServidorOrigemPensao = item.NrCpfServidorOrigemPensao;
            retorno.NrMatriculaServidorOrigemPensao = item.NrMatriculaServidorOrigemPensao;

            return retorno;
        }
    }
}
