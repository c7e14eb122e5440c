/*
 * Builds the data for eSocial S-1010 (rubrica table) events, one dynamic object per verba, from
 * the company's VERBA table and the GPG database's lookup and process tables. For inclusion or
 * alteration, ObterDadosPorChave runs a two-step SQL flow: it fills a uniquely named work table,
 * reads it back with one extra synthesized row, then drops it. Each row then passes through
 * ObterInfoRubrica, PreencherDadosRubrica and the ObterIdeProcesso* helpers, which build the
 * nested ideRubrica/dadosRubrica structure. Exclusion skips the database and produces a single
 * event holding only the rubrica key. Event headers come from the base class helpers.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Linq;
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public class DAOS1010 : DAOEventosTabelaGP    
    {
        public DAOS1010(IConexoesGP conexoes) : base(conexoes) { }

        /// <summary>
        /// Returns an empty list for any operation other than Inclusao, Alteracao or Exclusao.
        /// Inclusion and alteration share one branch and produce identical payloads.
        /// </summary>
        public List<dynamic> ObterDadosEvento(ChaveS1010 chave, EnumOperacaoEvento operacao)
        {
            var listaDadosEvento = new List<dynamic>();

            switch (operacao)
            {
                case EnumOperacaoEvento.Inclusao:
                case EnumOperacaoEvento.Alteracao:
                    // Each row returned by the query becomes one event. When the key filters match
                    // nothing, the list comes back empty.
                    foreach (dynamic item in ObterDadosPorChave(chave))
                    {
                        dynamic dadosEvento = new ExpandoCustom();
                        // Header values are requested again on every row, so each event gets its
                        // own results from the base class helpers.
                        dadosEvento.Id = this.ObterIdEvento(chave.CdEmpresa);
                        dadosEvento.ideEvento = this.ObterIdeEvento(chave.CdEmpresa);
                        dadosEvento.ideTransmissor = this.ObterIdeTransmissor();
                        dadosEvento.ideEmpregador = this.ObterIdeEmpregador(chave.CdEmpresa);
                        dadosEvento.infoRubrica = ObterInfoRubrica(chave, item);
                        dadosEvento.cdEmpresa = chave.CdEmpresa;
                        // cdVerba, codIncIRRF and codIncCP are copied to the top level as well as
                        // into infoRubrica, so callers can read them without walking the nested
                        // structure.
                        dadosEvento.cdVerba = item.cdVerba;
                        dadosEvento.codIncIRRF = item.codIncIRRF;
                        dadosEvento.codIncCP = item.codIncCP;

                        listaDadosEvento.Add(dadosEvento);
                    };
                    break;
                // Exclusion needs only the rubrica key, so no verba data is read and dadosRubrica
                // is never set.
                case EnumOperacaoEvento.Exclusao:
                    dynamic dadosEventoExclusao = new ExpandoCustom();
                    dadosEventoExclusao.Id = this.ObterIdEvento(chave.CdEmpresa);
                    dadosEventoExclusao.ideEvento = this.ObterIdeEvento(chave.CdEmpresa);
                    dadosEventoExclusao.ideTransmissor = this.ObterIdeTransmissor();
                    dadosEventoExclusao.ideEmpregador = this.ObterIdeEmpregador(chave.CdEmpresa);
                    dadosEventoExclusao.cdEmpresa = chave.CdEmpresa;
                    dadosEventoExclusao.infoRubrica = new ExpandoCustom();
                    // Passing cdVerba 0 makes ObterIdeRubrica fall back to chave.CdVerba for
                    // codRubr; the empty codIncIRRF is not used there.
                    dadosEventoExclusao.infoRubrica.ideRubrica = this.ObterIdeRubrica(chave, 0, "");

                    listaDadosEvento.Add(dadosEventoExclusao);

                    break;
                default:
                    break;
            }

            return listaDadosEvento;
        }

        /// <summary>
        /// The work table name is built from the time of day only. The table is created, read and
        /// dropped on one open connection, in that order.
        /// </summary>
        private List<dynamic> ObterDadosPorChave(ChaveS1010 chave)
        {
            var listaDadosEvento = new List<dynamic>();
            // At 14:05:09.123, for example, the name ends in WORKVERBA140509123 inside the work
            // database.
            var nomeTemporario = $"{Conexoes.NomeBancoWork}.DBO.WORKVERBA{DateTime.Now.ToString("HHmmssfff")}";

            //Criar a tabela temporária 
            var sqlTemporario = new StringBuilder();
            sqlTemporario.AppendLine(" SELECT ");
            sqlTemporario.AppendLine("     V.cdVerba");
            sqlTemporario.AppendLine("    ,V.dsVerba");
            sqlTemporario.AppendLine("    ,V.tpCategoria");
            sqlTemporario.AppendLine("    ,V.cdNaturezaRubrica ");
            // Each incidence column maps the stored lookup ID to its CD_ITEM code. When no lookup
            // row matches, COALESCE gives '00'.
            sqlTemporario.AppendLine($"    ,COALESCE((SELECT CD_ITEM FROM {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.eSocial_CampoItem WHERE ID = V.codIncCP),'00') as codIncCP");
            sqlTemporario.AppendLine($"    ,COALESCE((SELECT CD_ITEM FROM {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.eSocial_CampoItem WHERE ID = V.codIncCPRP),'00') as codIncCPRP");
            sqlTemporario.AppendLine("    ,V.compoeTetoRemun as tetoRemun");
            sqlTemporario.AppendLine($"    ,COALESCE((SELECT CD_ITEM FROM {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.eSocial_CampoItem WHERE ID = V.codIncIRRF),'00') as codIncIRRF");
            sqlTemporario.AppendLine($"    ,COALESCE((SELECT CD_ITEM FROM {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.eSocial_CampoItem WHERE ID = V.codIncFGTS),'00') as codIncFGTS");
            sqlTemporario.AppendLine($"    ,COALESCE((SELECT CD_ITEM FROM {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.eSocial_CampoItem WHERE ID = V.codIncSind),'00') as codIncSIND");
            // tpProcessoCP and extDecisao have no COALESCE default, so they are NULL when no
            // lookup row matches. They are only parsed later when nrProcessoCP is present.
            sqlTemporario.AppendLine($"    ,(SELECT CD_ITEM FROM {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.eSocial_CampoItem WHERE ID = PAJCP.tpProcesso) as tpProcessoCP ");
            sqlTemporario.AppendLine("    ,PAJCP.nrProcesso nrProcessoCP ");
            sqlTemporario.AppendLine("    ,PAJSCP.CD_SUSPENSAO cdSuspensaoCP ");
            sqlTemporario.AppendLine($"    ,(SELECT CD_ITEM FROM {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.eSocial_CampoItem WHERE ID = V.extDecisao) as extDecisao ");
            sqlTemporario.AppendLine("    ,PAJIRRF.nrProcesso nrProcessoIRRF");
            sqlTemporario.AppendLine("    ,PAJSIRRF.CD_SUSPENSAO cdSuspensaoIRRF ");
            sqlTemporario.AppendLine("    ,PAJFGTS.nrProcesso nrProcessoFGTS ");
            sqlTemporario.AppendLine("    ,PAJCS.nrProcesso nrProcessoCS ");
            sqlTemporario.AppendLine($" INTO {nomeTemporario}");
            sqlTemporario.AppendLine(" FROM VERBA V ");
            // LEFT JOINs keep verbas that have no linked process. The process columns are then
            // NULL, and the later IsNullOrWhiteSpace checks leave those process lists empty.
            sqlTemporario.AppendLine($"    LEFT JOIN {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.ProcessoAdmJud PAJCP ON PAJCP.ID = V.ID_PROCESSO_CP");
            sqlTemporario.AppendLine($"    LEFT JOIN {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.ProcessoAdmJud PAJIRRF ON PAJIRRF.ID = V.ID_PROCESSO_IRRF ");
            sqlTemporario.AppendLine($"    LEFT JOIN {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.ProcessoAdmJud PAJFGTS ON PAJFGTS.ID = V.ID_PROCESSO_FGTS ");
            sqlTemporario.AppendLine($"    LEFT JOIN {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.ProcessoAdmJud PAJCS ON PAJCS.ID = V.ID_PROCESSO_CS ");
            sqlTemporario.AppendLine($"    LEFT JOIN {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.PROCESSO_ADM_JUD_SUSPENSAO PAJSCP ON PAJSCP.ID = V.ID_PROCESSO_SUSPENSAO_CP ");
            sqlTemporario.AppendLine($"    LEFT JOIN {Conexoes.ConexaoGPG.NomeCompletoBanco}.dbo.PROCESSO_ADM_JUD_SUSPENSAO PAJSIRRF ON PAJSIRRF.ID = V.ID_PROCESSO_SUSPENSAO_IRRF ");
            // Only verbas with a positive natureza code are exported.
            sqlTemporario.AppendLine(" WHERE V.cdNaturezaRubrica > 0 ");
            // A process ID filter keeps a verba if that ID is linked as its CP, IRRF, FGTS or CS
            // process.
            if (chave.idProcesso > 0)
            {
                sqlTemporario.AppendLine($"    AND (PAJCP.ID = {chave.idProcesso.ToString()} OR PAJIRRF.ID = {chave.idProcesso.ToString()} OR PAJFGTS.ID = {chave.idProcesso.ToString()} OR PAJCS.ID = {chave.idProcesso.ToString()}) ");
            }
            // A CdVerba of 0 selects every eligible verba; a positive value narrows the result to
            // that one code.
            if (chave.CdVerba > 0)
            {
                sqlTemporario.AppendLine($"    AND V.cdVerba = {chave.CdVerba.ToString()} ");
            }

            //Obter os dados da tabela temporária
            var sqlSelect = new StringBuilder();
            sqlSelect.AppendLine(" SELECT cdVerba, dsVerba, tpCategoria, cdNaturezaRubrica, codIncCP, codIncCPRP, tetoRemun, codIncIRRF, codIncFGTS, codIncSIND, tpProcessoCP, nrProcessoCP, cdSuspensaoCP, extDecisao, nrProcessoIRRF, cdSuspensaoIRRF, nrProcessoFGTS, nrProcessoCS");
            sqlSelect.AppendLine($"   FROM {nomeTemporario}");
            // The second SELECT copies any row with cdVerba 1377 under cdVerba '13773' and
            // codIncIRRF '71', keeping its other columns. Without such a row it adds nothing.
            sqlSelect.AppendLine(" UNION ALL");
            sqlSelect.AppendLine(" SELECT '13773' as cdVerba,dsVerba,tpCategoria,cdNaturezaRubrica, codIncCP, codIncCPRP, tetoRemun, '71' as codIncIRRF,codIncFGTS,codIncSIND,tpProcessoCP,nrProcessoCP,cdSuspensaoCP,extDecisao,nrProcessoIRRF,cdSuspensaoIRRF,nrProcessoFGTS,nrProcessoCS");
            sqlSelect.AppendLine($"   FROM {nomeTemporario} WHERE cdVerba = 1377");

            using (IDbConnection conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();
                // The work table must exist before the SELECT runs. The DROP afterwards removes it
                // once its rows are in memory.
                conn.Execute(sqlTemporario.ToString());
                listaDadosEvento = conn.Query(sqlSelect.ToString()).ToList();
                conn.Execute($"DROP TABLE { nomeTemporario}");
            }

            return listaDadosEvento;
        }

        /// <summary>
        /// Combines the key (ideRubrica) with the descriptive block (dadosRubrica) for one row. The
        /// row's codIncIRRF is passed along but does not affect the key.
        /// </summary>
        private dynamic ObterInfoRubrica(ChaveS1010 chave, dynamic item)
        {
            dynamic infoRubrica = new ExpandoCustom();
            infoRubrica.ideRubrica = this.ObterIdeRubrica(chave, item.cdVerba, item.codIncIRRF);
            infoRubrica.dadosRubrica = this.PreencherDadosRubrica(item);

            return infoRubrica;
        }

        private dynamic PreencherDadosRubrica(dynamic item)
        {
            dynamic dadosRubrica = new ExpandoCustom();
            dadosRubrica.dscRubr = item.dsVerba;
            dadosRubrica.natRubr = item.cdNaturezaRubrica.ToString();
            // tpRubr is derived from the category letter together with the IRRF incidence code;
            // see ObterTpRubrica.
            dadosRubrica.tpRubr = this.ObterTpRubrica(item.tpCategoria, item.codIncIRRF);
            dadosRubrica.codIncCP = item.codIncCP.ToString();
            dadosRubrica.codIncCPRP = item.codIncCPRP.ToString();
            dadosRubrica.tetoRemun = item.tetoRemun;
            dadosRubrica.codIncIRRF = item.codIncIRRF.ToString();
            dadosRubrica.codIncFGTS = item.codIncFGTS.ToString();
            dadosRubrica.codIncSIND = item.codIncSIND.ToString();
            // observacao is always null here.
            dadosRubrica.observacao = null;
            // Each ideProcesso* field is a list that is either empty or holds one entry, depending
            // on whether the row has a process number for that incidence.
            dadosRubrica.ideProcessoCP = this.ObterIdeProcessoCP(item);
            dadosRubrica.ideProcessoIRRF = this.ObterIdeProcessoIRRF(item);
            dadosRubrica.ideProcessoFGTS = this.ObterIdeProcessoFGTS(item);
            dadosRubrica.ideProcessoSIND = this.ObterIdeProcessoSIND(item);

            return dadosRubrica;
        }

        private List<dynamic> ObterIdeProcessoCP(dynamic item)
        {
            var listaProcessoCP = new List<dynamic>();
            dynamic processoCP;

            // The CP entry is built only when a CP process number exists; tpProc and extDecisao
            // are parsed from the lookup codes.
            if (!string.IsNullOrWhiteSpace(item.nrProcessoCP))
            {
                processoCP = new ExpandoCustom();
                processoCP.tpProc = int.Parse(item.tpProcessoCP);
                processoCP.nrProc = item.nrProcessoCP;
                processoCP.extDecisao = int.Parse(item.extDecisao);
                // A missing suspension code becomes an empty string rather than null.
                processoCP.codSusp = (item.cdSuspensaoCP != null) ? item.cdSuspensaoCP.ToString() : "";

                listaProcessoCP.Add(processoCP);
            }

            return listaProcessoCP;
        }

        private dynamic ObterIdeProcessoIRRF(dynamic item)
        {
            var listaProcessoIRRF = new List<dynamic>();
            dynamic processoIRRF;

            if (!string.IsNullOrWhiteSpace(item.nrProcessoIRRF))
            {
                processoIRRF = new ExpandoCustom();
                processoIRRF.nrProc = item.nrProcessoIRRF;
                // Unlike the CP branch, there is no null check here: the suspension code is
                // converted with ToString() as it comes from the row.
                processoIRRF.codSusp = item.cdSuspensaoIRRF.ToString();

                listaProcessoIRRF.Add(processoIRRF);
            }

            return listaProcessoIRRF;
        }

        private dynamic ObterIdeProcessoFGTS(dynamic item)
        {
            var listaProcessoFGTS = new List<dynamic>();
            dynamic processoFGTS;

            if (!string.IsNullOrWhiteSpace(item.nrProcessoFGTS))
            {
                processoFGTS = new ExpandoCustom();
                processoFGTS.nrProc = item.nrProcessoFGTS;

                listaProcessoFGTS.Add(processoFGTS);
            }

            return listaProcessoFGTS;
        }

        private dynamic ObterIdeProcessoSIND(dynamic item)
        {
            var listaProcessoSIND = new List<dynamic>();
            dynamic processoSIND;

            // The SIND entry is driven by the nrProcessoCS column, which comes from the
            // ID_PROCESSO_CS join.
            if (!string.IsNullOrWhiteSpace(item.nrProcessoCS))
            {
                processoSIND = new ExpandoCustom();
                processoSIND.nrProc = item.nrProcessoCS;

                listaProcessoSIND.Add(processoSIND);
            }

            return listaProcessoSIND;
        }

        /// <summary>
        /// Builds the key that identifies a rubrica in both full and exclusion events. It takes its
        /// validity period and table identifier from the key object.
        /// </summary>
        private dynamic ObterIdeRubrica(ChaveS1010 chave, int cdVerba, string codIncIRRF)
        {
            dynamic ideRubrica = new ExpandoCustom();
            // Codes are left-padded to four digits: 42 becomes "0042", while 13773 stays "13773".
            // A cdVerba of 0 uses the key's verba instead.
            string codRubr = string.Format("{0:0000}", cdVerba == 0 ? chave.CdVerba : cdVerba);
            ideRubrica.codRubr = $"{codRubr}";
            // The company code is used as the rubrica table identifier.
            ideRubrica.ideTabRubr = chave.CdEmpresa.ToString();
            ideRubrica.iniValid = chave.IniValid.ToString("yyyy-MM");
            // An unset FimValid (DateTime.MinValue) yields null; otherwise the month is formatted
            // like "2023-05" from the date.
            ideRubrica.fimValid = chave.FimValid != DateTime.MinValue ? chave.FimValid.ToString("yyyy-MM") : null;

            return ideRubrica;
        }

        /// <summary>
        /// Maps the verba category letter to the numeric tpRubr value. Category "F" is split by the
        /// IRRF incidence code.
        /// </summary>
        private byte ObterTpRubrica(string tpCategoria, string strCodIncIRRF)
        {
            byte codIncIRRF;
            // If parsing fails, for example on a non-numeric or above-255 code, codIncIRRF stays
            // 0, so an "F" verba falls to 3.
            byte.TryParse(strCodIncIRRF, out codIncIRRF);

            switch (tpCategoria)
            {
                case "P":
                    return 1;
                case "V":
                    return 1;
                case "D":
                    return 2;
                case "F":
                    // With tpCategoria "F", codIncIRRF "45" gives 4, while "71" or "00" gives 3.
                    if (codIncIRRF >= 40 && codIncIRRF < 70) return 4;
                    else return 3;
                default:
                    // Unknown or null categories return 0.
                    return 0;
            }
        }
    }
}
