' Builds a fixed-width text file of employee registration records for the current company and for
' every company listed in EmpresaAgrupadaSIAPC. For each company it opens that company's database
' and runs one query that creates the shared work table (first company, SELECT INTO) or appends to
' it (later companies, INSERT INTO). It then deletes rows of employees who have no qualifying
' payroll entry. Back on the main company, it reads the work table ordered by company, matricula
' and contract, reopening the right database whenever the company changes, and composes each
' record from the row plus lookups for complement, bond, address, cession, hours and salary. Lines
' go to file number 1 after a header and are closed by a FINALIZADOR line, while
' SelleBexSiapcHistoricoGeracao rows under registro 3 let unchanged records be skipped and, when
' chosen, are rewritten inside a transaction.
Imports GP
Imports GP.Comum
Imports GP.Dominio
Imports SU
Imports SULibrary
Imports VBLibrary
Imports Torravo.TCE.BLL

Partial Public Class clrSELLEBEXSiapcGera
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns 0 on every early Exit Function and when the run is cancelled. It returns True, which
    ''' becomes -1 as a Short, only when the output loop finishes without cancellation. Reaching
    ''' that point requires the work-table query to succeed.
    ''' </summary>
    Private Function GeraCadastroFuncionario_3(ByVal parLocCriticas As Object) As Short
        ' Cession history for the current employee, sorted by most recent start. Only its first
        ' row is read, and it drives the CEDIDO/ADIDO tag, the cession and payment flags, the onus
        ' value, the start date and the entity inscription.
        Dim snpOgao As DAORecordset
        ' DELETE statement rebuilt for each company to prune that company's rows from the work
        ' table.
        Dim sqlExclusao As String = ""
        Dim sql As String = ""
        ' Free-text tags such as ESTAGIARIO, AGENTEPOLITICO, CEDIDO, ADIDO and the cargo type
        ' text. It is cleared for each written employee and cut to 30 characters before it enters
        ' the record.
        Dim observacao As String = ""
        ' Comma list of calculation types used in IN clauses. It starts with "0" so the list is
        ' never empty; for example, ticking chkCalculo9 and chkCalculo1 gives "0,9,1".
        Dim codigosVerbasSALPago As String = "0"
        Dim cdEmpresa As Short = glbCdEmpresa

        ' One-based list of company codes. Index 0 is left unused and index 1 always holds the
        ' current company.
        Dim cdEmpresas As Short()

        ' Name of the work table shared by all companies in this run. It lives in the GPWork
        ' database and is filled by the per-company queries.
        Dim nomeTabelaWorkEmpresaAgrupada As String = ""

        ' Loop index into cdEmpresas, not a company code itself; the actual code is
        ' cdEmpresas(cdEmpresaAgrupada).
        Dim cdEmpresaAgrupada As Short
        ' Company whose database is open during the output loop, compared with each row's
        ' cdEmpresa to decide when to switch.
        Dim cdEmpresaGP As Short
        Dim cdOrganogramaGP As Short

        ' Reused for every employee; each Obtem call loads one cargo and exposes VL_INFORMADO and
        ' VL_FAIXA_SALARIAL for the salary field.
        Dim clsCargoSalarioInicialBLL As New clsSiapcCargoSalarioInicialBLL()

        lblPnlAviso.Text = "Aguarde... Gerando Cadastro Funcionário."

        ' Default result, so any early exit below reports failure to the caller.
        GeraCadastroFuncionario_3 = 0

        ' The name is passed to AbreArquivo. Every later write and the final close use file number
        ' 1.
        locTxtNomeArq = "TCE_4820.TXT"
        AbreArquivo(locTxtNomeArq)

        ' locTotalReg counts rows read, for the progress text. locRegProcesso counts lines written
        ' and drives the header, SqMovimento and the trailer count.
        locTotalReg = 0
        locRegProcesso = 0

        locchave = ""

        ' Each ticked calculation checkbox adds its type code to the list; the "Outros" box adds 2
        ' and also widens the exclusion filter further down.
        If chkCalculo9.Value = 1 Then codigosVerbasSALPago = codigosVerbasSALPago & ",9"
        If chkCalculo6.Value = 1 Then codigosVerbasSALPago = codigosVerbasSALPago & ",6"
        If chkCalculo3.Value = 1 Then codigosVerbasSALPago = codigosVerbasSALPago & ",3"
        If chkCalculo1.Value = 1 Then codigosVerbasSALPago = codigosVerbasSALPago & ",1"
        If chkCalculo10.Value = 1 Then codigosVerbasSALPago = codigosVerbasSALPago & ",10"
        If chkCalculoOutros.Value = 1 Then codigosVerbasSALPago = codigosVerbasSALPago & ",2"

        ' Gives indexes 0 and 1; slot 1 is filled with the current company before the grouped
        ' companies are appended.
        ReDim cdEmpresas(1)
        cdEmpresas(1) = glbCdEmpresa

        ' The grouped-company list is read from the current company's database, before any other
        ' database is opened.
        sql = "SELECT * FROM EmpresaAgrupadaSIAPC"

        ' If the list cannot be read, the function returns 0.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
            Exit Function
        End If

        ' Each grouped company goes to the next free index; with two grouped companies the array
        ' becomes unused, current, first grouped, second grouped.
        Do While Not glbSnapShot.EOF()

            ' Grows the array by one while keeping existing entries, then writes the new code at
            ' the new upper bound.
            ReDim Preserve cdEmpresas(VB6ArrayMethods.UBound6(cdEmpresas, 1) + 1)
            cdEmpresas(VB6ArrayMethods.UBound6(cdEmpresas, 1)) = glbSnapShot!cdEmpresaAgrupada.Value

            glbSnapShot.MoveNext()
        Loop

        ' The six-digit formatted Timer6 value becomes the suffix of the work table name.
        nomeTabelaWorkEmpresaAgrupada = "SIAPC4820Agr" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' lstEmpresa receives the loop positions 1..n, not company codes.
        lstEmpresa = New List(Of Integer)()
        Dim daoDeparaLocalTrabalho As New DeparaLocalTrabalhoDAO()

        ' Companies whose database cannot be opened are skipped without adding rows. The loop
        ' still continues to the next company.
        For cdEmpresaAgrupada = 1 To VB6ArrayMethods.UBound6(cdEmpresas, 1)
            lstEmpresa.Add(cdEmpresaAgrupada)
            If AbreDatabaseEmpresa(cdEmpresas(cdEmpresaAgrupada)) Then

                ' May be Nothing. Its referenciaLocalContabil, "I" or "V", selects how the organ
                ' code columns are derived in both the SELECT list and the joins.
                Dim dadosLocalTrabalho = daoDeparaLocalTrabalho.ObterDadosPorEmpresa()

                ' Organogram used for the lotacao mask and for the WHERE filter on
                ' Lotacao.cdOrganograma.
                cdOrganogramaGP = ObterOrganogramaPrincipalEmpresa(glbCdEmpresa, cdEmpresas(cdEmpresaAgrupada))
                locMascara = ProcuraMascaraLotacao(cdOrganogramaGP)
                ' Header level is the larger of the totalization and page-break levels; for
                ' example, 2 and 3 give 3. The mask length is computed only when that level is
                ' positive, otherwise it stays 0.
                locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
                locTamanhoMascara = 0
                If locNivelCabecalho > 0 Then
                    locTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(cdOrganogramaGP, locNivelCabecalho))
                End If

                ' The current filter option is saved and written back to dadosSelecaoFuncionario
                ' after the output loop. Companies after the first get the option forced to "T",
                ' while the first company keeps the user's choice.
                glfTipoSelecaoAgrupada = dadosSelecaoFuncionario.inOpcaoFiltragem.Value
                If cdEmpresaAgrupada <> 1 Then
                    dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"
                End If

                lblPnlAviso.Text = "Aguarde... Selecionando Funcionários."

                ' Queries default to the Funcionario table. A separate work table is built when
                ' the end date's month/year differs from glbDtRef's, or when the cession or
                ' function option is set.
                locTabelaWork = "Funcionario"
                If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or
                   dadosSelecaoFuncionario.inCedencia Or
                   dadosSelecaoFuncionario.inFuncao Then

                    ' Per-company work table name made of the GPWork database, "Work", the
                    ' six-digit timer value and the company code. subTabWorkFuncionarioCriacao
                    ' fills it from the selection data.
                    locTabelaWork = NomeDatabaseGPWork & ".DBO.Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0) & Trim(cdEmpresas(cdEmpresaAgrupada))
                    subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
                End If

                sql = ""
                ' Later companies append with an explicit column list, so the SELECT below must
                ' keep exactly this column order and count or the insert fails.
                If Not cdEmpresaAgrupada = 1 Then
                    sql = sql & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & nomeTabelaWorkEmpresaAgrupada & "([cdEmpresa],[nrcpf],[cdlocal],[dslocal],[codigoOrgao],[cdmatricula],[sqcontrato],[insituacaofuncional],[dtadmissao],[dtrescisao],[dtcalcrescisao],[dtreintegracao],[cdvinculoempregaticio],[cdcargo] ,[dscargo],[NaturezaCargo],[cdgrupocbocargo],[cdcbocargo],[cdescalatrabalho],[nridentidade] ,[nrpis],[nrci],[nmpessoa],[cdpessoa],[nmorgaoidentidade],[sgestadoidentidade],[nrtituloeleitoral] ,[cdestadocivil],[tpsexo],[nmmae],[nmpai],[cdlogradouro],[dtnascimento],[cdpais],[cduf] ,[cdmunicipio],[nrsegmento],[nrendereco],[dscompllogradouro],[nrddd],[nrfone],[codigoOrgaoTodos],[VE_CD_TIPO])"
                End If
                ' The company code is emitted as a literal column, so rows from different
                ' companies stay apart in the shared table. It also feeds the ordering and
                ' database switching later.
                sql = sql & " Select DISTINCT " & cdEmpresas(cdEmpresaAgrupada) & " as cdEmpresa, "
                sql = sql & " Pessoa.nrCPF, Funcionario.cdLocal, Local.dsLocal, depara.codigo_orgao as codigoOrgao, "
                sql = sql & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.inSituacaoFuncional, Funcionario.dtAdmissao, Funcionario.dtrescisao, Funcionario.dtCalcRescisao, Funcionario.dtReintegracao, "
                sql = sql & " Funcionario.cdVinculoEmpregaticio, Funcionario.cdCargo, Cargo.dsCargo, "
                ' Cargo nature comes from the cargo-type mapping, or is a single space when
                ' unmapped. The value is later copied into the record as-is.
                sql = sql & " COALESCE((SELECT TCE.NATUREZA_CARGO FROM TIPOCARGO, SELLEBEX_TIPO_CARGO_EMPREGO TCE"
                sql = sql & "            WHERE TIPOCARGO.cdtipoCargo = CARGO.TPCARGO AND TIPOCARGO.cdTipoCargo = TCE.cd_tipo_cargo "
                sql = sql & " ), ' ') AS NaturezaCargo, "
                sql = sql & " Cargo.cdGrupoCboCargo, Cargo.CdCboCargo, "
                sql = sql & " Funcionario.cdEscalaTrabalho, Pessoa.NrIdentidade, Pessoa.NrPis, Pessoa.NrCI, "
                sql = sql & " Pessoa.nmPessoa, Pessoa.cdPessoa, Pessoa.nmOrgaoIdentidade, Pessoa.sgEstadoIdentidade, Pessoa.NrTituloEleitoral, "
                sql = sql & " Pessoa.CdEstadoCivil, Pessoa.TpSexo, Pessoa.nmMae, Pessoa.nmPai, Pessoa.cdLogradouro, Pessoa.dtNascimento, "
                sql = sql & " Pessoa.cdPais, Pessoa.cdUF, Pessoa.cdMunicipio, Pessoa.nrSegmento, Pessoa.NrEndereco, Pessoa.DsComplLogradouro, Pessoa.nrDDD, Pessoa.NrFone,"

                ' codigoOrgaoTodos is the fallback organ code used when the joined mapping yields
                ' NULL. In "I" mode it is the first mapping for the local by VALOR_LOCAL_CONTABIL.
                ' In "V" mode it is the mapping with value 0. Otherwise it is 255 spaces.
                If (IsNothing(dadosLocalTrabalho) = False AndAlso dadosLocalTrabalho.referenciaLocalContabil = "I") Then
                    sql &= " (select top 1 CODIGO_ORGAO FROM SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO WHERE CD_LOCAL_TRABALHO =  Funcionario.cdLocal AND REFERENCIA_LOCAL_CONTABIL = 'I'  ORDER BY VALOR_LOCAL_CONTABIL) as codigoOrgaoTodos, "
                ElseIf (IsNothing(dadosLocalTrabalho) = False AndAlso dadosLocalTrabalho.referenciaLocalContabil = "V") Then
                    sql &= " (select top 1 CODIGO_ORGAO FROM SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO WHERE CD_LOCAL_TRABALHO =  Funcionario.cdLocal AND VALOR_LOCAL_CONTABIL = 0 AND REFERENCIA_LOCAL_CONTABIL = 'V') as codigoOrgaoTodos, "
                Else
                    sql &= " Space(255) as codigoOrgaoTodos,"
                End If
                ' Bond type from the vinculo mapping, 0 when none exists. A value of 1 or 2 later
                ' selects the AGENTEPOLITICO or ESTAGIARIO handling.
                sql &= " COALESCE((Select CD_TIPO From SELLEBEX_VINCULO_EMPREGATICIO Where CD_VINCULO_EMPREGATICIO = Funcionario.cdVinculoEmpregaticio),0) As VE_CD_TIPO"
                ' For the first company the INTO clause is placed after the column list and before
                ' FROM, as SELECT INTO syntax requires; this creates the work table.
                If cdEmpresaAgrupada = 1 Then
                    sql = sql & " INTO " & NomeDatabaseGPWork & ".DBO." & nomeTabelaWorkEmpresaAgrupada
                End If

                ' The FichaFinanceira join yields one row per payroll entry. DISTINCT in the
                ' SELECT collapses these back toward one row per contract.
                sql = sql & " FROM Funcionario"
                sql = sql & " JOIN Pessoa on Funcionario.CdPessoa = Pessoa.CdPessoa "
                sql = sql & " JOIN Lotacao on Funcionario.CdLocal = Lotacao.cdLocal     "
                sql = sql & " JOIN FichaFinanceira on FichaFinanceira.cdmatricula = Funcionario.cdmatricula and FichaFinanceira.sqContrato = Funcionario.sqContrato "
                sql = sql & " JOIN Local on Funcionario.CdLocal = Local.cdLocal "
                sql = sql & " JOIN Cargo on Funcionario.cdCargo = Cargo.cdCargo  "


                If (IsNothing(dadosLocalTrabalho) = False AndAlso dadosLocalTrabalho.referenciaLocalContabil = "I") Then
                    ' "I" mode: joins the indicator history of the configured indicator starting
                    ' on or after dtDe and ending by dtAte, or still open. It then joins the
                    ' mapping whose VALOR_LOCAL_CONTABIL equals that history's NrSequencia, giving
                    ' depara.codigo_orgao. Placeholders {0} and {3} both take the same indicator
                    ' code.
                    sql &= String.Format(" LEFT JOIN historicoIndicadorFuncional HIST_IND_FUNCIONAL ON HIST_IND_FUNCIONAL.cdMatricula = Funcionario.Cdmatricula
                                                                                           AND   HIST_IND_FUNCIONAL.sqContrato = Funcionario.sqContrato
                                                                                           AND   HIST_IND_FUNCIONAL.cdPessoa = Funcionario.cdPessoa
                                                                                           AND   HIST_IND_FUNCIONAL.cdindicador = {0}
                                                                                           AND   HIST_IND_FUNCIONAL.dtinicio >= #{1}#
                                                                                           AND   (HIST_IND_FUNCIONAL.dtFim <= #{2}#  OR
                                                                                                  HIST_IND_FUNCIONAL.dtFim is NULL)
                             

                            LEFT JOIN SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO depara on depara.cd_local_trabalho = Funcionario.cdLocal
                                                                                        AND  depara.REFERENCIA_LOCAL_CONTABIL = 'I' 
                                                                                        AND  depara.CD_INDICADOR_FUNCIONAL = {3}
                                                                                        AND  depara.VALOR_LOCAL_CONTABIL = HIST_IND_FUNCIONAL.NrSequencia",
                                                                               dadosLocalTrabalho.cdIndicadorFuncional,
                                                                               VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/DD/yyyy", 0, 0),
                                                                               VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/DD/yyyy", 0, 0),
                                                                               dadosLocalTrabalho.cdIndicadorFuncional)

                ElseIf (IsNothing(dadosLocalTrabalho) = False AndAlso dadosLocalTrabalho.referenciaLocalContabil = "V") Then
                    ' "V" mode: joins bond history starting on or after dtDe. It then picks the
                    ' mapping keyed by the historical vinculo code, with a null indicator.
                    sql &= String.Format(" LEFT JOIN HISTORICOVINCULO HIST_VINC ON HIST_VINC.cdMatricula = Funcionario.Cdmatricula
                                                                     AND HIST_VINC.sqContrato = Funcionario.sqContrato
                                                                     AND HIST_VINC.dtinicio >= #{0}#
                             

                               LEFT JOIN SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO depara ON depara.cd_local_trabalho = Funcionario.cdLocal
                                                                                        AND  depara.REFERENCIA_LOCAL_CONTABIL = 'V' 
                                                                                        AND  depara.CD_INDICADOR_FUNCIONAL IS NULL
                                                                                        AND  depara.VALOR_LOCAL_CONTABIL = HIST_VINC.cdVinculoEmpregaticio", VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/DD/yyyy", 0, 0))
                Else
                    ' Without configuration, any mapping for the employee's local is joined. As a
                    ' LEFT JOIN, employees with no mapping still appear with a NULL codigoOrgao.
                    sql &= " LEFT JOIN SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO depara on depara.cd_local_trabalho = Funcionario.cdLocal "
                End If

                ' Keeps employees of this organogram with a positive local. The employee stays if
                ' either the calculated termination date or the termination date is null or falls
                ' on or after dtDe.
                sql = sql & " WHERE  Lotacao.cdOrganograma = " & cdOrganogramaGP
                sql = sql & " And Funcionario.CdLocal > 0"
                sql = sql & " And ((dtCalcRescisao Is null Or dtCalcRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#)"
                sql = sql & " Or (dtRescisao Is null Or dtRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#))"

                ' When not selecting all, the admission year and admission month are each tested
                ' against the range separately. For example, a range from month 1 to month 3 of
                ' one year admits hires in months 1 through 3 of that year.
                If optTodos.Value = False Then
                    sql = sql & " And (year(Funcionario.DTADMISSAO) between " & Year(dadosSelecaoFuncionario.dtDe) & " And " & Year(dadosSelecaoFuncionario.dtAte)
                    sql = sql & " And month(Funcionario.DTADMISSAO) between " & Month(dadosSelecaoFuncionario.dtDe) & " And " & Month(dadosSelecaoFuncionario.dtAte) & ")"
                End If
                ' A payroll entry qualifies when sqHabilitacao is positive, its verba passes the
                ' category or mapping test or the totalizer test, and its competence lies between
                ' dtDe and dtAte.
                sql &= " And (FichaFinanceira.sqHabilitacao > 0 "
                ' The competence year comes from "01/" plus the masked field. After 2017, verbas
                ' of category P, V or D count. Otherwise the SIAPC-to-GP verba mapping at the
                ' latest competence not after the entry's, with the same calculation type,
                ' decides.
                If Year(CDate("01/" & mskDtCompetenciaDe.FormattedText)) > 2017 Then
                    sql &= " And  (FichaFinanceira.cdVerba In (Select cdVerba FROM Verba Where tpCategoria In ('P','V','D'))"
                Else
                    sql = sql & " AND  (FichaFinanceira.cdVerba IN (SELECT TCRSVERBASSIAPCXVERBASGP.CDVERBAGP FROM TCRSVERBASSIAPCXVERBASGP"
                    sql = sql & "                                   WHERE TCRSVERBASSIAPCXVERBASGP.DTCOMPETENCIA = (SELECT Max (DTCOMPETENCIA)"
                    sql = sql & "                                                                                     From TCRSVERBASSIAPCXVERBASGP"
                    sql = sql & "                                                                                    WHERE  DTCOMPETENCIA <= FICHAFINANCEIRA.DTCOMPETENCIA)"
                    sql = sql & "                                     AND TCRSVERBASSIAPCXVERBASGP.TPCALCULO = FICHAFINANCEIRA.TPCALCULO)"
                End If

                sql = sql & "      OR"
                ' Totalizer verbas also qualify, using the list version whose start of validity is
                ' the latest one not after the entry's competence.
                sql = sql & "      FichaFinanceira.cdVerba IN (SELECT SELLEBEX_VERBA_TOTALIZADORA.CD_VERBA FROM SELLEBEX_VERBA_TOTALIZADORA"
                sql = sql & "                                   WHERE SELLEBEX_VERBA_TOTALIZADORA.DT_INICIO_VALIDADE = (SELECT Max (DT_INICIO_VALIDADE)"
                sql = sql & "                                                                                         From SELLEBEX_VERBA_TOTALIZADORA"
                sql = sql & "                                                                                        WHERE  DT_INICIO_VALIDADE <= FICHAFINANCEIRA.DTCOMPETENCIA)))"

                ' The closing parentheses end the OR group and the sqHabilitacao group opened
                ' above.
                sql = sql & " and  (FichaFinanceira.DtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#))"

                ' funSQLSelecao appends the user's selection filters, which reference
                ' locTabelaWork.
                sql = sql & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
                sql = sql & " order by "
                sql = sql & " Funcionario.cdmatricula, Funcionario.sqContrato "

                ' When a work table was created, the statement is rewritten by
                ' subTabWorkFuncionarioSubstituicao to read from that table.
                If locTabelaWork <> "Funcionario" Then
                    sql = subTabWorkFuncionarioSubstituicao(locTabelaWork, sql)
                End If

                ' If the statement fails, the function returns 0.
                If Not supExecutaSQL(sql, 0, glbDatabaseEmpresaODBC) Then
                    Exit Function
                End If

                'Exclui funcionário sem verba de remuneração no período da FichaFinanceira
                sqlExclusao = ""
                ' Deletes this company's rows when the employee has no payroll entry in the period
                ' with positive sqHabilitacao, a selected calculation type, and either verba 1013
                ' with a positive monthly value or a verba of category P, V or D.
                sqlExclusao = sqlExclusao & " DELETE FROM " & NomeDatabaseGPWork & ".DBO." & nomeTabelaWorkEmpresaAgrupada & " WHERE NOT EXISTS ( SELECT VB2.cdverba FROM fichafinanceira, VERBA VB2"
                sqlExclusao = sqlExclusao & "             WHERE ((fichafinanceira.cdverba = 1013 AND fichafinanceira.vlmensal > 0) OR"
                sqlExclusao = sqlExclusao & "                    (VB2.CdVerba = fichafinanceira.cdVerba AND VB2.tpcategoria in ('P','V','D')))"

                sqlExclusao = sqlExclusao & "               AND FichaFinanceira.cdmatricula = " & NomeDatabaseGPWork & ".DBO." & nomeTabelaWorkEmpresaAgrupada & ".cdmatricula"
                sqlExclusao = sqlExclusao & "               AND FichaFinanceira.sqContrato = " & NomeDatabaseGPWork & ".DBO." & nomeTabelaWorkEmpresaAgrupada & ".sqContrato and FichaFinanceira.sqHabilitacao > 0"
                ' With "Outros" ticked, any calculation type outside 1, 3, 6, 9 and 10 passes, as
                ' do the listed types. For example, "0,2" alone admits every type except those
                ' five.
                If chkCalculoOutros.Value = 1 Then
                    sqlExclusao = sqlExclusao & " AND (NOT FichaFinanceira.tpcalculo in (1,3,6,9,10) OR (FichaFinanceira.tpcalculo in (" & codigosVerbasSALPago & "))) "
                Else
                    sqlExclusao = sqlExclusao & " AND FichaFinanceira.tpcalculo in (" & codigosVerbasSALPago & ")"
                End If
                sqlExclusao = sqlExclusao & " AND FichaFinanceira.DtCompetencia BETWEEN #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# )"
                ' The cdEmpresa filter limits the deletion to rows just inserted for this company,
                ' leaving earlier companies' rows untouched.
                sqlExclusao = sqlExclusao & "               AND " & NomeDatabaseGPWork & ".DBO." & nomeTabelaWorkEmpresaAgrupada & ".cdEmpresa = " & cdEmpresas(cdEmpresaAgrupada)

                ' The main company's database is reopened before returning 0.
                If Not supExecutaSQL(sqlExclusao, 0, glbDatabaseEmpresaODBC) Then
                    AbreDatabaseEmpresa(glbCdEmpresa)
                    Exit Function
                End If

            End If

        Next

        ' The main company database is restored; the work table is then read through the GPWork
        ' connection.
        AbreDatabaseEmpresa(glbCdEmpresa)

        ' Starts as the main company, so a database switch happens only when a row belongs to
        ' another company.
        cdEmpresaGP = glbCdEmpresa
        sql = "SELECT * FROM " & nomeTabelaWorkEmpresaAgrupada & " ORDER BY cdEmpresa, cdmatricula, sqContrato"

        ' If this query fails, nothing is written beyond the header state and the function returns
        ' 0.
        If supConsultaSQL(sql, 0, glbDataBaseWorkODBC, snpProcesso) Then

            If snpProcesso.RecordCount > 0 Then
                ' With chkAtualiza, a transaction is opened for the history rows. When all records
                ' are requested, earlier registro 3 history with exactly the same dtDe and dtAte
                ' is deleted first, so a rerun replaces it.
                If chkAtualiza.Value = 1 Then

                    supBeginTrans()

                    If optTodos.Value = True Then
                        sql = "DELETE FROM SelleBexSiapcHistoricoGeracao WHERE  cdRegistro = 3 and dtCompetenciaDe = #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and dtCompetenciaAte =  #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "
                        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                            Exit Function
                        End If
                    End If
                End If
            End If

            Do While Not snpProcesso.EOF()

                ' Rows are ordered by cdEmpresa, so each company's database is opened once as its
                ' block starts.
                If cdEmpresaGP <> snpProcesso!cdEmpresa.Value Then
                    cdEmpresaGP = snpProcesso!cdEmpresa.Value

                    AbreDatabaseEmpresa(snpProcesso!cdEmpresa.Value)
                End If

                ' DoEvents lets the form process a cancel. On cancel the loop stops, a trailer is
                ' still written if lines exist, and the result stays 0.
                If locCancela Then Exit Do
                VB6Methods.DoEvents6()
                ' Progress text counts every row read, including rows later skipped.
                locTotalReg = locTotalReg + 1
                lblPnlAviso.Text = "Aguarde...Gerando Cadastro Funcionário " & locTotalReg & " de " & snpProcesso.RecordCount

                ' The empty branches skip rows whose situation (1 to 4) was not selected. A
                ' remaining row is written when it has no calculated termination date, when
                ' admission and termination both fall in dtDe's month, or when the termination is
                ' on or after dtDe. The last test compares zero-padded year/month/day strings,
                ' which sort in date order.
                If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpProcesso!inSituacaoFuncional.Value = 1 Then
                ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpProcesso!inSituacaoFuncional.Value = 2 Then
                ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpProcesso!inSituacaoFuncional.Value = 3 Then
                ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpProcesso!inSituacaoFuncional.Value = 4 Then
                ElseIf Not VB6Methods.IsDate6(snpProcesso!dtCalcRescisao.Value) _
                  OrElse (Year(snpProcesso!dtAdmissao.Value) = Year(dadosSelecaoFuncionario.dtDe) And Month(snpProcesso!dtAdmissao.Value) = Month(dadosSelecaoFuncionario.dtDe) _
                  And Year(snpProcesso!dtCalcRescisao.Value) = Year(dadosSelecaoFuncionario.dtDe) And Month(snpProcesso!dtCalcRescisao.Value) = Month(dadosSelecaoFuncionario.dtDe)) _
                  OrElse (VB6Methods.Format6(VB6Methods.CDate6(snpProcesso!dtCalcRescisao.Value), "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd", 0, 0)) Then
                    ' Tags are reset here, so each record carries only its own employee's tags.
                    observacao = ""

                    ' Each record begins with the competence date as ddmmyyyy.
                    locRegistro = VB6Methods.Format6(locDtCompetencia, "ddmmyyyy", 0, 0)

                    ' Both layouts give 12 characters. Grouped output uses a 3-digit company,
                    ' 7-digit matricula and 2-digit contract; for example, company 5, matricula
                    ' 1234 and contract 1 give "005000123401". The other layout uses a 10-digit
                    ' matricula and a 2-digit contract.
                    If locGeraAgrupado = 1 Then
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!cdEmpresa.Value, "000", 0, 0), "@@@", 0, 0)
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!cdMatricula.Value, "0000000", 0, 0), "@@@@@@@", 0, 0)
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!sqContrato.Value, "00", 0, 0), "@@", 0, 0)
                    Else
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!cdMatricula.Value, "0000000000", 0, 0), "@@@@@@@@@@", 0, 0)
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!sqContrato.Value, "00", 0, 0), "@@", 0, 0)
                    End If

                    locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!nrCPF.Value, "00000000000000", 0, 0), "@@@@@@@@@@@@@@", 0, 0)

                    ' After funTiraAcentuacao, the name is cut to 70 characters, trimmed,
                    ' upper-cased and padded with spaces to exactly 70. For example, a
                    ' 12-character result gets 58 spaces.
                    locNome = funTiraAcentuacao(snpProcesso!nmPessoa.Value)
                    locNome = UCase(Trim(Strings.Left(locNome, 70)))
                    locRegistro = locRegistro & locNome & Space(70 - VB6Methods.Len6(Mid(locNome, 1, 70)))

                    locRegistro = locRegistro & VB6Methods.Format6(snpProcesso!DtNascimento.Value, "ddmmyyyy", 0, 0)

                    locRegistro = locRegistro & VB6Methods.Format6(snpProcesso!dtAdmissao.Value, "ddmmyyyy", 0, 0)

                    ' A missing calculated termination date is written as eight zeros, keeping the
                    ' field width.
                    If IsNull(snpProcesso!dtCalcRescisao.Value) Then
                        locRegistro = locRegistro & "00000000"
                    Else
                        locRegistro = locRegistro & VB6Methods.Format6(snpProcesso!dtCalcRescisao.Value, "ddmmyyyy", 0, 0)
                    End If

                    ' Cargo code is zero-padded to 8 digits, and its description is padded to 30
                    ' characters like the name.
                    locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!cdCargo.Value, "00000000", 0, 0), "@@@@@@@@", 0, 0)

                    locNome = funTiraAcentuacao(snpProcesso!DsCargo.Value)
                    locNome = UCase(Trim(Strings.Left(locNome, 30)))
                    locRegistro = locRegistro & locNome & Space(30 - VB6Methods.Len6(Mid(locNome, 1, 30)))

                    ' The local code and its description get the same 8-digit and 30-character
                    ' widths.
                    locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!cdlocal.Value, "00000000", 0, 0), "@@@@@@@@", 0, 0)

                    locNome = funTiraAcentuacao(snpProcesso!dsLocal.Value)
                    locNome = UCase(Trim(Strings.Left(locNome, 30)))
                    locRegistro = locRegistro & locNome & Space(30 - VB6Methods.Len6(Mid(locNome, 1, 30)))

                    ' "M" gives 1; any other value, including a null, gives 2.
                    If snpProcesso!tpSexo.Value = "M" Then
                        locRegistro = locRegistro & "1"
                    Else
                        locRegistro = locRegistro & "2"
                    End If

                    ' The complement field comes from verba 1158 entries for this contract with a
                    ' selected calculation type. The period range is used when dtDe and dtAte
                    ' differ in month or year; otherwise only locDtCompetencia is used. The first
                    ' value in descending order is taken.
                    glbSQL = " SELECT Distinct vlComplemento "
                    glbSQL = glbSQL & " FROM  FichaFinanceira  "
                    glbSQL = glbSQL & " WHERE FichaFinanceira.cdmatricula = " & snpProcesso!cdMatricula.Value
                    glbSQL = glbSQL & "   and   FichaFinanceira.sqcontrato = " & snpProcesso!sqContrato.Value

                    If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
                        glbSQL = glbSQL & "    and   (dtCompetencia Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"
                    Else
                        glbSQL = glbSQL & "    and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                    glbSQL = glbSQL & "       and   FichaFinanceira.tpCalculo in(" & codigosVerbasSALPago & ")"
                    glbSQL = glbSQL & "       and   sqHabilitacao > 0 "
                    glbSQL = glbSQL & "       and   vlComplemento <> ' '"
                    glbSQL = glbSQL & "       and   (FichaFinanceira.cdVerba  in (1158))"
                    glbSQL = glbSQL & "       order by vlComplemento Desc"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma, snpWk) Then
                        Exit Function
                    End If

                    ' Val turns the complement text into a number, written as 3 digits; no entry
                    ' gives "000".
                    If Not snpWk.EOF() Then
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(Val(snpWk!vlComplemento.Value), "000", 0, 0), "@@@", 0, 0)
                    Else
                        locRegistro = locRegistro & "000"
                    End If
                    snpWk.Close()

                    ' Situation is written as 2 digits, then the bond letter. Bond type 2 writes
                    ' "O" and tags ESTAGIARIO. Otherwise regime "C" writes "C" and any other
                    ' regime writes "E".
                    locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!inSituacaoFuncional.Value, "00", 0, 0), "@@", 0, 0)
                    If snpProcesso!VE_CD_TIPO.Value = 2 Then
                        locRegistro = locRegistro & "O"
                        observacao = observacao & "ESTAGIARIO "
                    Else
                        glbItemSelect = ""
                        glbItemSelect = BuscaDescricao("VinculoEmpregaticio", snpProcesso!cdVinculoEmpregaticio.Value, "cdVinculoEmpregaticio", "tpRegimeContrato", "")
                        If Trim(glbItemSelect) = "C" Then
                            locRegistro = locRegistro & "C"
                        Else
                            locRegistro = locRegistro & "E"
                        End If
                    End If

                    ' Cargo nature is appended unchanged; "O" also adds the text from
                    ' BuscaTipoOutrosCargo to the tags.
                    locRegistro = locRegistro & snpProcesso!NaturezaCargo.Value

                    If snpProcesso!NaturezaCargo.Value = "O" Then
                        observacao = observacao & BuscaTipoOutrosCargo(snpProcesso!cdCargo.Value) & " "
                    End If

                    ' Social security code: bond type 2 gives "99". TpINSS values C, 1, T or 2
                    ' give "02", and E gives "01". N falls back to the regime, with C giving "02"
                    ' and anything else "01". Any other TpINSS gives "01".
                    If snpProcesso!VE_CD_TIPO.Value = 2 Then
                        locRegistro = locRegistro & "99"
                    Else
                        glbItemSelect = ""
                        glbItemSelect = BuscaDescricao("VinculoEmpregaticio", snpProcesso!cdVinculoEmpregaticio.Value, "cdVinculoEmpregaticio", "TpINSS", "")
                        If Trim(glbItemSelect) = "C" Or Trim(glbItemSelect) = "1" Or Trim(glbItemSelect) = "T" Or Trim(glbItemSelect) = "2" Then
                            locRegistro = locRegistro & "02"
                        ElseIf Trim(glbItemSelect) = "E" Then
                            locRegistro = locRegistro & "01"
                        ElseIf Trim(glbItemSelect) = "N" Then
                            glbItemSelect = BuscaDescricao("VinculoEmpregaticio", snpProcesso!cdVinculoEmpregaticio.Value, "cdVinculoEmpregaticio", "tpRegimeContrato", "")
                            If Trim(glbItemSelect) = "C" Then
                                locRegistro = locRegistro & "02"
                            Else
                                locRegistro = locRegistro & "01"
                            End If
                        Else
                            locRegistro = locRegistro & "01"
                        End If
                    End If


                    ' Any positive bond type adds a tag: 1 gives AGENTEPOLITICO and every other
                    ' positive value gives ESTAGIARIO.
                    If snpProcesso!VE_CD_TIPO.Value > 0 Then
                        If snpProcesso!VE_CD_TIPO.Value = 1 Then
                            observacao = observacao & "AGENTEPOLITICO "
                        Else
                            observacao = observacao & "ESTAGIARIO "
                        End If
                    End If

                    ' A null or blank identity number becomes 14 zeros; otherwise it is
                    ' zero-padded to 14.
                    If IsNull(snpProcesso!NrIdentidade.Value) Then
                        locRegistro = locRegistro & "00000000000000"
                    ElseIf Trim(snpProcesso!NrIdentidade.Value) = "" Then
                        locRegistro = locRegistro & "00000000000000"
                    Else
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!NrIdentidade.Value, "00000000000000", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                    End If

                    ' Appends the CBO as a 4-digit group followed by a 2-digit code.
                    locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!CdGrupoCboCargo.Value, "0000", 0, 0), "@@@@", 0, 0) & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!CdCboCargo.Value, "00", 0, 0), "@@", 0, 0)

                    ' The CI number is used when positive, otherwise the PIS, both as 11 digits.
                    If snpProcesso!NrCI.Value > 0 Then
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!NrCI.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0)
                    Else
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!NrPis.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0)
                    End If

                    glbItemSelect = ""
                    ' The worker category comes from the bond. Val of a blank result is 0, which
                    ' is written as "00".
                    glbItemSelect = BuscaDescricao("VinculoEmpregaticio", snpProcesso!cdVinculoEmpregaticio.Value, "cdVinculoEmpregaticio", "cdcategoriaTrabalhador", "")

                    locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(Val(glbItemSelect), "00", 0, 0), "@@", 0, 0)   'LAYOUT 2015 VINCULO X CATEGORIA TRABALHADOR

                    ' Everything built so far becomes the record key, stored as cdChave and used
                    ' to find the previous content in the history.
                    locRegistro = Tira_Enter(locRegistro)
                    locchave = locRegistro

                    ' A zero street code means the address is free text in EnderecoPessoa.
                    ' Otherwise the structured street, segment, type, neighbourhood and CEP are
                    ' read. Both queries expose nmLogradouro and cdCep.
                    If snpProcesso!cdLogradouro.Value = 0 Then
                        sql = "Select Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro, EnderecoPessoa.dsEndereco,"
                        sql = sql & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                        sql = sql & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"
                        sql = sql & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as NaTipoLogradouro"
                        sql = sql & " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio "
                        sql = sql & " WHERE Pessoa.cdPessoa = " & snpProcesso!cdPessoa.Value
                        sql = sql & " and Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"
                        sql = sql & " and Pessoa.cdPais = Pais.cdPais"
                        sql = sql & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
                        sql = sql & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"
                        sql = sql & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
                        sql = sql & " and  Municipio.cdUF = Pessoa.cdUF"
                        sql = sql & " and  Municipio.cdPais = Pessoa.cdPais)"
                    Else
                        sql = "Select Pais.*, TipoLogradouro.*,"
                        sql = sql & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                        sql = sql & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"
                        sql = sql & " Logradouro.cdLogradouro, Logradouro.nmLogradouro as nmLogradouro, Logradouro.naLogradouro,"
                        sql = sql & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
                        sql = sql & " Bairro.cdBairro, Bairro.nmBairro "
                        sql = sql & " from Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"
                        sql = sql & " Where PosicaoLogradouro.cdPais = " & snpProcesso!cdPais.Value
                        sql = sql & " and   PosicaoLogradouro.cdUF = " & snpProcesso!cdUF.Value
                        sql = sql & " and   PosicaoLogradouro.cdMunicipio = " & snpProcesso!cdMunicipio.Value
                        sql = sql & " and   PosicaoLogradouro.cdLogradouro = " & snpProcesso!cdLogradouro.Value
                        sql = sql & " and   PosicaoLogradouro.nrSegmento = " & snpProcesso!nrSegmento.Value
                        sql = sql & " and   Pais.cdPais = PosicaoLogradouro.cdPais"
                        sql = sql & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
                        sql = sql & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
                        sql = sql & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                        sql = sql & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
                        sql = sql & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"
                        sql = sql & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                        sql = sql & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
                        sql = sql & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
                        sql = sql & " and   Logradouro.cdLogradouro = " & snpProcesso!cdLogradouro.Value & ")"
                        sql = sql & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
                        sql = sql & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
                        sql = sql & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
                        sql = sql & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                        sql = sql & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"
                    End If

                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma, snpEndereco) Then
                        Exit Function
                    End If

                    ' Structured addresses prefix the street-type name; when no address row is
                    ' found, the text starts as a single space.
                    If Not snpEndereco.EOF Then
                        If snpProcesso!cdLogradouro.Value = 0 Then
                            locNome = funTiraAcentuacao(UCase(snpEndereco!NmLogradouro.Value))
                        Else
                            locNome = funTiraAcentuacao(snpEndereco!NaTipoLogradouro.Value & " " & snpEndereco!NmLogradouro.Value)
                        End If
                    Else
                        locNome = " "
                    End If

                    locNome = UCase(locNome)

                    ' A positive house number and a non-blank complement are appended before the
                    ' 30-character cut. For example, a 10-character street, " 12" and ", " plus a
                    ' 6-character complement make 21 characters followed by 9 spaces.
                    If Not IsNull(snpProcesso!NrEndereco.Value) Then
                        If Val(snpProcesso!NrEndereco.Value) > 0 Then
                            locNome = locNome & " " & snpProcesso!NrEndereco.Value
                        End If
                    End If

                    Dim logradouro = UCase(snpProcesso!DsComplLogradouro.Value)

                    glbItemSelect = funTiraAcentuacao(logradouro)
                    If Trim(glbItemSelect) <> "" Then
                        locNome = locNome & ", " & glbItemSelect
                    End If

                    locNome = funTiraAcentuacao(locNome)
                    locNome = UCase(Trim(Strings.Left(locNome, 30)))

                    locRegistro = locRegistro & locNome & Space(30 - VB6Methods.Len6(Mid(locNome, 1, 30)))

                    ' The municipality name from ProcuraMunicipio is cleaned, cut and padded to 30
                    ' characters.
                    glbItemSelect = UCase(ProcuraMunicipio(snpProcesso!cdPais.Value, snpProcesso!cdUF.Value, snpProcesso!cdMunicipio.Value))
                    locNome = glbItemSelect
                    locNome = funTiraAcentuacao(locNome)
                    locNome = UCase(Trim(Strings.Left(locNome, 30)))

                    locRegistro = locRegistro & locNome & Space(30 - VB6Methods.Len6(Mid(locNome, 1, 30)))

                    locNome = ""
                    ' The state text is taken from supRetiraRetorno after ProcuraUF runs. It is
                    ' padded to two characters, and is blank when empty.
                    glbItemSelect = ProcuraUF(snpProcesso!cdPais.Value, snpProcesso!cdUF.Value)
                    sql = supRetiraRetorno()
                    If Trim(sql) <> "" Then
                        locNome = Trim(sql)
                    End If

                    locRegistro = locRegistro & locNome & Space(2 - VB6Methods.Len6(Mid(locNome, 1, 2)))

                    glbItemSelect = ""
                    ' CEP is written as 8 digits, or as zeros when no address row was found. The
                    ' address snapshot is closed afterwards.
                    If Not snpEndereco.EOF Then
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpEndereco!cdCep.Value, "00000000", 0, 0), "@@@@@@@@", 0, 0)
                    Else
                        locRegistro = locRegistro & "00000000"
                    End If
                    snpEndereco.Close()

                    ' Selects cession periods of this contract that start or end within dtAte's
                    ' month, cover the whole range, or start in the range and end after dtAte. The
                    ' latest start comes first.
                    sql = "SELECT HC.inCedido, HC.inPagamento, HC.dtInicio, HC.dtFim, EE.nrInscricao, HC.cdMatricula, HC.sqContrato FROM HISTORICOCEDENCIA HC"
                    sql = sql & "     INNER JOIN EntidadeExterna EE"
                    sql = sql & "     ON EE.CdEntidade = HC.cdEntidade"
                    sql = sql & "     WHERE HC.cdMatricula = " & snpProcesso!cdMatricula.Value
                    sql = sql & "             AND HC.sqContrato = " & snpProcesso!sqContrato.Value
                    sql = sql & "             AND ( (HC.dtFim BETWEEN #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "
                    sql = sql & "                    OR HC.dtInicio BETWEEN #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# )"
                    sql = sql & "                    OR"
                    sql = sql & "                    ( HC.dtFim > #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
                    sql = sql & "                      AND HC.dtInicio < #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#) "
                    sql = sql & "                    or ( HC.dtInicio BETWEEN #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "
                    sql = sql & "                      AND HC.dtFim > #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"
                    sql = sql & "             )"
                    sql = sql & "   ORDER BY HC.DTINICIO DESC "

                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma, snpOgao) Then
                        Exit Function
                    End If

                    ' incedido 0 tags CEDIDO and 1 tags ADIDO.
                    If Not snpOgao.EOF Then
                        If snpOgao!incedido.Value = 0 Then
                            observacao = observacao & "CEDIDO "
                        ElseIf snpOgao!incedido.Value = 1 Then
                            observacao = observacao & "ADIDO "
                        End If
                    End If

                    ' All tags gathered for the employee go into one 30-character field.
                    observacao = funTiraAcentuacao(observacao)
                    observacao = UCase(Trim(Strings.Left(observacao, 30)))
                    locRegistro = locRegistro & observacao & Space(30 - VB6Methods.Len6(Mid(observacao, 1, 30)))

                    ' Weekly hours come from funQtHorasIntegral, followed by the literal "M".
                    locRegistro = locRegistro & funQtHorasIntegral(snpProcesso!cdMatricula.Value, snpProcesso!sqContrato.Value)

                    locRegistro = locRegistro & "M"

                    ' Cession flag: "C" for incedido 0, "A" for 1, and "X" when there is no
                    ' cession row.
                    If Not snpOgao.EOF Then
                        If snpOgao!incedido.Value = 0 Then
                            locRegistro = locRegistro & "C"
                        ElseIf snpOgao!incedido.Value = 1 Then
                            locRegistro = locRegistro & "A"
                        End If
                    Else
                        locRegistro = locRegistro & "X"
                    End If

                    ' Payment flag is "S" when incedido equals inPagamento, "N" when they differ,
                    ' and "X" without a cession.
                    If Not snpOgao.EOF Then
                        If snpOgao!incedido.Value = 0 And snpOgao!inPagamento.Value = 0 Then
                            locRegistro = locRegistro & "S"
                        ElseIf snpOgao!incedido.Value = 0 And snpOgao!inPagamento.Value = 1 Then
                            locRegistro = locRegistro & "N"
                        ElseIf snpOgao!incedido.Value = 1 And snpOgao!inPagamento.Value = 0 Then
                            locRegistro = locRegistro & "N"
                        ElseIf snpOgao!incedido.Value = 1 And snpOgao!inPagamento.Value = 1 Then
                            locRegistro = locRegistro & "S"
                        End If
                    Else
                        locRegistro = locRegistro & "X"
                    End If

                    ' The onus field uses funRessarcimentoOnus over the cession's start and end;
                    ' "X" without a cession.
                    If Not snpOgao.EOF Then
                        locRegistro = locRegistro & funRessarcimentoOnus(snpProcesso!cdMatricula.Value, snpProcesso!sqContrato.Value, CDate(CStr(snpOgao!dtInicio.Value)), CDate(CStr(snpOgao!dtFim.Value)))
                    Else
                        locRegistro = locRegistro & "X"
                    End If

                    ' Cession start as ddmmyyyy and the entity inscription as 14 digits, with
                    ' zeros when absent. The cession snapshot is then closed.
                    If Not snpOgao.EOF Then
                        If IsNull(snpOgao!dtInicio.Value) Then
                            locRegistro = locRegistro & "00000000"
                        Else
                            locRegistro = locRegistro & VB6Methods.Format6(snpOgao!dtInicio.Value, "ddmmyyyy", 0, 0)
                        End If
                    Else
                        locRegistro = locRegistro & "00000000"
                    End If

                    If Not snpOgao.EOF Then
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpOgao!nrInscricao.Value, "00000000000000", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                    Else
                        locRegistro = locRegistro & "00000000000000"
                    End If
                    snpOgao.Close()

                    ' When the cargo is found, the informed value is used if positive, otherwise
                    ' the salary range value. It is multiplied by 1000, padded to 18 digits and
                    ' cut to the first 17, leaving hundredths. For example, 1500.25 gives 1500250,
                    ' then "000000000001500250", then "00000000000150025".
                    If Not clsCargoSalarioInicialBLL.Obtem(snpProcesso!cdCargo.Value) Then
                        locRegistro = locRegistro & VB6Methods.Format6(snpProcesso!nrInscricao.Value, "00000000000000", 0, 0)
                    ElseIf clsCargoSalarioInicialBLL.VL_INFORMADO > 0 Then
                        locRegistro = locRegistro & Mid(VB6Methods.Format6(VB6Methods.Format6(clsCargoSalarioInicialBLL.VL_INFORMADO * 1000, "000000000000000000", 0, 0), "@@@@@@@@@@@@@@@@@", 0, 0), 1, 17)
                    Else
                        locRegistro = locRegistro & Mid(VB6Methods.Format6(VB6Methods.Format6(clsCargoSalarioInicialBLL.VL_FAIXA_SALARIAL * 1000, "000000000000000000", 0, 0), "@@@@@@@@@@@@@@@@@", 0, 0), 1, 17)
                    End If

                    ' The organ code from the mapping join is preferred, with codigoOrgaoTodos
                    ' from the SELECT list as the fallback.
                    If Not IsNull(snpProcesso!codigoOrgao.Value) Then
                        locRegistro = locRegistro & snpProcesso!codigoOrgao.Value
                    Else
                        locRegistro = locRegistro & snpProcesso!codigoOrgaoTodos.Value
                    End If

                    locRegistro = Tira_Enter(locRegistro)

                    ' In "new only" mode, a record whose content equals the stored history for the
                    ' same key is not printed. The jump still reaches the history insert below.
                    If optNovas.Value = True Then
                        sql = "select * from SelleBexSiapcHistoricoGeracao where  cdRegistro = 3 and cdChave = """ & supDuplicaAspas(locchave) & """"
                        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma, snpWk) Then
                            Exit Function
                        End If
                        If Not snpWk.EOF() Then
                            locComparaConteudoMemo = snpWk!dsConteudo.Value
                            If locRegistro = locComparaConteudoMemo Then
                                GoTo IgnoraRegistro
                            End If
                        End If
                        snpWk.Close()
                    End If

                    ' The header is printed just before the first written line, so a run that
                    ' writes nothing has no header.
                    locRegProcesso = locRegProcesso + 1
                    If locRegProcesso = 1 Then
                        VB6FileMethods.FilePrintLine6(1, locCabecalho)
                    End If

                    VB6FileMethods.FilePrintLine6(1, locRegistro)

IgnoraRegistro:
                    ' The history row is stored with the current write count as SqMovimento, and
                    ' its result is not checked. dtGravacao keeps only the date part.
                    If chkAtualiza.Value = 1 Then
                        sql = "INSERT INTO SelleBexSiapcHistoricoGeracao ("
                        sql = sql & "cdRegistro, "
                        sql = sql & "SqMovimento, "
                        sql = sql & "cdChave, "
                        sql = sql & "DsConteudo, "
                        sql = sql & "dtCompetenciaDe, "
                        sql = sql & "dtCompetenciaAte, "
                        sql = sql & "dtGravacao) VALUES ("
                        sql = sql & "3, "
                        sql = sql & locRegProcesso & ", "
                        sql = sql & """" & supDuplicaAspas(locchave) & """, "
                        sql = sql & """" & supDuplicaAspas(locRegistro) & """, "
                        sql = sql & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#, "
                        sql = sql & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#, "
                        sql = sql & "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#)"

                        If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                        End If
                    End If
                End If
                snpProcesso.MoveNext()
            Loop

            ' Restores the main company's database if the last row belonged to another company.
            If cdEmpresaGP <> glbCdEmpresa Then
                AbreDatabaseEmpresa(glbCdEmpresa)
            End If

            ' The trailer counts data lines only; for example, 37 lines give
            ' "FINALIZADOR0000000037".
            If locRegProcesso > 0 Then
                locRegistro = "FINALIZADOR"
                locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locRegProcesso, "0000000000", 0, 0), "@@@@@@@@@@", 0, 0)

                VB6FileMethods.FilePrintLine6(1, locRegistro)
            End If

            ' The commit uses the same condition as the begin above, so it closes the transaction
            ' that was opened.
            If snpProcesso.RecordCount > 0 Then
                If chkAtualiza.Value = 1 Then
                    supCommitTrans()
                End If
            End If
            snpProcesso.Close()

            '   re-inicializa a variavel de selecao
            VB6FileMethods.FileClose6(1)

            ' Writes back the filter option saved during the selection and clears the saved copy.
            dadosSelecaoFuncionario.inOpcaoFiltragem.Value = glfTipoSelecaoAgrupada
            glfTipoSelecaoAgrupada = ""

            ' Success is reported only when the run was not cancelled.
            If Not locCancela Then
                GeraCadastroFuncionario_3 = True
            End If
        End If
    End Function

End Class
