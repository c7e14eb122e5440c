' Validates and navigates three editable grids of a transfer between companies: transport lines,
' lotações and matrículas. Each grid is unbound: Fetch handlers read display text from the arrays
' glfLinhaCorr, glfLotacao and glfMatricula, and CellValidate handlers write accepted values back
' into them. Lookups run against the origin database (glbDataBaseEmpresa) or the destination one
' (glfDatabaseEmpresaDestino and its ODBC connection). Every handler routes exceptions to
' supTrataErro, so a failed conversion such as CShort("abc") ends the handler without setting
' Cancel. Click and change handlers push the cursor back to the key column until that column holds
' a value.
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Columns 1–3 describe the origin side (company, line, lotação, looked up in
    ''' glbDataBaseEmpresa) and columns 4–6 the destination side (looked up in
    ''' glfDatabaseEmpresaDestino). Each later column needs the earlier ones of its side: VB.Val of
    ''' an empty or non-numeric cell is 0, so the line cannot be typed while the company cell is
    ''' empty. Value is stored in glfLinhaCorr(Row) only after its checks pass, or when it is empty.
    ''' </summary>
    Public Sub trgLinhaTrans_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLinhaTrans.CellValidate
        Try
            ' With no destination company chosen, the handler warns and leaves without setting
            ' Cancel and without storing Value into glfLinhaCorr.
            If glfCdEmpresa = 0 Then
                supSMsgBox("Falta informar a Empresa Destino!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If Not supValidaCampo(trgLinhaTrans) Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    If Value <> "" Then
                        ' An empty return from the lookup means the company code does not exist.
                        ' The name is kept in glfNome only for this test.
                        glfNome = LeituraLinhaTransporteEmpresa(CShort(Value), glbDataBaseEmpresa)
                        If glfNome = "" Then
                            supSMsgBox("Empresa não Cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    glfLinhaCorr(Row).campo1 = Value
                Case 2
                    ' The line lookup is skipped while glfInstalaValeGeral is set, so any line
                    ' number is accepted as typed.
                    If Not glfInstalaValeGeral AndAlso Value <> "" Then
                        If VB.Val(glfLinhaCorr(Row).campo1) = 0 Then
                            supSMsgBox("Empresa deve ser Informada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' The line is looked up under the company already stored in campo1 of the
                        ' same row, so a line number is only valid for that company.
                        glfNome = LeituraLinhaTransporteLinha(CShort(glfLinhaCorr(Row).campo1), CShort(Value), glbDataBaseEmpresa)
                        If glfNome = "" Then
                            supSMsgBox("Linha não Cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    glfLinhaCorr(Row).campo2 = Value
                Case 3
                    If Value <> "" Then
                        If VB.Val(glfLinhaCorr(Row).campo1) = 0 Then
                            supSMsgBox("Empresa deve ser Informada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        If VB.Val(glfLinhaCorr(Row).campo2) = 0 Then
                            supSMsgBox("Linha deve ser Informada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' The lotação is checked against the company and line pair stored in
                        ' campo1 and campo2 of this row.
                        glfNome = LeituraLinhaTransporteLotacao(CShort(glfLinhaCorr(Row).campo1), CShort(glfLinhaCorr(Row).campo2), Value, glbDataBaseEmpresa)
                        If glfNome = "" Then
                            supSMsgBox("Lotação não Cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' This scans every row of glfLinhaCorr except the one being edited and
                            ' rejects the value when another row already holds the same lotação
                            ' for the same company and line.
                            For linha = 1 To VB6ArrayMethods.UBound6(glfLinhaCorr, 1)
                                If glfLinhaCorr(linha).campo3 <> "" Then
                                    ' VB.Val compares the values numerically, so "007" and "7"
                                    ' count as the same entry.
                                    If VB.Val(glfLinhaCorr(linha).campo3) = VB.Val(Value) And
                                    VB.Val(glfLinhaCorr(linha).campo1) = VB.Val(glfLinhaCorr(trgCorr1.RowIndex).campo1) And
                                    VB.Val(glfLinhaCorr(linha).campo2) = VB.Val(glfLinhaCorr(trgCorr1.RowIndex).campo2) And
                                    linha <> Row Then
                                        supSMsgBox("Linha Transporte já informada!", MsgBoxStyle.Exclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            Next
                        End If
                    End If
                    glfLinhaCorr(Row).campo3 = Value
                Case 4
                    If Value <> "" Then
                        ' The destination company is looked up in the destination database, not
                        ' the origin one used for column 1.
                        glfNome = LeituraLinhaTransporteEmpresa(CShort(Value), glfDatabaseEmpresaDestino)
                        If glfNome = "" Then
                            supSMsgBox("Empresa não Cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    glfLinhaCorr(Row).campo4 = Value
                Case 5
                    If Value <> "" Then
                        If VB.Val(glfLinhaCorr(Row).campo4) = 0 Then
                            supSMsgBox("Empresa deve ser Informada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfNome = LeituraLinhaTransporteLinha(CShort(glfLinhaCorr(Row).campo4), CShort(Value), glfDatabaseEmpresaDestino)
                        If glfNome = "" Then
                            supSMsgBox("Linha não Cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    glfLinhaCorr(Row).campo5 = Value
                Case 6
                    ' The destination flag glfInstalaValeGeralDestino turns off this lotação check
                    ' in the same way that glfInstalaValeGeral turns off the origin line check.
                    If Not glfInstalaValeGeralDestino AndAlso Value <> "" Then
                        If VB.Val(glfLinhaCorr(Row).campo4) = 0 Then
                            supSMsgBox("Empresa deve ser Informada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        If VB.Val(glfLinhaCorr(Row).campo5) = 0 Then
                            supSMsgBox("Linha deve ser Informada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfNome = LeituraLinhaTransporteLotacao(CShort(glfLinhaCorr(Row).campo4), CShort(glfLinhaCorr(Row).campo5), Value, glfDatabaseEmpresaDestino)
                        If glfNome = "" Then
                            supSMsgBox("Lotação não Cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    glfLinhaCorr(Row).campo6 = Value
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the lotação grid to the shared supTGCellChange routine whenever the current cell
    ''' changes.
    ''' </summary>
    Public Sub trgLotacao_CellChange()
        Try
            supTGCellChange(trgLotacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 2 to 6 depend on the lotação code in column 1. A click on them while that code is
    ''' empty moves the cursor back to column 1.
    ''' </summary>
    Public Sub TrgLotacao_click()
        Try
            Select Case trgLotacao.ColumnIndex
                Case 2 To 6
                    If glfLotacao(trgLotacao.RowIndex).campo1 = "" Then
                        trgLotacao.ColumnIndex = 1
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 1, 3 and 5 open a lookup list. The glb* globals are the input of supConsultaTabela,
    ''' so every one of them has to be set before the call. Columns 3 and 5 query the destination
    ''' database through glfDataBaseEmpresaDestinoODBC.
    ''' </summary>
    Public Sub trgLotacao_ButtonClick()
        Try
            If glfCdEmpresa = 0 Then
                supSMsgBox("Falta informar a Empresa Destino!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Select Case trgLotacao.ColumnIndex
                Case 1
                    ' For column 1 the principal organogram code is handed over in glbParametro,
                    ' so the lotação list is limited to that organogram.
                    glbParametro = CStr(BuscaOrganogramaPrincipal())
                    ConsultaTabela("Lotacao", "")
                Case 3
                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    glbTituloConsulta = "Filial"
                    glbNomeTabela = "Filial"
                    ' glbCampo lists the fields to show and glbNomeColunas lists their headers in
                    ' the same order. glbRetorno names the field whose value is returned.
                    glbCampo = "[cdFilial][NmFilial]"
                    glbNomeColunas = "[Código] [Nome]"
                    glbRetorno = "cdFilial"
                    glbSQL = "Select * from Filial Where DT_DESATIVACAO IS NULL order by nmFilial"
                    supConsultaTabela("", Nothing)
                Case 5
                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    glbTituloConsulta = "Local"
                    glbNomeTabela = "Lotacao"
                    ' The field list keeps the same order as the SELECT below: local code,
                    ' extended description, lotação code and lotação name.
                    glbCampo = "Lotacao.cdLocal @dsLocalEstendido cdLotacao nmLotacao"
                    glbNomeColunas = "[Local] [Descrição] [Cód.Lotação] [Nome Lotação]"
                    glbTamanhoColunas = "6 50 20 40"
                    glbRetorno = "cdLocal"
                    glbSQL = "Select Lotacao.cdLocal, dsLocalEstendido, cdLotacao, nmLotacao from Local, Lotacao, Empresa"
                    glbSQL &= " Where Lotacao.cdLocal = Local.cdLocal"
                    glbSQL &= " And Lotacao.cdOrganograma = Empresa.cdOrganograma"
                    glbSQL &= " And dtDesativacaoLocal is null"
                    glbSQL &= " order by cdLotacao"
                    supConsultaTabela("", Nothing)
            End Select

            ' A non-empty glbItemSelect means the user picked an item. It is written into the
            ' current cell, TAB moves on, which fires validation, and the global is then reset so
            ' that a later lookup does not reuse the old pick.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgLotacao)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 6 holds the local name filled in by validation. Moving into it sends the cursor back
    ''' to column 5.
    ''' </summary>
    Public Sub trgLotacao_ColumnChange()
        Try
            If trgLotacao.ColumnIndex = 6 Then
                trgLotacao.ColumnIndex = 5
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid stores no data of its own. Each cell's text is read here from glfLotacao(Row), with
    ''' spaces trimmed, one campo per column from 1 to 6.
    ''' </summary>
    Public Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgLotacao.Fetch
        Try

            Select Case Col
                Case 1
                    Value = Trim(glfLotacao(Row).campo1)
                Case 2
                    Value = Trim(glfLotacao(Row).campo2)
                Case 3
                    Value = Trim(glfLotacao(Row).campo3)
                Case 4
                    Value = Trim(glfLotacao(Row).campo4)
                Case 5
                    Value = Trim(glfLotacao(Row).campo5)
                Case 6
                    Value = Trim(glfLotacao(Row).campo6)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgLotacao_Enter()
        Try
            supTGGotFocus(trgLotacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row is not used. Adding the entry is left to IncluiNovaLinhaLotacao.
    ''' </summary>
    Public Sub trgLotacao_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaLotacao()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row is not used. ExcluiLinhaLotacao removes the entry.
    ''' </summary>
    Public Sub trgLotacao_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaLotacao()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The result of supValidaCampo is not used here. Only its side effects on leaving the grid
    ''' take place.
    ''' </summary>
    Public Sub trgLotacao_Leave()
        Try
            supValidaCampo(trgLotacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 1 takes a lotação code, column 3 a destination filial and column 5 a destination
    ''' local. Columns 2, 4 and 6 are name columns that validation fills, so they have no checks of
    ''' their own.
    ''' </summary>
    Public Sub trgLotacao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLotacao.CellValidate
        Try

            If glfCdEmpresa = 0 Then
                supSMsgBox("Falta informar a Empresa Destino!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If Not supValidaCampo(trgLotacao) Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    If Value <> "" Then
                        ' The lotação name is written into campo2 before the checks run, so it
                        ' stays there even when a later check cancels the edit.
                        glfLotacao(Row).campo2 = LeituraLotacao(Value, glbcdOrganogramaPrincipal)
                        If glfLotacao(Row).campo2 = "" Then
                            supSMsgBox("Lotação não cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' The code is masked before the duplicate scan because campo1 holds masked
                        ' codes. A raw and a masked form of the same code would otherwise not
                        ' match.
                        Value = supEditaMascara(Value, ProcuraMascaraLotacao(glbcdOrganogramaPrincipal))
                        For x = 1 To VB6ArrayMethods.UBound6(glfLotacao, 1)
                            If glfLotacao(x).campo1 <> "" Then
                                If glfLotacao(x).campo1 = Value And x <> Row Then
                                    supSMsgBox("Lotação já informada!", MsgBoxStyle.Exclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next
                        ' VerificaNivel returns an empty string when the lotação is acceptable,
                        ' and otherwise the message to show.
                        glfMsg = VerificaNivel(Value)
                        If glfMsg <> "" Then
                            supSMsgBox(glfMsg, MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        glfLotacao(Row).campo2 = ""
                    End If
                    glfLotacao(Row).campo1 = Value
                    ' The masked Value and campo7 of the row are passed to supTiraMascara.
                    ' Refresh(0) then redraws the grid so that the name in campo2 appears.
                    supTiraMascara(Value, glfLotacao(Row).campo7)
                    trgLotacao.Refresh(0)
                Case 2
                Case 3
                    ' A zero or empty filial stands for every filial and shows "Todas". For
                    ' example, "0" and "" both give VB.Val = 0.
                    If VB.Val(Value) = 0 Then
                        glfLotacao(Row).campo4 = "Todas"
                    Else
                        glfLotacao(Row).campo4 = LeituraFilialDestino(CShort(Value))
                        If glfLotacao(Row).campo4 = "" Then
                            supSMsgBox("Filial não cadastrada!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfLotacao(Row).campo3 = Value
                        ' A filial that exists is also kept in glfCdFilialDestinoCorr as the
                        ' current destination filial.
                        glfCdFilialDestinoCorr = VB.Val(Value)
                        trgLotacao.Refresh(0)
                    End If
                Case 4
                Case 5
                    If VB.Val(Value) = 0 Then
                        glfLotacao(Row).campo6 = "Todos"
                    Else
                        glfLotacao(Row).campo6 = ProcuraLocalDestino(CShort(Value))
                        If glfLotacao(Row).campo6 = "" Then
                            supSMsgBox("Local não cadastrado!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfLotacao(Row).campo5 = Value
                        glfCdLocalDestinoCorr = VB.Val(Value)
                        trgLotacao.Refresh(0)
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row 0 is skipped. Column 7 needs a value in campo6 and steps back one column without it.
    ''' Every other column needs the key in campo1 and sends the cursor to column 1 without it.
    ''' </summary>
    Public Sub trgMatricula_CellChange()
        Try
            If TrgMatricula.RowIndex > 0 Then
                If TrgMatricula.ColumnIndex = 7 Then
                    If glfMatricula(TrgMatricula.RowIndex).campo6 = "" Then
                        TrgMatricula.ColumnIndex -= 1
                    End If
                ElseIf glfMatricula(TrgMatricula.RowIndex).campo1 = "" Then
                    TrgMatricula.ColumnIndex = 1
                End If
            End If
            supTGCellChange(TrgMatricula)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicks follow the same rules as cell changes: column 7 falls back to column 6 while campo6
    ''' is empty, and any other column falls back to column 1 while campo1 is empty.
    ''' </summary>
    Public Sub trgmatricula_Click()
        Try
            Select Case TrgMatricula.ColumnIndex
                Case 7
                    If glfMatricula(TrgMatricula.RowIndex).campo6 = "" Then
                        TrgMatricula.ColumnIndex = 6
                    End If
                Case Else
                    If glfMatricula(TrgMatricula.RowIndex).campo1 = "" Then
                        TrgMatricula.ColumnIndex = 1
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
