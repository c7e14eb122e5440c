' Converts the lotação history records in the fixed-width text file Tab2.fpg, in the selected
' directory, into calls on glfHistorico.Servico. Before reading any line it wipes the
' HistoricoLotacao table and seeds a local-code counter from the highest cdLocal in Lotacao. For
' each line whose record type is "36" it builds a pipe-separated field string and may assign a new
' cdLocal to a matched Lotacao row. Unmatched lotações are written to the log opened as file 2.
' The latest competence date read is kept in locdtCompetencia_Maior.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Reads file 1 line by line and shares LocX, LocLocalNumera, locString and
    ''' locdtCompetencia_Maior with the rest of the class; file 2 must already be open for the log
    ''' lines.
    ''' </summary>
    Private Sub ConverteHistoricoLotacao()
        Dim locLinha As Object = Nothing
        Dim varValorC As String = ""

        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Tab2.fpg"
        VB6FileMethods.FileOpen6(1, CStr(locArquivotxt), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' An empty file skips the table wipe entirely, so existing history survives.
        If FileLen(CStr(locArquivotxt)) = 0 Then GoTo FechaArquivo
        'Historico de Lotacao
        glbSQL = "select max(cdLocal) as MaiorLocal from Lotacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardUpdatable, glbPlataforma) Then GoTo Fim
        ' A null maximum, as on an empty Lotacao table, seeds the counter with 0, so the first new
        ' code handed out is 1.
        If Not glbSnapShot.EOF Then LocLocalNumera = CShort(If(IsNull(glbSnapShot("MaiorLocal").Value), "0", glbSnapShot("MaiorLocal").Value))
        glbSnapShot.Close()
        ' Every history row is removed before conversion, so each run rebuilds the table from the
        ' file alone.
        glbSQL = "DELETE FROM HistoricoLotacao "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynamic, glbPlataforma) Then
            Exit Sub
        End If
        Do Until VB6FileMethods.EOF6(1)
            locLinha = VB6FileMethods.FileLineInput6(1)
            varValorC = ""
            ' LocX counts every line read, including skipped ones, and is shown in txtSequencia
            ' while DoEvents keeps the form responsive.
            LocX = LocX + 1
            VB6Methods.DoEvents6()
            txtSequencia.Text = VB6Methods.Format6(LocX, "######", 0, 0)
            ' Only lines starting with record type "36" are converted; Mid returns an empty string
            ' on short lines, so those are skipped too.
            If Mid(locLinha, 1, 2) <> "36" Then GoTo ProximaLinha
            If Mid(locLinha, 18, 1) = "L" Then
                ' The start date is always the first of the month, with the year in columns 12-15
                ' and the month in columns 16-17.
                glfHistorico.DataInicioHistorico = VB6Methods.Format6("01/" & Mid(locLinha, 16, 2) & "/" & Mid(locLinha, 12, 4), "dd/mm/yyyy", 0, 0)
                varValorC = VB6Methods.Format6("01/" & Mid(locLinha, 16, 2) & "/" & Mid(locLinha, 12, 4), "dd/mm/yyyy", 0, 0)
                locString = ""
                locString = locString & Mid(locLinha, 18, 1) & "|"
                locString = locString & Val(Mid(locLinha, 56, 7)) & "|"
                locString = locString & Val(Mid(locLinha, 63, 2)) & "|"
                locString = locString & "0" & "|"
                locString = locString & Mid(locLinha, 19, 2) & "|"
                locString = locString & Mid(locLinha, 21, 3) & "|"
                ' The level is the column 24-26 code only when LocNivelGRPS is 1; otherwise the
                ' constant 1 is sent.
                locString = locString & If(LocNivelGRPS <> 1, 1, Mid(locLinha, 24, 3)) & "|"

                locSQL = "Select * from Lotacao "
                locSQL = locSQL & " where cdOrganograma = 99"
                ' With the four-level option "S", columns 65-67 become a prefix of the composite
                ' lotação code.
                If Locin4Nivel.Value = "S" Then
                    glbParametro = Mid(locLinha, 65, 3)
                Else
                    glbParametro = ""
                End If
                ' An explicit code in columns 166-215 takes priority over the composite one.
                If Mid(locLinha, 166, 50) <> "" Then
                    locSQL = locSQL & " and cdLotacao = """ & supDuplicaAspas(Trim(Mid(locLinha, 166, 50))) & """"
                Else
                    ' Zero sublevels are replaced by 999. For example, an empty prefix with "001",
                    ' "000" and "005" in columns 24-32 looks up cdLotacao "001999005".
                    locSQL = locSQL & " and cdLotacao ='" & Replace(glbParametro & Mid(locLinha, 24, 3) & If(Mid(locLinha, 27, 3) = "000", "999", Mid(locLinha, 27, 3)) & If(Mid(locLinha, 30, 3) = "000", "999", Mid(locLinha, 30, 3)), "'", "''") & "'"
                End If
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardUpdatable, glbPlataforma) Then GoTo Fim
                If Not glbSnapShot.EOF Then
                    'Código do Local
                    If glbSnapShot("cdlocal").Value = 0 Then
                        ' A matched lotação without a local code gets the next counter value, used
                        ' for both CdLocal and CdLocalContabil. With a starting maximum of 12, the
                        ' first such row gets 13, the next 14.
                        LocLocalNumera = LocLocalNumera + 1
                        glbParametro = CStr(LocLocalNumera)
                        locSQL = "UPDATE Lotacao SET "
                        locSQL = locSQL & "CdLocal = " & CStr(LocLocalNumera)
                        locSQL = locSQL & ",CdLocalContabil = " & CStr(LocLocalNumera)
                        locSQL = locSQL & " WHERE "
                        locSQL = locSQL & "cdOrganograma = " & glbSnapShot("cdOrganograma").Value
                        locSQL = locSQL & " AND cdLotacao = '" & Replace(glbSnapShot("cdLotacao").Value & "", "'", "''") & "'"
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynamic, glbPlataforma) Then
                            Exit Sub
                        End If
                    Else
                        glbParametro = glbSnapShot("cdlocal").Value
                    End If
                    locString = locString & glbParametro & "|"
                Else
                    ' The log line gives the registration from columns 3-9 and 10-11 and the code
                    ' that was searched for.
                    If Mid(locLinha, 166, 50) <> "" Then
                        VB6FileMethods.FilePrintLine6(2, "Conv. de Histórico de Lotacao (Não Encontrada) = Matr. = " & VB6Methods.Format6(Mid(locLinha, 3, 7), "000", 0, 0) & "/" & Mid(locLinha, 10, 2) & " Lotação = " & Trim(Mid(locLinha, 166, 50)))
                    Else
                        VB6FileMethods.FilePrintLine6(2, "Conv. de Histórico de Lotacao (Não Encontrada) = Matr. = " & VB6Methods.Format6(Mid(locLinha, 3, 7), "000", 0, 0) & "/" & Mid(locLinha, 10, 2) & " Lotação = " & glbParametro & Mid(locLinha, 24, 3) & If(Mid(locLinha, 27, 3) = "000", "999", Mid(locLinha, 27, 3)) & If(Mid(locLinha, 30, 3) = "000", "999", Mid(locLinha, 30, 3)))
                    End If
                    ' A 0 is sent as the local code when no lotação is found.
                    locString = locString & "0" & "|"
                End If
                glbSnapShot.Close()
                locString = locString & "D" & "|"
                locString = locString & "0" & "|"
            Else
                If Locin4Nivel.Value = "N" Then
                    glfHistorico.DataInicioHistorico = VB6Methods.Format6("01/" & Mid(locLinha, 16, 2) & "/" & Mid(locLinha, 12, 4), "dd/mm/yyyy", 0, 0)
                    varValorC = VB6Methods.Format6("01/" & Mid(locLinha, 16, 2) & "/" & Mid(locLinha, 12, 4), "dd/mm/yyyy", 0, 0)
                    locString = ""
                    locString = locString & Mid(locLinha, 18, 1) & "|"
                    ' The directory name's last three characters are compared with columns 21-23.
                    ' A match takes the fields from columns 56 onward and marks the record "D".
                    ' Otherwise the columns starting at 33 are used and the record is marked "O".
                    If Right(dirArquivo.List(dirArquivo.ListIndex), 3) = Mid(locLinha, 21, 3) Then
                        locString = locString & Val(Mid(locLinha, 56, 7)) & "|"
                        locString = locString & Val(Mid(locLinha, 63, 2)) & "|"
                        locString = locString & Mid(locLinha, 42, 2) & "|"
                        locString = locString & Mid(locLinha, 19, 2) & "|"
                        locString = locString & Mid(locLinha, 44, 3) & "|"
                        If Mid(locLinha, 166, 50) <> "" Then
                            locString = locString & If(LocNivelGRPS <> 1, 1, Mid(locLinha, 166, 3)) & "|"
                        Else
                            locString = locString & If(LocNivelGRPS <> 1, 1, Mid(locLinha, 24, 3)) & "|"
                        End If
                        locString = locString & "0" & "|"
                        locString = locString & "D" & "|"
                        locString = locString & "0" & "|"
                    Else
                        locString = locString & Val(Mid(locLinha, 33, 7)) & "|"
                        locString = locString & Val(Mid(locLinha, 40, 2)) & "|"
                        locString = locString & Mid(locLinha, 42, 2) & "|"
                        locString = locString & Mid(locLinha, 19, 2) & "|"
                        locString = locString & Mid(locLinha, 44, 3) & "|"
                        If Mid(locLinha, 216, 50) <> "" Then
                            locString = locString & If(LocNivelGRPS <> 1, 1, Mid(locLinha, 216, 3)) & "|"
                        Else
                            locString = locString & If(LocNivelGRPS <> 1, 1, Mid(locLinha, 47, 3)) & "|"
                        End If
                        locString = locString & "0" & "|"
                        locString = locString & "O" & "|"
                        locString = locString & "0" & "|"
                    End If
                End If
            End If
            ' Any failure in the history service releases glfHistorico and ends the conversion at
            ' once.
            If Not glfHistorico.Servico(4 & "|" & 1 & "|" & locString, Nothing) Then
                glfHistorico = Nothing
                Exit Sub
            End If

            ' Both dates are compared as YYYYMMDD text, so string order matches date order when
            ' keeping the latest competence.
            If VB6Methods.Format6(varValorC, "YYYYMMDD", 0, 0) > VB6Methods.Format6(locdtCompetencia_Maior, "YYYYMMDD", 0, 0) Then locdtCompetencia_Maior = VB6Methods.Format6(varValorC, "dd/mm/yyyy", 0, 0)
ProximaLinha:
        Loop
FechaArquivo:
        VB6FileMethods.FileClose6(1)
Fim:
    End Sub

End Class
