' Keeps payroll snapshots and dialogs in step with the reference date glbDtRef. Two save functions
' look up glbDtRef's Calendario ID, delete any history rows already stored under that ID, then
' copy the current overdue-vacation tables into the history tables under it. A row of
' locArrayHabilitacaoCalculo is loaded into glfParametrosHabilitacao, edited in a modal dialog and
' read back into the row. Two checks read glbSnapShot, the recordset filled by supCreateRecordset:
' one warns when a SEFIP file already exists for the competence month, and the other reports
' whether a contract has a leave overlapping a period.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDataFolha
    Inherits frmBase

#Region "Subs e Rotinas"

    ' INICIO - INTERESSE TRABALHISTA - ENGLOBA FERIAS E 13o SALARIO RESCISAO
    '          SALVAMENTO DOS DADOS
    Private Function SalvaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO() As Boolean

        Dim sSQL As String
        Dim nrRetorno As Boolean
        ' Stays 0 if no Calendario row matches glbDtRef, and the delete and insert below then run
        ' with FK_CALENDARIO = 0.
        Dim nrIdDiaMesAno As Integer

        nrRetorno = False
        sSQL = "Select ID_DIAMESANO from Calendario"
        ' Not on the return value gives 0 only when supCreateRecordset returns True (-1), so each
        ' such test proceeds on success and the result is then read from glbSnapShot. The date
        ' goes month first between # marks, the Jet/Access date literal form.
        If (Not supCreateRecordset(sSQL & " where DT_DIAMESANO = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabase,
                                   glbDataBaseODBC, TpDbOpenDynaset, glbPlataforma)) = 0 Then

            If glbSnapShot.EOF = False Then
                nrIdDiaMesAno = glbSnapShot("ID_DIAMESANO").Value
            End If
            ' Closed before the next supCreateRecordset call reuses glbSnapShot.
            glbSnapShot.Close()

            ' Deleting this date's rows first makes the save repeatable, so saving the same
            ' glbDtRef twice leaves one copy. Calendario is read from glbDatabase, while the
            ' history tables live in glbDataBaseEmpresa.
            If (Not supCreateRecordset("DELETE * FROM VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO " &
                                  " WHERE FK_CALENDARIO = " & nrIdDiaMesAno, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TpDbOpenSnapshot, glbPlataforma)) = 0 Then


                ' Copies every row of the current table and stamps each with the calendar ID as a
                ' literal column. True is returned only when the lookup, the delete and the insert
                ' all succeed.
                If (Not supCreateRecordset("INSERT INTO VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO" &
                                      " SELECT " & nrIdDiaMesAno & " as FK_CALENDARIO, " &
                                      " CD_VINCULO_EMPREGATICIO," &
                                       " CD_VERBA_FERIAS_DOBRO," &
                                      " CD_VERBA_FERIAS1TERCO_DOBRO," &
                                      " CD_VERBA_MEDIA_DOBRO," &
                                      " CD_VERBA_MEDIA1TERCO_DOBRO " &
                                      "  FROM VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS ", 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, TpDbOpenSnapshot, glbPlataforma)) = 0 Then

                    nrRetorno = True
                End If

            End If

        End If

        SalvaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO = nrRetorno
    End Function
    ''' <summary>
    ''' Does the same delete-then-insert snapshot for the termination table, whose rows also carry
    ''' CD_SEQUENCIA and the non-doubled verbas.
    ''' </summary>
    Private Function SalvaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO() As Boolean

        Dim sSQL As String
        Dim nrRetorno As Boolean
        Dim nrIdDiaMesAno As Integer

        nrRetorno = False
        sSQL = "Select ID_DIAMESANO from Calendario"
        If (Not supCreateRecordset(sSQL & " where DT_DIAMESANO = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabase,
                                   glbDataBaseODBC, TpDbOpenDynaset, glbPlataforma)) = 0 Then

            If glbSnapShot.EOF = False Then
                nrIdDiaMesAno = glbSnapShot("ID_DIAMESANO").Value
            End If
            glbSnapShot.Close()

            If (Not supCreateRecordset("DELETE * FROM VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO " &
                                  " WHERE FK_CALENDARIO = " & nrIdDiaMesAno, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TpDbOpenSnapshot, glbPlataforma)) = 0 Then

                ' The INSERT names no target columns, so the SELECT's column order must match the
                ' history table's order.
                If (Not supCreateRecordset("INSERT INTO VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO" &
                                               " SELECT " & nrIdDiaMesAno & " as FK_CALENDARIO, " &
                                                " CD_SEQUENCIA ," &
                                                " CD_VINCULO_EMPREGATICIO," &
                                                " CD_VERBA_FERIAS," &
                                                " CD_VERBA_FERIAS1TERCO," &
                                                " CD_VERBA_MEDIA," &
                                                " CD_VERBA_MEDIA1TERCO," &
                                                " CD_VERBA_FERIAS_DOBRO," &
                                                " CD_VERBA_FERIAS1TERCO_DOBRO," &
                                                " CD_VERBA_MEDIA_DOBRO," &
                                                " CD_VERBA_MEDIA1TERCO_DOBRO" &
                                               "  FROM VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC ", 0, glbDataBaseEmpresa,
                                               glbDatabaseEmpresaODBC, TpDbOpenSnapshot, glbPlataforma)) = 0 Then

                    nrRetorno = True
                End If

            End If

        End If

        SalvaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO = nrRetorno
    End Function

    Private Sub subChamaParametrizacaoComplementar(ByVal parnrLinhaAtual As Byte)

        Try
            ' Val turns each stored string into a number, so an empty or non-numeric campo becomes
            ' 0. campo6 to campo12 map in order onto the seven parameter fields. parnrLinhaAtual
            ' is a Byte, so only rows 0 to 255 can be reached.
            glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger = Val(locArrayHabilitacaoCalculo(parnrLinhaAtual).campo6)
            glfParametrosHabilitacao.FieldByName("cdIndEconomico").AsInteger = Val(locArrayHabilitacaoCalculo(parnrLinhaAtual).campo7)
            glfParametrosHabilitacao.FieldByName("inSituacaoEncargosComp").AsInteger = Val(locArrayHabilitacaoCalculo(parnrLinhaAtual).campo8)
            glfParametrosHabilitacao.FieldByName("inTransitaFolhaComp").AsInteger = Val(locArrayHabilitacaoCalculo(parnrLinhaAtual).campo9)
            glfParametrosHabilitacao.FieldByName("inPagaCompJuntoFolha").AsInteger = Val(locArrayHabilitacaoCalculo(parnrLinhaAtual).campo10)
            glfParametrosHabilitacao.FieldByName("inPagaDifCompAcumulada").AsInteger = Val(locArrayHabilitacaoCalculo(parnrLinhaAtual).campo11)
            glfParametrosHabilitacao.FieldByName("inPrimeiraVez").AsInteger = Val(locArrayHabilitacaoCalculo(parnrLinhaAtual).campo12)
            ' In consulta mode the calculation is flagged as interrupted (-1) before the dialog
            ' opens.
            If Me.Caption = "Habilitação do Cálculo (Consulta)" Then
                glfParametrosHabilitacao.FieldByName("inCalculoInterrompido").AsInteger = -1
            End If

            Using novoParamFolhaComplRetro As New frmParametrosFolhaCompRet
                ' The date is built as day 01 plus the mask text, so mskDataCompetencia must hold
                ' a month and year that CDate accepts after "01/".
                novoParamFolhaComplRetro.DtCompetencia = CDate("01/" & mskDataCompetencia.FormattedText)
                novoParamFolhaComplRetro.sqHabilitacao = Val(locArrayHabilitacaoCalculo(parnrLinhaAtual).campo2)
                novoParamFolhaComplRetro.ParametrosHabilitacao = glfParametrosHabilitacao
                ' Show(1) opens the dialog modally, so the copy-back below runs only after it
                ' closes.
                novoParamFolhaComplRetro.Show(1)
            End Using

            ' Whatever glfParametrosHabilitacao holds once the dialog closes replaces campo6 to
            ' campo12 as strings.
            locArrayHabilitacaoCalculo(parnrLinhaAtual).campo6 = glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsString
            locArrayHabilitacaoCalculo(parnrLinhaAtual).campo7 = glfParametrosHabilitacao.FieldByName("cdIndEconomico").AsString
            locArrayHabilitacaoCalculo(parnrLinhaAtual).campo8 = glfParametrosHabilitacao.FieldByName("inSituacaoEncargosComp").AsString
            locArrayHabilitacaoCalculo(parnrLinhaAtual).campo9 = glfParametrosHabilitacao.FieldByName("inTransitaFolhaComp").AsString
            locArrayHabilitacaoCalculo(parnrLinhaAtual).campo10 = glfParametrosHabilitacao.FieldByName("inPagaCompJuntoFolha").AsString
            locArrayHabilitacaoCalculo(parnrLinhaAtual).campo11 = glfParametrosHabilitacao.FieldByName("inPagaDifCompAcumulada").AsString
            locArrayHabilitacaoCalculo(parnrLinhaAtual).campo12 = glfParametrosHabilitacao.FieldByName("inPrimeiraVez").AsString

        Catch Err As Exception
            ' Any failure, including a CDate error on the competence text, skips the remaining
            ' steps and is shown with style 16, the critical icon.
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try

    End Sub

    Private Sub subEmiteAdvertenciaSEFIPGerada()
        ' Exibe um aviso caso seja aberta folhas retroativa de um mês cuja SEFIP
        ' já tenha sido emitida
        glbSQL = "SELECT TOP 1 NR_MES_COMPETENCIA" &
                 " FROM " & funNmBancoEmpresaAgrupadoraSEFIP() & ".dbo.SEFIP_HISTORICO_COMPETENCIA AS SEFIP_HISTORICO_COMPETENCIA"

        ' Only the year and month of glbDtRef are matched, so any day in the month gives the same
        ' result.
        glbSQL = glbSQL & " WHERE SEFIP_HISTORICO_COMPETENCIA.NR_ANO_COMPETENCIA = YEAR(" & funSQLAjustaData(glbDtRef) & ") "
        glbSQL = glbSQL & "  AND SEFIP_HISTORICO_COMPETENCIA.NR_MES_COMPETENCIA = MONTH(" & funSQLAjustaData(glbDtRef) & ") "
        ' Only rows with NR_RETIFICADORA = 0 and FL_SITUACAO = 0 can trigger the warning.
        glbSQL = glbSQL & "  AND SEFIP_HISTORICO_COMPETENCIA.NR_RETIFICADORA = 0 "
        glbSQL = glbSQL & "  AND SEFIP_HISTORICO_COMPETENCIA.FL_SITUACAO = 0 "

        ' Only the ODBC connection is passed, with Nothing as the database, and the table is
        ' reached through a three-part name in the grouping company's database.
        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TpDbOpenDynaset, glbPlataforma)) = 0 Then
            ' One matching row is enough, and TOP 1 limits the read to it. Style 64 shows the
            ' information icon.
            If glbSnapShot.EOF = False Then
                glbSnapShot.Close()
                supSMsgBox("O arquivo da SEFIP desta competência já foi gerado. Caso a alteração a ser realizada impacte neste arquivo, deverá ser gerado novamente.",
                        64)
                Exit Sub
            Else
                glbSnapShot.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 when the contract PcdMatricula/pSqContrato has a leave overlapping PDataDe to
    ''' PDataAte. Otherwise it returns 0, including when the query fails. It overwrites the shared
    ''' glbSQL.
    ''' </summary>
    Private Function VerificaAfastamento(ByVal PcdMatricula, ByVal pSqContrato, ByVal PDataDe, ByVal PDataAte) As Short
        VerificaAfastamento = 0
        glbSQL = "SELECT * FROM HistoricoAfastamento"
        glbSQL = glbSQL & " WHERE (CdMatricula=" & PcdMatricula
        glbSQL = glbSQL & "    AND SqContrato=" & pSqContrato & ")"
        ' A leave counts if it starts in the period, ends in it, is open (null end) and began by
        ' PDataAte, or starts before and ends after. Example: for a period from day 1 to day 30, a
        ' leave ending on day 5 matches the second test, and one spanning the whole month matches
        ' the last.
        glbSQL = glbSQL & " AND ((DtInicioAfastamento Between #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   OR (DtFimAfastamento Between #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   OR (DtFimAfastamento is null and DtInicioAfastamento <= #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   OR (DtFimAfastamento >= #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and DtInicioAfastamento <= #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#))"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpDbOpenDynaset, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = False Then
                ' True stored in a Short becomes -1.
                VerificaAfastamento = True
            End If
            glbSnapShot.Close()
        End If
    End Function
#End Region


End Class
