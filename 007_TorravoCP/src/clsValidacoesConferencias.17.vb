' Helpers of the validation-and-checks class that turn clsContainer result sets into spreadsheet
' reports and record per-UnidadeGestora validation results. subImprimePlanilha drives the
' report-helper path. It loads the rule, prints the title rows, then hands each container to
' subImprimeContainer, which takes per-column alignment codes from funAlinhamentoExcel.
' subAdicionaContainerXLS instead writes straight into a worksheet object and uses GetCellAlign
' for Excel alignment constants. The two path-splitting functions feed funArquivoAberto, and every
' database query goes through the shared glbSQL string, overwriting whatever it held.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.DataAccessObject
Imports SULibrary
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Dominio
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.Dominio.Exceptions
Imports GARMETIX.Financeira.REINF.Dominio.Exceptions
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Partial Public Class clsValidacoesConferencias


    ''' <summary>
    ''' Scans backwards from the last character to the nearest ':' or '\' and returns everything
    ''' before it. For example, "C:\dados\rel.xls" stops at position 9 and yields "C:\dados".
    ''' </summary>
    Private Function funRetornaDiretorioArquivo(ByVal parCaminhoCompleto As String) As String
        Dim i As Integer

        For i = VB6Methods.Len6(parCaminhoCompleto) To 1 Step -1
            ' InStr against the two-character set is non-zero only when the current character is
            ' ':' or '\'.
            If VB.InStr(":\", VB.Mid(parCaminhoCompleto, i, 1)) Then
                Exit For
            End If
        Next

        funRetornaDiretorioArquivo = VB.Left(parCaminhoCompleto, i - 1)

    End Function

    ''' <summary>
    ''' Same backward scan, but it stops only at '\' and returns the text after it. "C:\dados\rel"
    ''' stops at i = 9, and Mid(…, 10, 3) gives "rel". With no backslash the loop ends at i = 0 and
    ''' the whole string is returned.
    ''' </summary>
    Private Function funRetornaNomeArquivo(ByVal parCaminhoCompleto As String) As String
        Dim i As Integer

        For i = VB6Methods.Len6(parCaminhoCompleto) To 1 Step -1
            If VB.InStr("\", VB.Mid(parCaminhoCompleto, i, 1)) Then
                Exit For
            End If
        Next

        funRetornaNomeArquivo = VB.Mid(parCaminhoCompleto, i + 1, VB6Methods.Len6(parCaminhoCompleto) - i)

    End Function

    ''' <summary>
    ''' Probes files in the folder whose names contain the base name followed by a dot, to see
    ''' whether one is held open elsewhere. The return type is Object. It gives True as soon as a
    ''' locked file is found and False when the last probed file opened cleanly.
    ''' </summary>
    Private Function funArquivoAberto(ByVal parFileName As String)

        Dim fs As New VB6FileSystemObject
        Dim f As VB6Folder
        Dim file As VB6File
        Dim gcnArquivo As Integer
        Dim intErro As Integer
        Dim nameimp1 As String = funRetornaNomeArquivo(parFileName)
        Dim DirOrig As String = funRetornaDiretorioArquivo(parFileName)

        f = fs.GetFolder(DirOrig)

        For Each file In f.Files

            ' This is a substring test, so "rel" matches "rel.xls" and also "xrel.pdf". Every
            ' match is probed in turn until one turns out locked.
            If VB.InStr(CStr(file.Name), nameimp1 & ".") Then

                ' Error trapping is on only around the open/close pair, so Err.Number afterwards
                ' reflects this probe alone. Opening with LockRead fails with error 70 (permission
                ' denied) when another process holds the file.
                On Error Resume Next
                gcnArquivo = VB6FileMethods.FreeFile6(0)
                VB6FileMethods.FileOpen6(gcnArquivo, DirOrig & "\" & file.Name, OpenMode.Binary, OpenAccess.Default, OpenShare.LockRead, -1)
                VB6FileMethods.FileClose6(gcnArquivo)
                intErro = Err.Number
                On Error GoTo 0

                Select Case intErro

                    Case 0

                        funArquivoAberto = False
                    Case 70
                        funArquivoAberto = True
                    ' Any error other than 70 is raised again rather than treated as "not open".
                    Case Else
                        Err.Raise(intErro)
                End Select
                If funArquivoAberto Then Exit For
            End If

        Next

        fs = Nothing

    End Function

    ''' <summary>
    ''' Builds the spreadsheet report for one rule. Rows run as follows: the prefeitura name on row
    ''' 2, the report title on row 3, the rule description on row 5, the critical message on row 6
    ''' for user registers, then the data.
    ''' </summary>
    Private Sub subImprimePlanilha(ByVal parIdRegra As String, ByVal parDados As clsContainer)


        Try

            Dim i As Integer
            Dim mvtDados As clsContainer
            Dim rgrRegra As clsContainer
            Dim strConteudo As String = ""

            mvtDados = parDados
            rgrRegra = CarregarRegra(parIdRegra, #1/1/1900#, True, 0)

            ' Markup string handed to supXLSInicializaRelatorio, carrying the page header and a
            ' footer built from ObterInformacoesRodape.
            strConteudo = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><logo><REPETE:05>"
            strConteudo &= "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr
            strConteudo &= "<@Data@> <@Hora@>> " & vbCr
            strConteudo &= "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

            ' If the report parameters or the workbook setup fail, the sub returns without
            ' printing anything.
            If Not funParametrosRelatorio("CPcetil", 912, 213, "I", "Rel. Validações e Conferências", "<@                                           @><@                                                         @>            Folha: " & ChrW(14) & "#### ", "<@                                                   @>", " ") Then Exit Sub

            If Not supXLSInicializaRelatorio(912, strConteudo, False) Then Exit Sub

            ' Title rows are merged across as many columns as the data has fields, so each heading
            ' spans the table width.
            i = 2
            supXLSImprimeCelula(glbnmPrefeitura, i, 1, "C")
            supXLSAgrupaCelulas(i, 1, i, mvtDados.FieldCount)
            i = i + 1

            supXLSImprimeCelula("Validações e Conferências", i, 1, "C")
            supXLSAgrupaCelulas(i, 1, i, mvtDados.FieldCount)
            ' Adding 2 leaves row 4 blank between the titles and the rule description.
            i = i + 2

            supXLSImprimeCelula(parIdRegra & " - " & rgrRegra.FieldByName("dsRegra").AsString, i, 1, "E", , XL_ESTILO.ES_TEXTO_NEGRITO)
            supXLSAgrupaCelulas(i, 1, i, mvtDados.FieldCount)
            i = i + 1

            ' The rule's critical message is printed only for user-type registers.
            If GetTipoRegistro = enuTipoRegistro.enuUsuario Then
                supXLSImprimeCelula(rgrRegra.FieldByName("MensagemCritica").AsString, i, 1, "E", , XL_ESTILO.ES_TEXTO_NEGRITO)
                supXLSAgrupaCelulas(i, 1, i, mvtDados.FieldCount)
                i = i + 1
            End If

            mvtDados.MoveFirst()

            ' A "Titulo" column marks a container of groups, where each row holds a title and a
            ' nested container in "Container". subImprimeContainer leaves i on the group's last
            ' data row, so adding 2 puts one blank row before the next title.
            If mvtDados.FieldIndex("Titulo") > 0 Then

                Do While Not mvtDados.EOF
                    supXLSImprimeCelula(mvtDados.FieldByName("Titulo").AsString, i, 1, "E", , XL_ESTILO.ES_TEXTO_NEGRITO)
                    i = i + 1
                    subImprimeContainer(mvtDados.FieldByName("Container").AsObject, i)
                    i = i + 2
                    mvtDados.MoveNext()
                Loop
            Else
                subImprimeContainer(mvtDados, i)
            End If

            mvtDados = Nothing
            rgrRegra = Nothing

            supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)
            supXLSAjustaPaginaUnica(0)

            supXLSFinalizaRelatorio(glbQuebraPagina)

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub

    ''' <summary>
    ''' Writes a container into an Excel worksheet, starting on the row after parLinha, and leaves
    ''' parLinha on the last written row. There is no MoveFirst, so the caller must position the
    ''' container; it ends at EOF.
    ''' </summary>
    Private Sub subAdicionaContainerXLS(ByRef parLinha As Integer, _
                            ByVal parDados As clsContainer, _
                        ByVal parWorksheet As Object)

        Dim c As Short
        Dim f As Integer

        parLinha = parLinha + 1

        ' Marking the header row as print title rows makes it repeat on every printed page.
        parWorksheet.PageSetup.PrintTitleRows = parWorksheet.Rows(parLinha).Address

        For c = 1 To parDados.FieldCount
            parWorksheet.Cells(parLinha, c).Font.Bold = True
            parWorksheet.Cells(parLinha, c).Value = parDados.Field(c).Name
            parWorksheet.Cells(parLinha, c).HorizontalAlignment = GetCellAlign(parDados.Field(c).DataType)
        Next

        If Not glfProgresso Is Nothing Then
            glfProgresso.BarraProgressoVisivel = True
            glfProgresso.Valor = 0
            glfProgresso.ValorMaximo = 100
        End If

        f = 0

        Do While Not parDados.EOF
            f = f + 1
            If Not glfProgresso Is Nothing Then
                ' Integer division gives a whole percentage, so record 3 of 8 shows 300 \ 8 = 37.
                ' DoEvents lets the progress display repaint while the loop runs.
                glfProgresso.Valor = f * 100 \ parDados.Count
                VB6Methods.DoEvents6()
            End If

            parLinha = parLinha + 1
            For c = 1 To parDados.FieldCount
                If parDados.Field(c).DataType = enuContainerDataType.container_DATE Then
                    parWorksheet.Cells(parLinha, c).Value = parDados.Field(c).AsDate
                Else
                    If parDados.Field(c).DataType = enuContainerDataType.container_CURRENCY Then
                        parWorksheet.Cells(parLinha, c).NumberFormat = "#,##0.00"
                        ' The value -987654321.321 is treated as "no value": the cell gets the
                        ' number format but stays empty.
                        If CDbl(parDados.Field(c).AsCurrency) <> -987654321.321 Then
                            parWorksheet.Cells(parLinha, c).Value = parDados.Field(c).AsCurrency
                        End If
                    Else
                        If parDados.Field(c).DataType = enuContainerDataType.container_STRING Then
                            ' Setting text format before the value keeps Excel from reinterpreting
                            ' strings, for example dropping the leading zeros of codes.
                            parWorksheet.Cells(parLinha, c).NumberFormat = "@"
                            parWorksheet.Cells(parLinha, c).Value = parDados.Field(c).AsString
                        Else
                            parWorksheet.Cells(parLinha, c).Value = parDados.Field(c).Value
                        End If
                    End If
                End If
            Next c
            parDados.MoveNext()
        Loop

        ' Once rows exist, each column gets its alignment reapplied on worksheet row 1 and is
        ' auto-fitted to its widest content.
        If parDados.Count > 0 Then
            f = 1
            For c = 1 To parDados.FieldCount
                With parWorksheet.Cells(f, c)
                    .HorizontalAlignment = GetCellAlign(parDados.Field(c).DataType)
                    .EntireColumn.AutoFit()
                End With
            Next c
        End If

    End Sub

    ''' <summary>
    ''' Dates are centred, numeric and currency values are right-aligned, and every other type is
    ''' left-aligned. Because no return type is declared, the function returns Object.
    ''' </summary>
    Private Function GetCellAlign(ByVal parDataType As enuContainerDataType)
        Dim retorno As Object = Excel.Constants.xlLeft

        Select Case parDataType

            Case enuContainerDataType.container_DATE

                retorno = Excel.Constants.xlCenter

            Case enuContainerDataType.container_NUMERIC, enuContainerDataType.container_CURRENCY

                retorno = Excel.Constants.xlRight

        End Select

        Return retorno

    End Function

    ''' <summary>
    ''' Rewinds with MoveFirst, prints the header row at parLinha, then one row per record below it,
    ''' leaving the container at EOF. parLinha ends on the last record's row, or stays on the header
    ''' row when the container is empty.
    ''' </summary>
    Private Sub subImprimeContainer(ByVal parDados As clsContainer, ByRef parLinha As Integer)

        Dim c As Short
        Dim f As Integer

        parDados.MoveFirst()

        For c = 1 To parDados.FieldCount
            Call supXLSImprimeCelula(parDados.Field(c).Name, parLinha, c, funAlinhamentoExcel(parDados.Field(c).DataType))
            ' Each column width is first set from the length of its header name.
            Call supXLSAjustaColuna(c, VB6Methods.Len6(parDados.Field(c).Name))
        Next

        f = 0

        Do While Not parDados.EOF

            f = f + 1
            parLinha = parLinha + 1
            For c = 1 To parDados.FieldCount
                ' Values recognised as dates go through AsDate with the extra argument 17. Every
                ' other value is passed as its raw Value.
                If VB6Methods.IsDate6(parDados.Field(c).Value) Then
                    Call supXLSImprimeCelula(parDados.Field(c).AsDate, parLinha, c, funAlinhamentoExcel(parDados.Field(c).DataType), , , , , , , 17)
                Else
                    Call supXLSImprimeCelula(parDados.Field(c).Value, parLinha, c, funAlinhamentoExcel(parDados.Field(c).DataType))
                End If
            Next c

            parDados.MoveNext()

        Loop

        For c = 1 To parDados.FieldCount
            supXLSAjustaColuna(c, 0)
        Next

    End Sub

    ''' <summary>
    ''' Compares raw enum numbers: 3 gives "C", 2 and 4 give "D", and any other value gives "E".
    ''' Renumbering enuContainerDataType would change the result.
    ''' </summary>
    Private Function funAlinhamentoExcel(ByVal parColType As enuContainerDataType) As String
        If CLng(parColType) = 3 Then
            funAlinhamentoExcel = "C"    'DATA
        ElseIf CLng(parColType) = 4 Then
            funAlinhamentoExcel = "D"
        ElseIf CLng(parColType) = 2 Then
            funAlinhamentoExcel = "D"
        Else
            funAlinhamentoExcel = "E"
        End If
    End Function

    ''' <summary>
    ''' parGrupoUG is a parenthesised list spliced into SQL after IN. With no snapshot, or an empty
    ''' one, every unit in the group gets parResultado. Otherwise snapshot rows get parResultado and
    ''' the group's remaining units get True. For example, group "(1,2,3)" with snapshot rows 1 and
    ''' 3 and parResultado False records 1 and 3 as False and 2 as True.
    ''' </summary>
    Private Sub subGravaValidacaoResultadoUG(ByVal parRegra As String, ByVal parResultado As Boolean, ByVal parGrupoUG As String, Optional ByVal parSnapshot As DAORecordset = Nothing)

        Dim snpUG As DAORecordset
        Dim strDemaisUG As AutoStringBuilder = ""
        Dim strCampoUG As String = "cdUnidadeGestora"
        Dim blnEOF As Boolean = True

        If Not parSnapshot Is Nothing Then
            blnEOF = parSnapshot.EOF
        End If

        If blnEOF Then
            glbSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora IN " & parGrupoUG
            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapTipo4, glbPlataforma, snpUG) Then Exit Sub
            With snpUG
                Do While Not .EOF
                    ' CShort raises an overflow for codes outside the Int16 range.
                    subGravaValidacaoResultado(parRegra, parResultado, CShort(snpUG("cdUnidadeGestora").Value), 0)
                    .MoveNext()
                Loop

                .Close()
            End With
        Else
            strDemaisUG = ""
            If Not parSnapshot.EOF Then

                ' The snapshot's unit column may be named "Unidade Gestora" rather than
                ' cdUnidadeGestora; that name is used when present.
                If parSnapshot.Fields.Where(Function(a) a.Name = "Unidade Gestora").FirstOrDefault() IsNot Nothing Then
                    strCampoUG = "Unidade Gestora"
                End If

                Do While Not parSnapshot.EOF
                    ' Builds a list such as "(1,3)" from the snapshot codes for the NOT IN
                    ' exclusion below. The snapshot is consumed and left at EOF.
                    If strDemaisUG = "" Then
                        strDemaisUG &= "(" & parSnapshot(strCampoUG).Value
                    Else
                        strDemaisUG &= "," & parSnapshot(strCampoUG).Value
                    End If
                    subGravaValidacaoResultado(parRegra, parResultado, CShort(parSnapshot(strCampoUG).Value), 0)
                    parSnapshot.MoveNext()
                Loop
                If strDemaisUG <> "" Then
                    strDemaisUG &= ")"

                    glbSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora IN " & parGrupoUG
                    glbSQL &= " AND NOT cdUnidadeGestora IN " & strDemaisUG

                    ' If this recordset cannot be created the sub exits silently, and results
                    ' already written for the snapshot units remain.
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapTipo4, glbPlataforma, snpUG) Then Exit Sub
                    Do While Not snpUG.EOF
                        subGravaValidacaoResultado(parRegra, True, CShort(snpUG("cdUnidadeGestora").Value), 0)
                        snpUG.MoveNext()
                    Loop
                    snpUG.Close()
                End If
            End If
        End If
    End Sub
End Class
