' Checks and updates payroll state for the competence shown on the form.
' AtualizaProgressaoFuncional walks active employees and hands each one to
' TrataProgressaoFaixaCargo, with any suspension period from the complementary-law parameters.
' CriticaTipoCalculo returns an error text, or an empty string, after checking the chosen
' calculation type against the reference date and the existing HabilitacaoCalculo rows.
' funValidaNovaFolhaComplementarSEFIP finds the SEFIP grouping database through
' funNmBancoEmpresaAgrupadoraSEFIP. It then checks whether other complementary payrolls of the
' month still lack a SEFIP history entry.
Imports GP.Dominio.DataModels
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms
Imports SUCls = SUControls
Imports VBLibrary

Partial Public Class frmDataFolha
    Inherits frmBase

#Region "rotinas locais"

    ''' <summary>
    ''' Returns True when every selected employee was processed, and False if the employee query
    ''' fails or any TrataProgressaoFaixaCargo call returns 0. The employee recordset is closed
    ''' before either result is returned.
    ''' </summary>
    Private Function AtualizaProgressaoFuncional() As Boolean
        Dim strDtSuspensaoInicio As String
        Dim strDtSuspensaoFim As String
        Dim parametros As ParametrizacaoLeiComp17320Model
        Dim paramLeiComp17320DAO As Global.GP.DAO.ParametrizacaoLeiComp17320DAO

        ' The suspension dates are filled only when the parameters exist and the suspension flag
        ' is set. Otherwise both strings stay Nothing when they are passed on to
        ' TrataProgressaoFaixaCargo.
        paramLeiComp17320DAO = New Global.GP.DAO.ParametrizacaoLeiComp17320DAO(glbDatabaseEmpresaODBC)
        parametros = paramLeiComp17320DAO.Obter()

        If Not parametros Is Nothing AndAlso parametros.Suspender_Progressao_Salarial Then
            strDtSuspensaoInicio = parametros.Dt_Inicio_Suspensao.ToString
            strDtSuspensaoFim = parametros.Dt_Fim_Suspensao.ToString
        End If

        ' The result is set to True first, so only the two early exits below turn it into False.
        AtualizaProgressaoFuncional = True

        ' With no installation row, both evolution motives fall back to 0 and
        ' LocnrNivelQuadroLotacao keeps whatever value it already had. A null motive column also
        ' becomes 0.
        If snpInstalacaoGeral.EOF Then
            locMotivoEvolucaoFaixa = 0
            locMotivoEvolucaoCargo = 0
        Else
            locMotivoEvolucaoFaixa = If(IsNull(snpInstalacaoGeral("cdMotivoEvolucaoFaixa").Value), 0, snpInstalacaoGeral("cdMotivoEvolucaoFaixa").Value)
            locMotivoEvolucaoCargo = If(IsNull(snpInstalacaoGeral("cdMotivoEvolucaoCargo").Value), 0, snpInstalacaoGeral("cdMotivoEvolucaoCargo").Value)
            LocnrNivelQuadroLotacao = snpInstalacaoGeral("nrNivelQuadroLotacao").Value
        End If

        ' Selects employees with no termination date whose range progression is not suspended
        ' (-1). An employee is skipped while a fixed movement of item 1003 is valid on glbDtRef.
        ' The date is written as a #mm/dd/yyyy# literal.
        If Not supCreateRecordset("SELECT * FROM FUNCIONARIO FUN" &
                                " Where FUN.dtRescisao Is Null" &
                                " AND FUN.inSuspendeFaixa <> -1" & " AND NOT EXISTS" &
                                " (SELECT cdVerba FROM MOVIMENTOFIXO MF" &
                                " WHERE MF.cdMatricula = FUN.cdMatricula" &
                                " AND MF.SqContrato = FUN.SqContrato" &
                                " AND MF.CdVerba = 1003" &
                                " AND #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# BETWEEN MF.DtInicioValidade AND MF.DtFinalValidade" &
                                " )",
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DaoUseCursor, glbPlataforma, sncFuncionario) Then
            AtualizaProgressaoFuncional = False
            Exit Function
        End If

        Do Until sncFuncionario.EOF
            ' Shows the matricula/contract and a position such as "(3 de 40)", built from the
            ' zero-based AbsolutePosition plus one.
            Call InstanciaProgressoAtualiza("", "Atualizando", "Progressão Funcional", "Matrícula=" & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " (" & sncFuncionario.AbsolutePosition + 1 & " de " & sncFuncionario.RecordCount & ")", 0)
            ' Lets the UI repaint the progress text during a long loop.
            VB6Methods.DoEvents6()

            If TrataProgressaoFaixaCargo(strDtSuspensaoInicio, strDtSuspensaoFim) = 0 Then
                sncFuncionario.Close()
                AtualizaProgressaoFuncional = False
                Exit Function
            End If

            sncFuncionario.MoveNext()
        Loop

        sncFuncionario.Close()

    End Function

    ''' <summary>
    ''' Returns an empty string when the calculation type in row pRow may be enabled, or else the
    ''' first message that stops the checks. The reference-date check sets a message without
    ''' leaving, so a later database check can replace it.
    ''' </summary>
    Private Function CriticaTipoCalculo(pRow) As String
        CriticaTipoCalculo = ""

        If locArrayHabilitacaoCalculo(pRow).campo1 = "Mensal" Or locArrayHabilitacaoCalculo(pRow).campo1 = "Adiantamento" Then
            ' Mensal and Adiantamento are only allowed when the typed mm/yyyy equals glbDtRef's
            ' month.
            If mskDataCompetencia.FormattedText <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                CriticaTipoCalculo = "Tipo de Cálculo inválido para esta competência"
            End If
        ElseIf locArrayHabilitacaoCalculo(pRow).campo1 = "Complementar" Then
            ' Prefixing "01/" turns the mm/yyyy field into the first day of the month. Comparing
            ' zero-padded yyyy/mm strings orders months correctly, so a Complementar is rejected
            ' for glbDtRef's month or later and accepted only for an earlier competence.
            If VB6Methods.Format6("01" & "/" & mskDataCompetencia.FormattedText, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                CriticaTipoCalculo = "Tipo de Cálculo inválido para esta competência"
            End If
        End If

        ' For non-complementary types, the first HabilitacaoCalculo row that is not closed ('E' or
        ' null) and not type 10 blocks the request. The pending type and month then go into the
        ' message.
        If locArrayHabilitacaoCalculo(pRow).campo1 <> "Complementar" Then

            glbSQL = "SELECT * FROM HabilitacaoCalculo WHERE (inSituacao <> 'E' or inSituacao is null) and tpcalculo <> 10"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DaoUseCursor, glbPlataforma, snpTrabalho) Then
                GoTo recordset_Fechar
            End If

            If Not snpTrabalho.EOF Then
                ' glbSQL is reused here as the buffer for the message text, not for a query.
                glbSQL = "Existe Cálculo de Folha "
                Select Case snpTrabalho("tpCalculo").Value
                    Case 8 : glbSQL = glbSQL & "de Adiantamento "
                    Case 9 : glbSQL = glbSQL & "Mensal "
                    Case 10 : glbSQL = glbSQL & "Complementar "
                End Select
                glbSQL = glbSQL & "pendente em " & VB6Methods.Format6(snpTrabalho("DtCompetencia").Value, "mm/yyyy", 0, 0)
                CriticaTipoCalculo = glbSQL
                GoTo recordset_Fechar
            End If

        End If

        ' A Complementar needs a closed Mensal (type 9, situation 'E') in the same competence.
        If locArrayHabilitacaoCalculo(pRow).campo1 = "Complementar" Then

            glbSQL = "SELECT * FROM HabilitacaoCalculo WHERE dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND tpCalculo = 9 AND inSituacao = 'E'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DaoUseCursor, glbPlataforma, snpTrabalho) Then
                snpTrabalho.Close()
                GoTo recordset_Fechar
            End If

            If snpTrabalho.EOF Then
                CriticaTipoCalculo = "Não existe Folha Mensal encerrada"
                snpTrabalho.Close()
                GoTo recordset_Fechar
            End If

        End If

        ' A Mensal is refused while an Adiantamento (type 8) of that competence is still open.
        If locArrayHabilitacaoCalculo(pRow).campo1 = "Mensal" Then

            glbSQL = "SELECT * FROM HabilitacaoCalculo WHERE dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND tpCalculo = 8 AND inSituacao <> 'E'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DaoUseCursor, glbPlataforma, snpTrabalho) Then
                snpTrabalho.Close()
                GoTo recordset_Fechar
            End If

            If Not snpTrabalho.EOF Then
                CriticaTipoCalculo = "Existe Folha Adiantamento não encerrada"
                snpTrabalho.Close()
                GoTo recordset_Fechar
            End If

        End If

        ' Any Mensal row for the competence, closed or not, blocks both a new Adiantamento and a
        ' new Mensal.
        If locArrayHabilitacaoCalculo(pRow).campo1 = "Adiantamento" Or locArrayHabilitacaoCalculo(pRow).campo1 = "Mensal" Then

            glbSQL = "SELECT * FROM HabilitacaoCalculo WHERE dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND tpCalculo = 9"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DaoUseCursor, glbPlataforma, snpTrabalho) Then
                snpTrabalho.Close()
                GoTo recordset_Fechar
            End If

            If Not snpTrabalho.EOF Then
                CriticaTipoCalculo = "Existe Folha Mensal"
                snpTrabalho.Close()
                GoTo recordset_Fechar
            End If

        End If

        snpTrabalho.Close()


' Every path that leaves early jumps here, skipping the final Close.
recordset_Fechar:

    End Function

    ''' <summary>
    ''' Locks the competence navigation, the release button and the button bar, so the month cannot
    ''' change while processing runs.
    ''' </summary>
    Private Sub DesabilitaForm()

        mskDataCompetencia.Enabled = False
        cmdPrimeiroDataCompetencia.Enabled = False
        cmdUltimoDataCompetencia.Enabled = False
        cmdProximoDataCompetencia.Enabled = False
        cmdDataCompetenciaAnterior.Enabled = False
        cmdLibera.Enabled = False
        sbbButtonBar.Enabled = False

    End Sub

    ''' <summary>
    ''' Returns the database name of the SEFIP grouping company. The current company's database is
    ''' used when no company in RolEmpresas names a grouper. A failed query skips the assignment and
    ''' returns Nothing, and so does an exception, after showing the error.
    ''' </summary>
    Private Function funNmBancoEmpresaAgrupadoraSEFIP() As String

        Dim snpTrabalho As VBLibrary.DAORecordset = Nothing
        Dim cdEmpresa As Short
        Dim pDtrSQL As clsContainer = New clsContainer

        Try
            cdEmpresa = glbCdEmpresa
            CarregaSQL_GPEmpresa("SELECT cdEmpresa FROM RolEmpresas WITH(NOLOCK) order by cdempresa", pDtrSQL)

            ' Companies are scanned in ascending cdEmpresa order, and the first one whose database
            ' has a SEFIPEMPRESAAGRUPADORA row decides the result.
            While pDtrSQL.EOF = False

                ' Checks that the company's database exists on the server before querying it. The
                ' name is upper-cased, and single quotes are doubled for the literal.
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(TraduzBancoDadosINI(pDtrSQL.FieldByName("cdEmpresa").AsInteger, "")), "'", "''") & "'"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, DaoUseCursor, glbPlataforma, snpTrabalho) Then GoTo Finaliza

                If Not snpTrabalho.EOF Then

                    snpTrabalho.Close()

                    ' Queried without a DAO database handle, through ODBC only, because the table
                    ' is addressed as database.dbo.table.
                    If Not supCreateRecordset("SELECT cdEmpresaAgrupadora as cdEmpresa FROM " & TraduzBancoDadosINI(pDtrSQL.FieldByName("cdEmpresa").AsInteger, "") & ".dbo.SEFIPEMPRESAAGRUPADORA", 0, Nothing, glbDataBaseODBC, DaoUseCursor, glbPlataforma, snpTrabalho) Then GoTo Finaliza
                    If Not snpTrabalho.EOF Then
                        cdEmpresa = snpTrabalho("cdEmpresa").Value
                        snpTrabalho.Close()
                        Exit While
                    Else
                        snpTrabalho.Close()
                    End If
                Else
                    snpTrabalho.Close()
                End If

                pDtrSQL.MoveNext()

            End While

            funNmBancoEmpresaAgrupadoraSEFIP = TraduzBancoDadosINI(cdEmpresa, "")

Finaliza:
            pDtrSQL = Nothing

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when no other type-10 habilitation of this competence with
    ''' Insituacaoencargoscomp = 1 is missing from the grouper's SEFIP history. It returns False
    ''' when the query fails or an exception occurs.
    ''' </summary>
    Private Function funValidaNovaFolhaComplementarSEFIP(parsqHabilitacaoAtual As Short) As Boolean

        Dim strBancoEmpresaAgrupadora As String = ""

        funValidaNovaFolhaComplementarSEFIP = False

        Dim snpTrabalho As VBLibrary.DAORecordset = Nothing

        Try

            strBancoEmpresaAgrupadora = funNmBancoEmpresaAgrupadoraSEFIP()

            ' A row is left when a complementary habilitation, other than parsqHabilitacaoAtual,
            ' has no SEFIP history entry with a set Dt_atualizacao for this company, year, month
            ' and habilitation number. TOP 1 is enough because only the presence of such a row
            ' matters.
            If Not supCreateRecordset("SELECT TOP 1" &
                                  "   Habilitacaocalculo.*" &
                                  " FROM" &
                                  "   (SELECT" &
                                  "      Habilitacaocalculotemp.*" &
                                  "    FROM" &
                                  "      Habilitacaocalculo AS Habilitacaocalculotemp" &
                                  "    WHERE  Habilitacaocalculotemp.Insituacaoencargoscomp = 1" &
                                  "       AND Habilitacaocalculotemp.Tpcalculo = " & 10 &
                                  "       AND Habilitacaocalculotemp.Dtcompetencia = " & funSQLAjustaData("01" & "/" & mskDataCompetencia.FormattedText) &
                                  "       AND Habilitacaocalculotemp.Sqhabilitacao <> " & parsqHabilitacaoAtual &
                                  "   ) AS Habilitacaocalculo " &
                                  " WHERE  NOT EXISTS (SELECT" &
                                  "                      Sefip_historico_competencia_empresa.Cd_empresa AS Cdempresa" &
                                  "                    FROM" &
                                  "                      (SELECT" &
                                  "                         *" &
                                  "                       FROM" &
                                  "                         " & strBancoEmpresaAgrupadora & ".Dbo.Sefip_historico_competencia AS Sefip_historico_competencia_temp" &
                                  "                       WHERE  Sefip_historico_competencia_temp.Dt_atualizacao IS NOT NULL" &
                                  "                      ) AS Sefip_historico_competencia " &
                                  "                      INNER JOIN (SELECT" &
                                  "                                    *" &
                                  "                                  FROM" &
                                  "                                    " & strBancoEmpresaAgrupadora & ".Dbo.Sefip_historico_competencia_empresa " &
                                  "                                  WHERE  Cd_empresa = " & CInt(glbCdEmpresa) &
                                  "                   ) AS Sefip_historico_competencia_empresa " &
                                  "                        ON Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid" &
                                  "                    WHERE  Sefip_historico_competencia.Nr_ano_competencia = Year(Habilitacaocalculo.Dtcompetencia)" &
                                  "                       AND Sefip_historico_competencia.Nr_mes_competencia = Month(Habilitacaocalculo.Dtcompetencia)" &
                                  "                       AND Sefip_historico_competencia_empresa.Sq_habilitacao_folha_complementar = Habilitacaocalculo.Sqhabilitacao)    ", 0, Nothing, glbDatabaseEmpresaODBC, DaoUseCursor, glbPlataforma, snpTrabalho) Then Exit Function
            ' EOF means every such complementary payroll is already recorded in SEFIP, so a new
            ' one may be created.
            funValidaNovaFolhaComplementarSEFIP = snpTrabalho.EOF
            snpTrabalho.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

#End Region

End Class
