/*
 * Builds the T-SQL query that reads, for active employment contracts, the worker's personal,
 * document, address, contract, schedule, salary and union data, and adds an overload that asks for
 * every worker. ObterSQLBuscaTrabalhador returns the query as a StringBuilder. Its text changes in
 * two places: a row cap in the restricted-production environment, and an extra filter when one
 * matricula/contract pair is requested. The query joins tables in the current database with tables
 * in the database named by Conexoes.ConexaoGPG.NomeCompletoBanco. Whoever runs it must bind every
 * named parameter it uses.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Dapper;
using System.Data.SqlClient;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.Utils;
using GARMETIX.GP.AcessoDados;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.DAL;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2200 : DAOEventosNaoPeriodicosGP
    {
        /// <returns>StringBuilder SQL de busca de Trabalhador/Funcionario/Contrato</returns>
        private StringBuilder ObterSQLBuscaTrabalhador(EnumAmbienteESocial inAmbiente, int cdMatricula, int sqContrato)
        {
            // The returned text uses the parameters @cdEmpresa, @dtRef, @dtRefFim and
            // @dataInicioNaoPeriodicos. When a single worker is requested it also uses
            // @cdMatricula and @sqContrato. Every one of them must be bound, or SQL Server rejects
            // the query.
            StringBuilder sb = new StringBuilder();

            // Zero (or any negative value) in both arguments means no worker filter. A positive
            // value in either one switches on the single-contract filter near the end of the
            // method.
            bool UmTrabalhador = (cdMatricula > 0 || sqContrato > 0);

            sb.AppendLine("SELECT ");

            // Only the restricted-production environment caps the result at 1000 rows; any other environment
            // returns every matching contract.
            if (inAmbiente == EnumAmbienteESocial.ProducaoRestrita)
            {
                sb.AppendLine("TOP(1000) ");
            }

            // @cdEmpresa and @dtRef are echoed back as columns, so every row carries the company
            // and reference date it was produced for.
            sb.AppendLine("       @cdEmpresa cdEmpresa, ");
            sb.AppendLine("       @dtRef dtRef, ");
            sb.AppendLine("       P.cdPessoa ,");
            // FORMAT with an eleven-zero mask left-pads the numeric CPF and PIS to 11 digits. For
            // example, 123 becomes "00000000123".
            sb.AppendLine("       FORMAT(P.nrCPF, '00000000000') as cpfTrab ,");
            sb.AppendLine("       FORMAT(P.NrPis, '00000000000') as nisTrab ,");
            sb.AppendLine("       P.nmPessoa nmTrab,");
            sb.AppendLine("       P.tpSexo sexo,");
            sb.AppendLine("       P.cdRacaCor racaCor,");
            // Many columns use this pattern: the stored value is an ID into eSocial_CampoItem in
            // the other database, and the correlated subquery swaps it for that row's CD_ITEM,
            // cast to INT or a short VARCHAR. A NULL or unmatched ID gives NULL.
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = EC.cdEstadoCivil_eSocial)   AS INT)      as estCiv,");
            // EF here is the OUTER APPLY defined further down (the latest education event), not a
            // joined table. It is NULL when the person has no such event.
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = EF.cdGrauInstrucaoeSocial)   AS VARCHAR(2))      as grauInstr,");
            sb.AppendLine("       P.nmSocial nmSoc,");
            sb.AppendLine("       P.dtNascimento dtNascto,");
            sb.AppendLine("       UFNascto.cdUF codUFNascto,");
            sb.AppendLine("       P.cdCidadeNascimento codMunicNascto,");
            sb.AppendLine("       P.sgEstadoNascimento ufNascto,");
            sb.AppendLine("       NascNascto.cdPaisOrigem paisNascto,");
            // paisNascto and paisNac both come from the same column, the origin country of the
            // person's nationality.
            sb.AppendLine("       NascNascto.cdPaisOrigem paisNac,");
            sb.AppendLine("       P.nmMae,");
            sb.AppendLine("       P.nmPai,");
            sb.AppendLine("       F.cdMatricula,");
            sb.AppendLine("       F.cd_matricula_esocial as cdMatriculaESocial,");
            sb.AppendLine("       P.nrCarteiraProf nrCtps,");
            sb.AppendLine("       P.nrSerieCarteiraProf serieCtps,");
            sb.AppendLine("       P.sgEstadoCarteira ufCtps,");
            sb.AppendLine("       P.nrIdentidade nrRg,");
            sb.AppendLine("       P.nmOrgaoIdentidade orgaoEmissorRg,");
            sb.AppendLine("       P.sgEstadoIdentidade ufRg,");
            sb.AppendLine("       P.dtExpedicaoIdentidade dtExpedRg,");
            sb.AppendLine("       P.nrIdentidadeEstrangeiro nrRne,");
            sb.AppendLine("       P.nmOrgaoEmissorRNE orgaoEmissorRne,");
            sb.AppendLine("       P.dtExpedicaoRNE dtExpedRne,");
            sb.AppendLine("       P.nrRegistroOC nrOc,");
            sb.AppendLine("       P.dsOrgaoEmissorOC orgaoEmissorOc,");
            sb.AppendLine("       P.dtExpedicaoOC dtExpedOc,");
            sb.AppendLine("       P.dtValidadeOC dtValidOc,");
            sb.AppendLine("       P.nrCarteiraHabilitacao nrRegCnh,");
            sb.AppendLine("       P.dtEmissaoCartHabilitacao dtExpedCnh,");
            sb.AppendLine("       P.cdUFCNH ufCnh,");
            sb.AppendLine("       P.dtValidadeHabilitacao dtValidCnh,");
            sb.AppendLine("       P.dtPrimeiraCNH dtPriHabCnh,");
            sb.AppendLine("       P.dsCategoriaHabilitacao categoriaCnh,");
            sb.AppendLine("       TL.naTipoLogradouro tpLogradEnd,");
            sb.AppendLine("       L.nmLogradouro dscLogradEnd,");
            sb.AppendLine("       B.nmBairro bairroEnd,");
            // The CEP is padded to 8 digits. For example, 1310100 becomes "01310100".
            sb.AppendLine("       FORMAT(PL.cdCEP, '00000000') as cepEnd,");
            sb.AppendLine("       TLEP.naTipoLogradouro tpLogradPes,");
            sb.AppendLine("       EP.dsEndereco logradPes,");
            sb.AppendLine("       BEP.nmBairro bairroPes,");
            sb.AppendLine("       FORMAT( EP.cdCEP, '00000000') as cepPes,");
            sb.AppendLine("       P.nrEndereco nrLograd,");
            sb.AppendLine("       P.dsComplLogradouro complemento,");
            sb.AppendLine("       P.cdPais paisResid,");
            sb.AppendLine("       M.cdUF codUFEnd,");
            sb.AppendLine("       M.cdMunicipio codMunicEnd,");
            sb.AppendLine("       M.nmMunicipio nmCid,");
            sb.AppendLine("       UF.sgUF ufEnd,");
            sb.AppendLine("       P.dtAnoChegada dtChegada,");
            sb.AppendLine("       P.tpVistoEstrangeiro classTrabEstrang,");
            sb.AppendLine("       P.cdDeficiente temDeficiencia,");
            sb.AppendLine("       P.cdTipoDeficiencia tpDeficiencia,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.infoCota)   AS VARCHAR(1)) as infoCota,");
            sb.AppendLine("       P.dsObservacaoDeficiencia obsDeficiencia,");
            sb.AppendLine("       F.inSituacaoFuncional inSitFunc,");
            // A missing retirement date is replaced by the far-future literal '12/31/2999', so
            // consumers always get a date. That literal is written month/day/year.
            sb.AppendLine("       COALESCE(F.dtAposentadoria, '12/31/2999') dtAposent,");
            sb.AppendLine("       P.nrCelular,");
            sb.AppendLine("       P.nrDDD,");
            sb.AppendLine("       P.nrFone,");
            sb.AppendLine("       P.nrTelefoneRecado nrFoneRecado,");
            sb.AppendLine("       P.eMailPessoal,");
            sb.AppendLine("       P.eMail,");
            // cdMatricula and cdMatriculaESocial are selected a second time here, so the result
            // has two columns with each of those names.
            sb.AppendLine("       F.cdMatricula,");
            sb.AppendLine("       F.cd_Matricula_esocial as cdMatriculaESocial,");
            sb.AppendLine("       F.sqContrato,");
            sb.AppendLine("       FI.nrInscricao nrInscFil,");
            sb.AppendLine("       VE.tpRegimeContrato tpRegTrab,");
            sb.AppendLine("       VE.tpInss tpRegPrev,");
            sb.AppendLine("       VE.indTetoRGPS,");
            sb.AppendLine("       F.indAbonoPerm,");
            sb.AppendLine("       F.dtIniAbono,");
            sb.AppendLine("       F.dtAdmissao dtAdm,");
            sb.AppendLine("       PAJ.nrProcesso nrProcTrab,");
            sb.AppendLine("       T.horNoturno,");
            sb.AppendLine("       TA.CdAdmissaoCaged as cdAdmissaoCAGED,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = TA.cdTpAdmissao_eSocial) AS INT) as tpAdmissao,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.indAdmissao) AS INT) as indAdmissao,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.cdNaturezaAtividade) AS INT) as natAtividade,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = E.cdRegimeJornada) AS INT) as tpRegJor,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = P.tpResidenciaEstrangeiro) AS INT) as tmpResid,");
            sb.AppendLine("       SC.dtBase,");
            sb.AppendLine("       SC.cnpjSindCategProf,");
            sb.AppendLine("       VE.tpFgts opcFGTS,");
            sb.AppendLine("       F.dtOpcaoFgts dtOpcFGTS,");
            sb.AppendLine("       EE.tpInscricao tpInscApred,");
            sb.AppendLine("       EE.nrInscricao nrInscApred,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.indProvimento) AS INT) as indProvim,");
            // The provisioning type from a function movement active at @dtRef (MF) takes
            // precedence. Only when there is none does the query fall back to the contract's own
            // cargo (C).
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = COALESCE(MF.tpProvMF, C.cdTpProvimento)) AS VARCHAR(2)) as tpProv,");
            sb.AppendLine("       F.dtNomeacao,");
            sb.AppendLine("       F.dtPosseCargo dtPosse,");
            sb.AppendLine("       F.cdTipoCargoEmprego as tpCargo,");
            // With no pension-fund history row matched, tpPlanRP is 0 instead of NULL.
            sb.AppendLine("       COALESCE(CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = TFP.tpPlanRP) AS INT), 0) as tpPlanRP,");
            // cdCargo and codCarreira both hold the current function from MovimentoFuncao when one
            // is active at @dtRef, and otherwise the cargo on the contract.
            sb.AppendLine("       COALESCE(MF.cdCargoMF, F.cdCargo) AS cdCargo,");
            sb.AppendLine("       COALESCE(MF.cdCargoMF, F.cdCargo) AS codCarreira,");
            sb.AppendLine("       C.nmCargo,");
            // The CBO is assembled as a 4-digit group plus a 2-digit code. For example, group 2521
            // with code 5 gives "252105".
            sb.AppendLine("       CONCAT(FORMAT(C.cdGrupoCboCargo, '0000'), FORMAT(C.cdCboCargo, '00')) as cboCargo,");
            sb.AppendLine("       C.acumCargo,");
            sb.AppendLine("       FFH.dtIngrCarr                    AS dtIngrCarr ,");
            sb.AppendLine("       CT.CD_CATEGORIA_TRABALHADOR codCateg,");
            sb.AppendLine("       F.cdEscalaTrabalho,");
            sb.AppendLine("       FFH2.vrSalFx,");
            sb.AppendLine("       F.tpPagamento undSalFixo,");
            sb.AppendLine("       F.dsSalarioVariavel dscSalVar,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.tpContrato) AS INT) as tpContr,");
            sb.AppendLine("       F.dtFimContrato dtTerm,");
            sb.AppendLine("       LC.dsLocalEstendido descComp,");
            // Weekly hours are the daily hours of the schedule times six. For example, 8 hours a
            // day gives 48. With no matching schedule the result is NULL.
            sb.AppendLine("       (E.nrHorasDia * 6) qtdHrsSem,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = E.cdTpRegJor) AS INT) as tpJornada,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = E.tmpParc) AS INT) as tmpParc,");
            sb.AppendLine("       E.nrDias as nrDiasEscala,");
            // The schedule content is cast to VARCHAR(3000), so any text beyond 3000 characters is
            // cut off in the result.
            sb.AppendLine("       CAST(E.dsConteudo AS VARCHAR(3000)) escalaDia,");
            sb.AppendLine("       F.cdHorario codHorContrat, ");
            sb.AppendLine("       F.DtPosseCargo dtPosseCargo, ");
            sb.AppendLine("       S.nrCGC cnpjSindTrab,");
            sb.AppendLine("       PAJA.nrProcesso nrProcJudAlv,");
            sb.AppendLine("       F.dtRescisao dtDeslig, ");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.inClauAssec)   AS VARCHAR(1)) as clauAssec, ");
            sb.AppendLine("       F.ObjDetContr as objDet");
            // FUNCIONARIO is the driving table, one row per matricula/contract. The three INNER
            // JOINs drop contracts that lack a branch, person or employment bond.
            sb.AppendLine("  FROM FUNCIONARIO F");
            sb.AppendLine(" INNER JOIN Filial FI on FI.cdFilial = F.cdFilial");
            sb.AppendLine(" INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa");
            sb.AppendLine(" INNER JOIN VinculoEmpregaticio VE ON VE.cdvinculoempregaticio = F.cdvinculoempregaticio");
            sb.AppendLine("  LEFT JOIN LOCAL LC ON LC.cdLocal = F.cdLocal");
            // Tables prefixed with NomeCompletoBanco are read from the other database. Unprefixed
            // tables come from the database of the current connection.
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.TipoAdmissao TA ON TA.CdAdmissao = F.cdAdmissao");
            sb.AppendLine("  LEFT JOIN Escala E ON E.cdEscala = F.cdEscalaTrabalho");
            // Each schedule code may have several dated versions. Only the base row dated
            // 1900-01-01 or a row dated exactly @dtRef qualifies, and MAX picks the @dtRef row
            // when both exist. If neither exists, every E column is NULL.
            sb.AppendLine("                                       AND E.dtEscala = (SELECT MAX(dtEscala) ");
            sb.AppendLine("                                                           FROM Escala");
            sb.AppendLine("                                                          WHERE cdEscala = F.CdEscalaTrabalho");
            sb.AppendLine("                                                            AND ((dtEscala = '01/01/1900')");
            sb.AppendLine("                                                             OR  (dtEscala = @dtRef)))");
            sb.AppendLine("  LEFT JOIN Sindicato S ON S.cdSindicato = F.cdSindicato");
            // The birth state is matched on both the state abbreviation and the birth country,
            // because the same abbreviation can exist under different countries.
            sb.AppendLine("  LEFT JOIN UnidadeFederacao UFNascto ON (UFNascto.sgUF = P.sgEstadoNascimento  AND UFNascto.cdPais = P.cdPaisNascimento)");
            sb.AppendLine("  LEFT JOIN Nacionalidade NascNascto ON NascNascto.cdNacionalidade = P.cdNacionalidade");
            sb.AppendLine("  LEFT JOIN EstadoCivil EC ON EC.cdEstadoCivil = P.cdEstadoCivil");
            sb.AppendLine("  LEFT JOIN Cargo C ON C.cdCargo = F.cdCargo");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.UnidadeFederacao UF ON UF.cdPais = P.cdPais");
            sb.AppendLine("                                                  AND UF.cdUF = P.cdUF");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.MUNICIPIO M ON M.cdPais = P.cdPais");
            sb.AppendLine("                                          AND M.cdUF = P.cdUF");
            sb.AppendLine("                                          AND M.cdMunicipio = P.cdMunicipio");
            // The street segment (PL) supplies the CEP, the street type and the neighbourhood code
            // used by the BAIRRO join below. It is keyed on the person's full address: country,
            // state, city, street and segment.
            sb.AppendLine("  LEFT JOIN POSICAOLOGRADOURO PL ON PL.cdPais = P.cdPais");
            sb.AppendLine("                                                   AND PL.cdUF = P.cdUF");
            sb.AppendLine("                                                   AND PL.cdMunicipio = P.cdMunicipio");
            sb.AppendLine("                                                   AND PL.cdLogradouro = P.cdLogradouro");
            sb.AppendLine("                                                   AND PL.nrSegmento = P.nrSegmento");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.TIPOLOGRADOURO TL ON TL.cdTipoLogradouro = PL.cdTipoLogradouro");
            sb.AppendLine("  LEFT JOIN LOGRADOURO L ON L.cdPais = P.cdPais");
            sb.AppendLine("                                           AND L.cdUF = P.cdUF");
            sb.AppendLine("                                           AND L.cdMunicipio = P.cdMunicipio");
            sb.AppendLine("                                           AND L.cdLogradouro = P.cdLogradouro");
            sb.AppendLine("  LEFT JOIN BAIRRO B ON B.cdPais = P.cdPais");
            sb.AppendLine("                                       AND B.cdUF = P.cdUF");
            sb.AppendLine("                                       AND B.cdMunicipio = P.cdMunicipio");
            sb.AppendLine("                                       AND B.cdBairro = PL.cdBairro");
            // ENDERECOPESSOA is joined on cdPessoa alone, so a person with several rows there
            // appears once per row.
            sb.AppendLine("  LEFT JOIN ENDERECOPESSOA EP ON EP.cdPessoa = P.cdPessoa");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.TIPOLOGRADOURO TLEP ON TLEP.cdTipoLogradouro = EP.cdTipoLogradouro");
            sb.AppendLine("  LEFT JOIN BAIRRO BEP ON BEP.cdPais = P.cdPais");
            sb.AppendLine("                                         AND BEP.cdUF = P.cdUF");
            sb.AppendLine("                                         AND BEP.cdMunicipio = P.cdMunicipio");
            sb.AppendLine("                                         AND BEP.cdBairro = EP.cdBairro");
            sb.AppendLine("  LEFT JOIN HISTORICOFUNDOPREVIDENCIA HFP ON HFP.cdMatricula = F.cdMatricula");
            sb.AppendLine("                                                            AND HFP.sqContrato = F.sqContrato");
            // The fund-history row is matched when its start date falls between @dtRefFim and its
            // own end date, with an open end treated as 2999-12-31. The chosen fund then feeds
            // tpPlanRP.
            sb.AppendLine("                                                            AND HFP.dtInicio BETWEEN @dtRefFim AND COALESCE(HFP.dtFim, '12/31/2999')");
            sb.AppendLine("  LEFT JOIN TIPOFUNDOPREVIDENCIA TFP ON TFP.cdFundoPrevidencia = HFP.cdFundoPrevidencia");
            sb.AppendLine("  LEFT JOIN FILIAL_ENTIDADEEDUCATIVA FEE ON FEE.ID = F.ID_FILIAL_ENTIDADEEDUCATIVA");
            sb.AppendLine("  LEFT JOIN ENTIDADEEXTERNA EE ON EE.ID = FEE.ID_ENTIDADE_EXTERNA");
            sb.AppendLine("  LEFT JOIN TURNO T ON T.CDTURNO = F.CDTURNO");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.PROCESSOADMJUD PAJA ON PAJA.ID = F.nrProcessoJudicialAdmissao");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_Categoria_Trabalhador CT ON CT.PKID = VE.cdCategoriaTrabalhador_eSocial");
            // This takes the most recent functional event for the person whose event code equals
            // the company's education event, ordered by occurrence date. Its education level
            // becomes grauInstr. The inner subquery needs the empresa table to yield a single
            // value.
            sb.AppendLine(" OUTER APPLY (SELECT TOP 1 EO.cdGrauInstrucaoeSocial cdGrauInstrucaoeSocial");
            sb.AppendLine("                FROM EventoFuncional EF");
            sb.AppendLine("               INNER JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.EventoOcorrencia EO ON EO.cdEvento = EF.cdEvento");
            sb.AppendLine("                                                                         AND EO.cdOcorrencia = EF.cdOcorrencia");
            sb.AppendLine("               WHERE EF.cdPessoa = P.cdPessoa");
            sb.AppendLine("                 AND EF.cdEvento = (select cdEventoInstrucao from empresa)");
            sb.AppendLine("               ORDER BY EF.dtEventoOcorrencia DESC) EF");
            // This is the function movement in force at @dtRef: it started on or before @dtRef and
            // has not ended, with an open end treated as 2999. When movements overlap, the one
            // with the latest start wins. Its function and provisioning type override the
            // contract's cargo in the select list.
            sb.AppendLine(" OUTER APPLY (SELECT TOP 1 MF.cdFuncao cdCargoMF, C.cdTpProvimento tpProvMF");
            sb.AppendLine("                FROM MovimentoFuncao MF");
            sb.AppendLine("               INNER JOIN Cargo C ON C.cdCargo = MF.cdFuncao");
            sb.AppendLine("               WHERE MF.cdMatricula = F.cdMatricula");
            sb.AppendLine("                 AND MF.SqContrato = F.sqContrato");
            sb.AppendLine("                 AND MF.dtInicio <= @dtRef");
            sb.AppendLine("                 AND COALESCE(MF.dtFim, '12/31/2999') >= @dtRef");
            sb.AppendLine("               ORDER BY MF.dtInicio DESC) MF");
            // dtIngrCarr is the earliest payroll competency recorded under the current cargo. For
            // each competency, only the header with the highest tpRegistro is considered, so lower
            // record types on the same month are ignored.
            sb.AppendLine(" OUTER APPLY (SELECT MIN(FFH.dtCompetencia) dtIngrCarr");
            sb.AppendLine("                FROM FichaFinanceiraHeader FFH");
            sb.AppendLine("               WHERE FFH.cdMatricula = F.cdMatricula");
            sb.AppendLine("                 AND FFH.sqContrato = F.sqContrato");
            sb.AppendLine("                 AND FFH.cdCargo = COALESCE(MF.cdCargoMF, F.cdCargo)");
            sb.AppendLine("                 AND FFH.tpRegistro = (SELECT TOP 1 FFH1.tpRegistro");
            sb.AppendLine("                                         FROM FichaFinanceiraHeader FFH1");
            sb.AppendLine("                                        WHERE FFH1.cdMatricula = FFH.cdMatricula");
            sb.AppendLine("                                          AND FFH1.sqContrato = FFH.sqContrato");
            sb.AppendLine("                                          AND FFH1.dtCompetencia = FFH.dtCompetencia");
            sb.AppendLine("                                        ORDER BY FFH1.tpRegistro DESC)) FFH");
            // For the payroll header at @dtRef, the fixed salary is used when it is non-zero, and
            // the band salary otherwise. For example, fixed 0 and band 2500 gives 2500. If no
            // header qualifies, vrSalFx is NULL.
            sb.AppendLine(" OUTER APPLY (SELECT TOP(1) ISNULL (case isnull(FFH.vlSalarioFixo,0) when 0 then FFH.vlSalarioFaixa else FFH.vlSalarioFixo end, 0) AS vrSalFx");
            sb.AppendLine("                FROM FichaFinanceiraHeader FFH");
            sb.AppendLine("               WHERE FFH.cdMatricula = F.cdMatricula");
            sb.AppendLine("                 AND FFH.sqContrato = F.sqContrato");
            sb.AppendLine("                 AND FFH.dtCompetencia = @dtRef");
            // This keeps only headers with at least one positive salary value, so a header with
            // both salaries zero or NULL is skipped in favour of a lower tpRegistro.
            sb.AppendLine("                 AND ((FFH.vlSalarioFixo IS NOT NULL AND FFH.vlSalarioFixo > 0) OR (FFH.vlSalarioFaixa IS NOT NULL AND FFH.vlSalarioFaixa > 0))");
            sb.AppendLine("               ORDER BY FFH.tpRegistro DESC) FFH2");
            // This subquery does not reference the outer row. Every returned row therefore gets
            // the same union CNPJ and base date: the first company union by nrCGC. Its aliases E
            // and F hide the outer E and F only inside the subquery.
            sb.AppendLine(" OUTER APPLY (SELECT TOP 1 S.nrCGC cnpjSindCategProf, S.dtBaseCategoria dtBase, E.CdNaturezaJuridica");
            sb.AppendLine("                FROM Empresa E ");
            sb.AppendLine("               INNER JOIN Filial F ON F.cdFilial = E.cdFilial");
            sb.AppendLine("               INNER JOIN Sindicato S ON S.InSindicatoEmpresa = 1");
            sb.AppendLine("               WHERE S.inSindicatoEmpresa <> 0");
            sb.AppendLine("               ORDER BY S.nrCGC) SC");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.PROCESSOADMJUD PAJ ON PAJ.ID = F.nrProcJudAdmissao");
            // Only contracts with functional situation 1 are returned.
            sb.AppendLine(" WHERE F.inSituacaoFuncional = 1 ");
            // Only contracts whose eSocial worker category is in this list are included. A
            // contract with no matched category has a NULL code and is excluded too.
            sb.AppendLine("   AND CT.CD_CATEGORIA_TRABALHADOR IN (101, 102, 103, 104, 105, 106, 301, 302, 303, 306, 307, 309)"); //215 está sendo excluido
            // Contracts terminated on or before @dataInicioNaoPeriodicos are left out. A contract
            // with no termination date counts as 2999-12-31 and is always kept by this test.
            sb.AppendLine("   AND COALESCE(F.dtRescisao, '12/31/2999') > @dataInicioNaoPeriodicos ");

            if (UmTrabalhador)
            {
                // Both columns are compared whenever either argument is positive. For example,
                // cdMatricula 15 with sqContrato 0 returns only a contract whose sqContrato is
                // literally 0.
                sb.AppendLine("   AND (F.cdMatricula = @cdMatricula and F.sqContrato = @sqContrato)");
            }

            // The builder is returned unexecuted. The caller runs it and supplies the parameters.
            return sb;
        }

        /// <summary>
        /// Loads data for every worker of the company. It passes zero for both matricula and
        /// contract, the same values ObterSQLBuscaTrabalhador reads as no single-worker filter.
        /// </summary>
        public List<object> ObterDadosTrabalhador(Empresa empresa)
        {
            return ObterDadosTrabalhador(empresa, 0, 0);
        }
    }
}
