/*
 * Loads one row per server contract for the configured reference month from every grouped company
 * database, then normalises the rows in memory. The method reads the connection string, the
 * reference date and the company list from the injected IParametrosPernambuco. For each company it
 * fills one SQL template with that company's code, physical database name and the month's first
 * and last days. It runs the query through Dapper over ODBC and appends the rows to one list. A
 * second pass formats the CPF, address, bank account, municipality code and phones. The list is
 * then sorted by CPF and company.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Text;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    using Torravo.GP.PrestacaoContas.Utils;
    using System;
    using System.Linq;
    using System.Text.RegularExpressions;

    public class ServidorRepositorio : IRepositorio<ServidorDominio>
    {
        /// <summary>
        /// Supplies the connection string, the reference date and the grouped companies;
        /// BuscarDados reads all three on every call.
        /// </summary>
        private readonly IParametrosPernambuco _configuracao;

        public ServidorRepositorio(IParametrosPernambuco configuracao)
        {
            this._configuracao = configuracao;
        }

        public List<ServidorDominio> BuscarDados()
        {
            List<ServidorDominio> lstServidorDominio = new List<ServidorDominio>();
            // Used both as the competência that the financial header must match and as the cut-off
            // for terminations.
            string dtRefIni = _configuracao.DataReferencia.ToString("yyyy-MM-dd");
            // Adds a month and subtracts a day: a reference on the 1st gives that month's last
            // day, while a reference on the 15th gives the 14th of the next month.
            string dtRefFim = _configuracao.DataReferencia.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd");

            StringBuilder query = new StringBuilder();
            // An empty company list leaves the result empty and opens no connection.
            foreach (var item in _configuracao.EmpresasAgrupadas)
            {
                // The builder is reused, so it is cleared before each company's template is
                // rebuilt.
                query.Clear();
                // The placeholders are filled later by string.Format: {0} is the company code, {1}
                // the database name, {2} the first day and {3} the last day. DISTINCT drops
                // duplicate rows only within one company's result.
                query.Append(" SELECT DISTINCT {0} AS cdEmpresa,");
                query.Append("        P.cdPessoa,");
                query.Append("        P.nrCPF AS CPFServidor,");
                query.Append("        P.nmPessoa AS NomeServidor,");
                query.Append("        COALESCE(TL.nmTipoLogradouro, TLEP.nmTipoLogradouro) AS TipoLogradouro,");
                query.Append("        COALESCE(L.nmLogradouro, EP.dsEndereco) AS Logradouro,");
                query.Append("        P.nrEndereco AS Numero,");
                query.Append("        P.dsComplLogradouro AS Complemento,");
                query.Append("        COALESCE(B.nmBairro, BEP.nmBairro) AS Bairro,");
                query.Append("        COALESCE(PL.cdCEP, EP.cdCEP) AS CEP,");
                query.Append("        M.cdUF,");
                query.Append("        M.cdMunicipio,");
                query.Append("        UF.sgUF AS EnderecoUF,");
                query.Append("        P.nrFone AS Telefone,");
                query.Append("        P.nrCelular AS Celular,");
                query.Append("        TCTEGP.cdTipoEscolaridade AS Escolaridade,");
                query.Append("        COALESCE(FFH0.nrBancoCC, '0') AS Banco,");
                query.Append("        COALESCE(FFH0.nrAgenciaCC, '0') AS Agencia,");
                query.Append("        COALESCE(FFH0.nrContaCC, '0') AS Conta,");
                query.Append("        COALESCE(FFH0.dgContaCC, '0') AS DigitoConta,");
                query.Append("        F.NrBancoContaCorrente AS BancoFunc,");
                query.Append("        F.NrAgenciaContaCorrente AS AgenciaFunc,");
                query.Append("        F.NrContaCorrente AS ContaFunc,");
                query.Append("        F.dgContaCorrente AS DigitoContaFunc,");
                query.Append("        P.NrIdentidade AS RG,");
                query.Append("        P.NmOrgaoIdentidade AS RGOrgao,");
                query.Append("        P.SgEstadoIdentidade AS RGUF,");
                query.Append("        P.dtNascimento AS DataNascimento,");
                query.Append("        P.TpSexo Sexo,");
                query.Append("        P.NrTituloEleitoral AS TituloEleitor,");
                query.Append("        P.nrRegistroOC AS OrgaoClasseNumero,");
                query.Append("        P.dsOrgaoEmissorOC AS OrgaoClasseNome,");
                query.Append("        P.nmPai AS PaiNome,");
                query.Append("        P.nmMae AS MaeNome,");
                query.Append("        TCEC.CODIGO EstadoCivil,");
                query.Append("        f.cdmatricula as cdMatricula,");
                query.Append("        f.sqcontrato as sqContrato");
                query.Append("   FROM {1}.dbo.FUNCIONARIO F");
                query.Append("  INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa");
                // The inner join keeps only contracts that have a financial header for the month,
                // and only the header with the highest tpRegistro among them.
                query.Append("  INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula");
                query.Append("                                              AND FFH.sqContrato = F.sqContrato");
                query.Append("                                              AND FFH.dtCompetencia = '{2}'");
                query.Append("                                              AND FFH.tpRegistro = (SELECT MAX(tpRegistro)");
                query.Append("                                                                      FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1");
                query.Append("                                                                     WHERE FFH1.cdMatricula = FFH.cdMatricula");
                query.Append("                                                                       AND FFH1.sqContrato = FFH.sqContrato");
                query.Append("                                                                       AND FFH1.dtCompetencia = FFH.dtCompetencia) ");
                // Bank data is taken from the tpRegistro 0 header of the same month, whatever
                // tpRegistro the inner join picked. When no such row exists, the COALESCE calls
                // above return '0' for bank, agency, account and digit.
                query.Append("   LEFT JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH0 ON FFH0.cdMatricula = FFH.cdMatricula");
                query.Append("                                               AND FFH0.sqContrato = FFH.sqContrato");
                query.Append("                                               AND FFH0.dtCompetencia = FFH.dtCompetencia");
                query.Append("                                               AND FFH0.tpRegistro = 0");
                query.Append("   LEFT JOIN {1}.dbo.SOLLERIO_ESTADO_CIVIL_GP TCECGP ON TCECGP.cdEstadoCivil = P.cdEstadoCivil");
                query.Append("   LEFT JOIN {1}.dbo.SOLLERIO_ESTADO_CIVIL TCEC ON TCEC.ID = TCECGP.ID_SOLLERIO_ESTADO_CIVIL");
                // Picks the single most recent event with cdEvento 1 dated on or before the
                // month's last day. OUTER APPLY keeps the person even when no such event exists,
                // leaving Escolaridade null.
                query.Append("  OUTER APPLY (SELECT TOP 1 EF.cdOcorrencia cdGrauInstrucao");
                query.Append("                 FROM {1}.dbo.EventoFuncional EF");
                query.Append("                WHERE EF.cdPessoa = P.cdPessoa");
                query.Append("                  AND EF.cdEvento = 1");
                query.Append("                  AND EF.dtEventoOcorrencia <= '{3}'");
                query.Append("                ORDER BY EF.dtEventoOcorrencia DESC) EF");
                query.Append("   LEFT JOIN {1}.dbo.SOLLERIO_TipoEscolaridade_GP TCTEGP ON TCTEGP.cdGrauInstrucaoGP = EF.cdGrauInstrucao");
                query.Append("   LEFT JOIN {1}.dbo.UnidadeFederacao UF ON UF.cdPais = P.cdPais");
                query.Append("                                        AND UF.cdUF = P.cdUF");
                query.Append("   LEFT JOIN {1}.dbo.MUNICIPIO M ON M.cdPais = P.cdPais");
                query.Append("                                AND M.cdUF = P.cdUF");
                query.Append("                                AND M.cdMunicipio = P.cdMunicipio");
                query.Append("   LEFT JOIN {1}.dbo.POSICAOLOGRADOURO PL ON PL.cdPais = P.cdPais");
                query.Append("                                         AND PL.cdUF = P.cdUF");
                query.Append("                                         AND PL.cdMunicipio = P.cdMunicipio");
                query.Append("                                         AND PL.cdLogradouro = P.cdLogradouro");
                query.Append("                                         AND PL.nrSegmento = P.nrSegmento");
                query.Append("   LEFT JOIN {1}.dbo.TIPOLOGRADOURO TL ON TL.cdTipoLogradouro = PL.cdTipoLogradouro");
                query.Append("   LEFT JOIN {1}.dbo.LOGRADOURO L ON L.cdPais = P.cdPais");
                query.Append("                                 AND L.cdUF = P.cdUF");
                query.Append("                                 AND L.cdMunicipio = P.cdMunicipio");
                query.Append("                                 AND L.cdLogradouro = P.cdLogradouro");
                query.Append("   LEFT JOIN {1}.dbo.BAIRRO B ON B.cdPais = P.cdPais");
                query.Append("                             AND B.cdUF = P.cdUF");
                query.Append("                             AND B.cdMunicipio = P.cdMunicipio");
                query.Append("                             AND B.cdBairro = PL.cdBairro");
                // The address pieces from ENDERECOPESSOA act as fallbacks through the COALESCE
                // calls, used only when the segment-based lookups return null.
                query.Append("   LEFT JOIN {1}.dbo.ENDERECOPESSOA EP ON EP.cdPessoa = P.cdPessoa");
                query.Append("   LEFT JOIN {1}.dbo.TIPOLOGRADOURO TLEP ON TLEP.cdTipoLogradouro = EP.cdTipoLogradouro");
                query.Append("   LEFT JOIN {1}.dbo.BAIRRO BEP ON BEP.cdPais = P.cdPais");
                query.Append("                               AND BEP.cdUF = P.cdUF");
                query.Append("                               AND BEP.cdMunicipio = P.cdMunicipio");
                query.Append("                               AND BEP.cdBairro = EP.cdBairro");
                // A null termination date is treated as a far-future date, so active contracts
                // pass. Contracts terminated before the month's first day are excluded.
                query.Append("  WHERE COALESCE(F.dtRescisao, '12/31/2999') >= '{2}'");
                // Orders by the third column, CPFServidor, within one company; the final in-memory
                // sort decides the returned order.
                query.Append("  ORDER BY 3");

                string queryEmpresa = string.Format(
                    query.ToString(),
                    item.CdEmpresa.ToString(),
                    item.NomeFisicoDB,
                    dtRefIni,
                    dtRefFim);

                // Each company gets its own connection, which the using block disposes after the
                // query.
                using (var conn = new OdbcConnection(_configuracao.ConnectionString))
                {
                    // Buffered query with an 1800-second command timeout; the rows from each
                    // company are appended in company order.
                    lstServidorDominio.AddRange(conn.Query<ServidorDominio>(queryEmpresa, null, null, true, 1800).ToList());
                }
            }

            foreach (var item in lstServidorDominio)
            {
                // The final sort keys on the value produced by this call.
                item.CPFServidor = Formatar.FormataCPF(item.CPFServidor);

                // Prefixes the street type only when both parts are non-blank, trimming each: ' Av
                // ' and ' Central ' become 'Av Central'.
                if (!string.IsNullOrWhiteSpace(item.Logradouro)
                    && !string.IsNullOrWhiteSpace(item.TipoLogradouro))
                {
                    item.Logradouro = item.TipoLogradouro.Trim() + " " + item.Logradouro.Trim();
                }

                // Falls back to the contract's own bank fields. Because the query turns a null
                // bank into '0', this branch runs only when Banco arrives empty or whitespace; a
                // '0' is kept.
                if (string.IsNullOrWhiteSpace(item.Banco))
                {
                    item.Banco = item.BancoFunc;
                    item.Agencia = item.AgenciaFunc;
                    item.Conta = item.ContaFunc;
                    item.DigitoConta = item.DigitoContaFunc;
                }

                // Appends the check digit with a hyphen: '1234' and '5' become '1234-5'. The '0'
                // defaults produce '0-0'.
                if (!string.IsNullOrWhiteSpace(item.Conta)
                    && !string.IsNullOrWhiteSpace(item.DigitoConta))
                {
                    item.Conta = item.Conta.Trim() + "-" + item.DigitoConta.Trim();
                }

                // Builds a seven-character code from a two-digit state and a five-digit
                // municipality: cdUF 7 and cdMunicipio 123 give '0700123'. When either is zero,
                // Municipio is left as the query returned it.
                if (item.cdUF > 0
                    && item.cdMunicipio > 0)
                {
                    item.Municipio = item.cdUF.ToString("00") + item.cdMunicipio.ToString("00000");
                }

                if (!string.IsNullOrWhiteSpace(item.Telefone))
                {
                    int telefoneTempInt = -1;
                    // Keeps digits, dots and commas, so '(00) 0000-0000' becomes '0000000000'.
                    item.Telefone = Regex.Replace(item.Telefone, "[^0-9.,]", "");

                    // A value that parses to zero or less is cleared. One that fails to parse,
                    // such as eleven digits beyond int range or an empty result, is kept as
                    // stripped.
                    if (int.TryParse(item.Telefone, out telefoneTempInt) && telefoneTempInt <= 0)
                    {
                        item.Telefone = null;
                    }
                }

                if (!string.IsNullOrWhiteSpace(item.Celular))
                {
                    int celularTempInt = -1;
                    // Same rule as Telefone: a value that parses to zero or less becomes null, and
                    // an unparsable one stays as stripped.
                    item.Celular = Regex.Replace(item.Celular, "[^0-9.,]", "");

                    if (int.TryParse(item.Celular, out celularTempInt) && celularTempInt <= 0)
                    {
                        item.Celular = null;
                    }
                }
            }

            // Sorts the merged list by formatted CPF and then company code, so one person's
            // contracts in different companies sit together.
            return lstServidorDominio.OrderBy<ServidorDominio, string>(s => { return s.CPFServidor; }).ThenBy<ServidorDominio, int>(s => { return s.cdEmpresa; }).ToList();
        }
    }
}
