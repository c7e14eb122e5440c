/*
 * Builds the text of one T-SQL SELECT that returns a row for each active employment contract of
 * the current company. Each row carries the person's identity, documents, both address forms,
 * admission, job, pay, schedule, union and pension-plan data. Coded values kept as item IDs are
 * turned into their codes through eSocial_CampoItem in the database named by
 * Conexoes.ConexaoGPG.NomeCompletoBanco. The method only returns the builder. The caller must bind
 * @dtRef and @dtRefFim, and also @cdMatricula and @sqContrato when a single contract is requested,
 * before it runs the query.
 */
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2300 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// The company code and the worker-category list are written into the SQL text as literals.
        /// The dates and the contract keys stay as parameters. The caller executes the returned
        /// StringBuilder after binding those parameters.
        /// </summary>
        private StringBuilder ObterSQLBuscaTrabalhador(EnumAmbienteESocial ambienteESocial
                                                      , int cdMatricula
                                                      , int sqContrato)
        {
            StringBuilder sb = new StringBuilder();

            // True when either key is above zero. With (0, 0) or (-1, -1) every active contract is
            // returned. With (123, 0) the filter is added, and it then needs sqContrato to equal 0
            // literally, because both keys are always compared together.
            bool buscaMatrEspecifica = ((cdMatricula <= 0) && (sqContrato <= 0)) == false;

            sb.AppendLine("SELECT ");

            // Only the restricted-production environment caps the result at 1000 rows. Because the
            // query has no ORDER BY, which 1000 rows come back is not fixed.
            if (ambienteESocial == EnumAmbienteESocial.ProducaoRestrita)
            {
                sb.AppendLine("TOP(1000) ");
            }

            // The company code is an int written straight into the text, so every row repeats it
            // as a constant column without quoting.
            sb.AppendLine(" " + _empresa.CdEmpresa.ToString() + " cdEmpresa, ");
            // @dtRef is echoed as a column so each row carries the reference date it was built
            // for.
            sb.AppendLine("       @dtRef dtRef, ");
            sb.AppendLine("       P.cdPessoa ,");
            // FORMAT with the eleven-zero mask left-pads the number, so 1234567890 becomes
            // '01234567890'. The NIS on the next line is padded the same way.
            sb.AppendLine("       FORMAT(P.nrCPF, '00000000000') as cpfTrab ,");
            sb.AppendLine("       FORMAT(P.NrPis, '00000000000') as nisTrab ,");
            sb.AppendLine("       P.nmPessoa nmTrab,");
            sb.AppendLine("       P.tpSexo sexo,");
            sb.AppendLine("       P.cdRacaCor racaCor,");
            // Scalar lookup used for many columns. It maps a stored item ID to its CD_ITEM code
            // and casts it to INT or VARCHAR. A null ID or an ID with no matching item yields
            // NULL.
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = EC.cdEstadoCivil_eSocial)   AS INT)      as estCiv,");
            // EF here is the OUTER APPLY below that finds the person's latest education event, not
            // a joined table row.
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = EF.cdGrauInstrucaoeSocial)   AS VARCHAR(2))      as grauInstr,");
            sb.AppendLine("       P.nmSocial nmSoc,");
            sb.AppendLine("       P.dtNascimento dtNascto,");
            sb.AppendLine("       UFNascto.cdUF codUFNascto,");
            sb.AppendLine("       P.cdCidadeNascimento codMunicNascto,");
            sb.AppendLine("       P.sgEstadoNascimento ufNascto,");
            sb.AppendLine("       P.cdPaisNascimento paisNascto,");
            // The nationality's country of origin is read through the Nacionalidade join. It is
            // separate from the birth country above.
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
            // Pads the postal code to eight digits. This is the structured address, built from the
            // street-position, street and district tables.
            sb.AppendLine("       FORMAT(PL.cdCEP, '00000000') cepEnd,");
            // These four columns form a second, free-text address taken from ENDERECOPESSOA. A
            // person with several ENDERECOPESSOA rows produces one result row per address.
            sb.AppendLine("       TLEP.naTipoLogradouro tpLogradPes,");
            sb.AppendLine("       EP.dsEndereco logradPes,");
            sb.AppendLine("       BEP.nmBairro bairroPes,");
            sb.AppendLine("       FORMAT(EP.cdCEP, '00000000') cepPes,");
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
            // A missing retirement date becomes the 12/31/2999 sentinel, so this column is never
            // null.
            sb.AppendLine("       COALESCE(F.dtAposentadoria, '12/31/2999') dtAposent,");
            sb.AppendLine("       P.nrCelular,");
            sb.AppendLine("       P.nrDDD,");
            // In SQL Server, adding strings with NULL yields NULL by default. So when the landline
            // is missing, the DDD plus the mobile number is used instead: DDD '11' with no
            // landline and mobile '912345678' gives '11912345678'.
            sb.AppendLine("       COALESCE(P.NrDDD + P.nrFone, P.NrDDD + P.nrCelular) fonePrinc,");
            sb.AppendLine("       P.EmailPessoal emailPrinc,");
            sb.AppendLine("       P.nrTelefoneRecado nrFoneRecado,");
            sb.AppendLine("       F.sqContrato,");
            sb.AppendLine("       FI.nrInscricao nrInscFil,");
            sb.AppendLine("       VE.tpRegimeContrato tpRegTrab,");
            sb.AppendLine("       VE.tpInss tpRegPrev,");
            sb.AppendLine("       F.dtAdmissao dtAdm,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = TA.cdTpAdmissao_eSocial) AS INT) as tpAdmissao,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.indAdmissao) AS INT) as indAdmissao,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.cdNaturezaAtividade) AS INT) as natAtividade,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = E.cdRegimeJornada) AS INT) as tpRegJor,");
            sb.AppendLine("       SC.dtBase,");
            sb.AppendLine("       SC.cnpjSindCategProf,");
            // The FGTS option is a constant '1' for every row.
            sb.AppendLine("       '1' opcFGTS,");
            sb.AppendLine("       F.dtOpcaoFgts dtOpcFGTS,");
            sb.AppendLine("       EE.tpInscricao tpInscApred,");
            sb.AppendLine("       EE.nrInscricao nrInscApred,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.indProvimento) AS INT) as indProvim,");
            // The provision type comes from the cargo of the function movement active on @dtRef
            // when one exists. Otherwise it comes from the contract's own cargo.
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = COALESCE(MF.tpProvMF, C.cdTpProvimento)) AS VARCHAR(2)) as tpProv,");
            sb.AppendLine("       F.dtNomeacao,");
            sb.AppendLine("       F.dtPosseCargo dtPosse,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = TFP.tpPlanRP) AS INT) as tpPlanRP,");
            sb.AppendLine("       nrProcesso nrProcJudProv,");
            // Same precedence as tpProv: the function held on @dtRef wins over the contract's
            // cargo.
            sb.AppendLine("       COALESCE(MF.cdCargoMF, F.cdCargo) cdCargo,");
            sb.AppendLine("       CT.CD_CATEGORIA_TRABALHADOR codCateg,");
            // dtIngrCarr and vrSalFx come from the two OUTER APPLY blocks over
            // FichaFinanceiraHeader further down.
            sb.AppendLine("       FFH.dtIngrCarr,");
            sb.AppendLine("       F.cdEscalaTrabalho,");
            sb.AppendLine("       FFH2.vrSalFx,");
            sb.AppendLine("       F.tpPagamento undSalFixo,");
            sb.AppendLine("       F.dsSalarioVariavel dscSalVar,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.tpContrato) AS INT) as tpContr,");
            sb.AppendLine("       F.dtFimContrato dtTerm,");
            sb.AppendLine("       LC.dsLocalEstendido descComp,");
            // Weekly hours are daily hours times six, so a schedule of 8 hours a day reports 48.
            sb.AppendLine("       (E.nrHorasDia * 6) qtdHrsSem,");
            // Unlike the other lookups, a missing journey type defaults to 0 instead of NULL.
            sb.AppendLine("       COALESCE(CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = E.cdTpRegJor) AS INT), 0) as tpJornada,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = E.tmpParc) AS INT) as tmpParc,");
            sb.AppendLine("       E.nrDias as nrDiasEscala,");
            // The schedule content is cast to VARCHAR(3000), so anything longer is cut at that
            // length.
            sb.AppendLine("       CAST(E.dsConteudo AS VARCHAR(3000)) escalaDia,");
            sb.AppendLine("       F.cdHorario codHorContrat, ");
            sb.AppendLine("       S.nrCGC cnpjSindTrab,");
            // The same admission process number is exposed under two aliases.
            sb.AppendLine("       PAJA.nrProcesso nrProcJudAlv,");
            sb.AppendLine("       PAJA.nrProcesso nrProcTrab,");
            sb.AppendLine("       F.indRemunCargo indRemunCargo,");
            sb.AppendLine("       CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CampoItem WHERE ID = F.inClauAssec)   AS VARCHAR(1)) as clauAssec,");
            sb.AppendLine("       C.DsCargo nmCargo,");
            // Builds the occupation code from two parts. The group is right-aligned in 4
            // characters and the sub-code in 2 characters, and spaces become zeros. Group 512 and
            // code 5 give ' 512' → '0512' and ' 5' → '05', so the result is '051205'.
            sb.AppendLine("       REPLACE(STR(ISNULL(CAST(C.cdGrupoCboCargo AS VARCHAR), ''), 4), SPACE(1), '0') + ");
            sb.AppendLine("       REPLACE(STR(ISNULL(CAST(C.cdCboCargo AS VARCHAR), ''), 2), SPACE(1), '0') AS CBOCargo");
            // The three INNER JOINs drop any contract whose branch, person or employment bond row
            // is missing. Every other source is optional.
            sb.AppendLine("  FROM FUNCIONARIO F");
            sb.AppendLine(" INNER JOIN Filial FI on FI.cdFilial = F.cdFilial");
            sb.AppendLine(" INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa");
            sb.AppendLine(" INNER JOIN VinculoEmpregaticio VE ON VE.cdvinculoempregaticio = F.cdvinculoempregaticio");
            sb.AppendLine("  LEFT JOIN LOCAL LC ON LC.cdLocal = F.cdLocal");
            // TipoAdmissao, UnidadeFederacao, MUNICIPIO, TIPOLOGRADOURO, PROCESSOADMJUD and
            // eSocial_Categoria_Trabalhador are read from the other database. The remaining tables
            // are read unqualified from the current connection.
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.TipoAdmissao TA ON TA.CdAdmissao = F.cdAdmissao");
            // Picks the schedule version dated 01/01/1900 or exactly @dtRef, whichever is later.
            // Versions on any other date are ignored. When neither exists, all E columns are NULL.
            sb.AppendLine("  LEFT JOIN Escala E ON E.cdEscala = F.cdEscalaTrabalho");
            sb.AppendLine("                                       AND E.dtEscala = (SELECT MAX(dtEscala) ");
            sb.AppendLine("                                                           FROM Escala");
            sb.AppendLine("                                                          WHERE cdEscala = F.CdEscalaTrabalho");
            sb.AppendLine("                                                            AND ((dtEscala = '01/01/1900')");
            sb.AppendLine("                                                             OR  (dtEscala = @dtRef)))");
            sb.AppendLine("  LEFT JOIN Sindicato S ON S.cdSindicato = F.cdSindicato");
            // The birth state is matched by abbreviation and birth country together, so the same
            // abbreviation in another country is not confused.
            sb.AppendLine("  LEFT JOIN UnidadeFederacao UFNascto ON (UFNascto.sgUF = P.sgEstadoNascimento  AND UFNascto.cdPais = P.cdPaisNascimento)");
            sb.AppendLine("  LEFT JOIN Nacionalidade NascNascto ON NascNascto.cdNacionalidade = P.cdNacionalidade");
            sb.AppendLine("  LEFT JOIN EstadoCivil EC ON EC.cdEstadoCivil = P.cdEstadoCivil");
            sb.AppendLine("  LEFT JOIN Cargo C ON C.cdCargo = F.cdCargo");
            sb.AppendLine("  LEFT JOIN CBOCargo CBO ON CBO.cdCboCargo = F.cdCargo");
            // The residence state and municipality are matched on country, state and municipality
            // codes of the person.
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.UnidadeFederacao UF ON UF.cdPais = P.cdPais");
            sb.AppendLine("                                                  AND UF.cdUF = P.cdUF");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.MUNICIPIO M ON M.cdPais = P.cdPais");
            sb.AppendLine("                                          AND M.cdUF = P.cdUF");
            sb.AppendLine("                                          AND M.cdMunicipio = P.cdMunicipio");
            // The street position needs the full key including nrSegmento. It supplies the
            // structured CEP, street type and district.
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
            sb.AppendLine("  LEFT JOIN ENDERECOPESSOA EP ON EP.cdPessoa = P.cdPessoa");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.TIPOLOGRADOURO TLEP ON TLEP.cdTipoLogradouro = EP.cdTipoLogradouro");
            sb.AppendLine("  LEFT JOIN BAIRRO BEP ON BEP.cdPais = P.cdPais");
            sb.AppendLine("                                         AND BEP.cdUF = P.cdUF");
            sb.AppendLine("                                         AND BEP.cdMunicipio = P.cdMunicipio");
            sb.AppendLine("                                         AND BEP.cdBairro = EP.cdBairro");
            // Only the pension-fund history entry in force on @dtRefFim is joined. An open end
            // date counts as 12/31/2999.
            sb.AppendLine("  LEFT JOIN HISTORICOFUNDOPREVIDENCIA HFP ON HFP.cdMatricula = F.cdMatricula");
            sb.AppendLine("                                                            AND HFP.sqContrato = F.sqContrato");
            sb.AppendLine("                                                            AND @dtRefFim BETWEEN HFP.dtInicio AND COALESCE(HFP.dtFim, '12/31/2999')");
            sb.AppendLine("  LEFT JOIN TIPOFUNDOPREVIDENCIA TFP ON TFP.cdFundoPrevidencia = HFP.cdFundoPrevidencia");
            // The educational entity is reached through the branch-entity link. Its registration
            // type and number fill the apprentice columns.
            sb.AppendLine("  LEFT JOIN FILIAL_ENTIDADEEDUCATIVA FEE ON FEE.ID = F.ID_FILIAL_ENTIDADEEDUCATIVA");
            sb.AppendLine("  LEFT JOIN ENTIDADEEXTERNA EE ON EE.ID = FEE.ID_ENTIDADE_EXTERNA");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.PROCESSOADMJUD PAJA ON PAJA.ID = F.nrProcessoJudicialAdmissao");
            sb.AppendLine("  LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_Categoria_Trabalhador CT ON CT.PKID = VE.cdCategoriaTrabalhador_eSocial");
            // Takes the person's most recent occurrence of the education event, newest
            // dtEventoOcorrencia first. The event code comes from the empresa table, so that
            // subquery must return one row or SQL Server raises an error.
            sb.AppendLine(" OUTER APPLY (SELECT TOP 1 EO.cdGrauInstrucaoeSocial cdGrauInstrucaoeSocial");
            sb.AppendLine("                FROM EventoFuncional EF");
            sb.AppendLine("               INNER JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.EventoOcorrencia EO ON EO.cdEvento = EF.cdEvento");
            sb.AppendLine("                                                                         AND EO.cdOcorrencia = EF.cdOcorrencia");
            sb.AppendLine("               WHERE EF.cdPessoa = P.cdPessoa");
            sb.AppendLine("                 AND EF.cdEvento = (select cdEventoInstrucao from empresa)");
            sb.AppendLine("               ORDER BY EF.dtEventoOcorrencia DESC) EF");
            // Takes the function movement in force on @dtRef, meaning it started on or before it
            // and has no end or ends on or after it. The latest start wins when several overlap.
            sb.AppendLine(" OUTER APPLY (SELECT TOP 1 MF.cdFuncao cdCargoMF, C.cdTpProvimento tpProvMF");
            sb.AppendLine("                FROM MovimentoFuncao MF");
            sb.AppendLine("               INNER JOIN Cargo C ON C.cdCargo = MF.cdFuncao");
            sb.AppendLine("               WHERE MF.cdMatricula = F.cdMatricula");
            sb.AppendLine("                 AND MF.SqContrato = F.sqContrato");
            sb.AppendLine("                 AND MF.dtInicio <= @dtRef");
            sb.AppendLine("                 AND COALESCE(MF.dtFim, '12/31/2999') >= @dtRef");
            sb.AppendLine("               ORDER BY MF.dtInicio DESC) MF");
            // Earliest competence in which the contract held its current cargo. For each
            // competence only the header with the highest tpRegistro counts. A month with
            // tpRegistro 1 and 3 is judged by the type-3 header, and is skipped if that header
            // shows another cargo.
            sb.AppendLine(" OUTER APPLY (SELECT MIN(FFH.dtCompetencia) dtIngrCarr");
            sb.AppendLine("                FROM FichaFinanceiraHeader FFH");
            sb.AppendLine("               WHERE FFH.cdMatricula = F.cdMatricula");
            sb.AppendLine("                 AND FFH.sqContrato = F.sqContrato");
            sb.AppendLine("                 AND FFH.cdCargo = COALESCE(MF.cdCargoMF, F.cdCargo)");
            // This correlated subquery picks the highest tpRegistro for the same contract and
            // competence.
            sb.AppendLine("                 AND FFH.tpRegistro = (SELECT TOP 1 FFH1.tpRegistro");
            sb.AppendLine("                                         FROM FichaFinanceiraHeader FFH1");
            sb.AppendLine("                                        WHERE FFH1.cdMatricula = FFH.cdMatricula");
            sb.AppendLine("                                          AND FFH1.sqContrato = FFH.sqContrato");
            sb.AppendLine("                                          AND FFH1.dtCompetencia = FFH.dtCompetencia");
            sb.AppendLine("                                        ORDER BY FFH1.tpRegistro DESC)) FFH");
            // Salary for the @dtRef competence, read from its highest-tpRegistro header.
            // vlSalarioFixo is used unless it is null or zero, in which case vlSalarioFaixa is
            // used. With no header for that competence the value is NULL.
            sb.AppendLine(" OUTER APPLY (SELECT  case isnull(FFH.vlSalarioFixo,0) when 0 then FFH.vlSalarioFaixa else FFH.vlSalarioFixo end as vrSalFx ");
            sb.AppendLine("                FROM FichaFinanceiraHeader FFH ");
            sb.AppendLine("               WHERE FFH.cdMatricula = F.cdMatricula");
            sb.AppendLine("                 AND FFH.sqContrato = F.sqContrato");
            sb.AppendLine("                 AND FFH.dtCompetencia = @dtRef");
            sb.AppendLine("                 AND FFH.tpRegistro = (SELECT TOP 1 FFH1.tpRegistro");
            sb.AppendLine("                                         FROM FichaFinanceiraHeader FFH1");
            sb.AppendLine("                                        WHERE FFH1.cdMatricula = FFH.cdMatricula");
            sb.AppendLine("                                          AND FFH1.sqContrato = FFH.sqContrato");
            sb.AppendLine("                                          AND FFH1.dtCompetencia = FFH.dtCompetencia");
            sb.AppendLine("                                        ORDER BY FFH1.tpRegistro DESC)) FFH2");
            // Union data is the same for every row: the sindicato flagged as the company's, lowest
            // nrCGC first. It is returned only if some Empresa row has an existing Filial.
            sb.AppendLine(" OUTER APPLY (SELECT TOP 1 S.nrCGC cnpjSindCategProf, S.dtBaseCategoria dtBase ");
            sb.AppendLine("                FROM Empresa E ");
            sb.AppendLine("               INNER JOIN Filial F ON F.cdFilial = E.cdFilial");
            sb.AppendLine("               INNER JOIN Sindicato S ON S.InSindicatoEmpresa = 1");
            sb.AppendLine("               WHERE S.inSindicatoEmpresa <> 0");
            sb.AppendLine("               ORDER BY S.nrCGC) SC");
            // Only contracts with situation 1 are returned.
            sb.AppendLine(" WHERE F.inSituacaoFuncional = 1 ");
            
            // The category list is spliced into the text verbatim. An empty list would leave "IN (
            // )", which SQL Server rejects as a syntax error.
            string listCategoriaTrabalhador = ObterFiltroCategoriaTrabalhador();

            // Because this filter is on the LEFT-joined CT, contracts with no mapped worker
            // category are discarded, as with an inner join.
            sb.AppendLine("   AND CT.CD_CATEGORIA_TRABALHADOR IN ( " + listCategoriaTrabalhador + " )");
            // Keeps contracts not dismissed by the end of the reference period. A null dismissal
            // date is treated as 12/31/2999, so it always passes.
            sb.AppendLine("   AND COALESCE(F.dtRescisao, '12/31/2999') > @dtRefFim ");

            if (buscaMatrEspecifica)
            {
                // Both keys are compared together, so a specific search always binds both
                // parameters.
                sb.AppendLine("   AND (F.cdMatricula = @cdMatricula and F.sqContrato = @sqContrato)");
            }

            // The builder is returned unexecuted, so the SQL text can still be changed before it
            // runs.
            return sb;
        }
    }
}
