' Drives two grids. trgCorr1 pairs source place codes in columns 1–4 (country, state,
' municipality, then neighbourhood or street) with destination codes in columns 6–9, and trgFaixa
' redirects clicks to the columns that must be filled first. The trgCorr1 rows live in
' glfBairroCorr or glfLogradCorr, chosen by cboTabelas.ListIndex (11 selects glfLogradCorr), and
' trgCorr1_Fetch feeds the grid from them cell by cell. Lookups pass through shared modSULIB and
' modSUSQL globals: the handler sets title, table, columns, SQL and connection, calls
' supConsultaTabela, then restores the connection and copies any chosen item into the grid. Errors
' in every handler go to supTrataErro.
Imports VBLibrary
Imports SULibrary
Imports GTLibrary
Imports SUControls

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Opens a lookup for the clicked trgCorr1 column, and each level needs its parents first.
    ''' State needs the country (campo1), municipality needs country and state (campo1, campo2), and
    ''' neighbourhood or street needs all three. Val turns blank or non-numeric text into 0, so an
    ''' empty cell fails these checks just like a code of 0. ListIndex 11 reads glfLogradCorr and
    ''' any other index reads glfBairroCorr.
    ''' </summary>
    Public Sub trgCorr1_ButtonClick()
        Try
            ' With no destination company chosen, it warns (48 is the exclamation style) and
            ' leaves before any lookup or connection change.
            If glfCdEmpresa = 0 Then
                modSULIB.supSMsgBox("Falta informar a Empresa de Destino!", 48)
                Exit Sub
            End If
            ' Each case covers a column pair. The lower column of the pair is the source side and
            ' the higher one is the matching destination side.
            Select Case trgCorr1.ColumnIndex
                Case 1, 6
                    ' The country list needs no filter, so the library's ready-made lookup is
                    ' used.
                    modGPLIB.ConsultaTabela("Países", "")
                Case 2, 7
                    If cboTabelas.ListIndex = 11 Then
                        If Val(glfLogradCorr(trgCorr1.RowIndex).campo1) = 0 Then
                            modSULIB.supSMsgBox("País Deve ser Informado!", 48)
                            Exit Sub
                        End If
                    ElseIf Val(glfBairroCorr(trgCorr1.RowIndex).campo1) = 0 Then
                        modSULIB.supSMsgBox("País Deve ser Informado!", 48)
                        Exit Sub
                    End If
                    ' These globals are the inputs that supConsultaTabela reads, so every one of
                    ' them must be set before that call.
                    modSULIB.glbTituloConsulta = "Unidades Federação"
                    modSULIB.glbNomeTabela = "UnidadeFederacao"
                    modSULIB.glbCampo = "[cdUF] [sgUF] [nmUF]"
                    modSULIB.glbTamanhoColunas = "7 5 40"
                    modSULIB.glbNomeColunas = "[Código] [Sigla] [Nome]"
                    modSULIB.glbRetorno = "cdUF"
                    ' The row's country code is appended as a number. For example, campo1 "55"
                    ' gives "where UnidadeFederacao.cdPais=55 and UnidadeFederacao.cdPais =
                    ' Pais.cdPais", ordered by country code then state name.
                    modSULIB.glbSQL = "SELECT UnidadeFederacao.cdUF, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF"
                    modSULIB.glbSQL &= " FROM UnidadeFederacao, Pais "
                    modSULIB.glbSQL &= " where UnidadeFederacao.cdPais="
                    If cboTabelas.ListIndex = 11 Then
                        modSULIB.glbSQL &= Val(glfLogradCorr(trgCorr1.RowIndex).campo1)
                    Else
                        modSULIB.glbSQL &= Val(glfBairroCorr(trgCorr1.RowIndex).campo1)
                    End If
                    modSULIB.glbSQL &= "   and UnidadeFederacao.cdPais = Pais.cdPais  "
                    modSULIB.glbSQL &= " order by Pais.sgPais, nmUF"
                    modSULIB.glbNomeDatabase = ""
                    modSUSQL.glbConnect = modSUSQL.glbDataBaseODBC.Connect
                    modSULIB.supConsultaTabela("", Nothing)
                Case 3, 8
                    If cboTabelas.ListIndex = 11 Then
                        If Val(glfLogradCorr(trgCorr1.RowIndex).campo1) = 0 Or Val(glfLogradCorr(trgCorr1.RowIndex).campo2) = 0 Then
                            modSULIB.supSMsgBox("País e Uf Deve ser Informado!", 48)
                            Exit Sub
                        End If
                    ElseIf Val(glfBairroCorr(trgCorr1.RowIndex).campo1) = 0 Or Val(glfBairroCorr(trgCorr1.RowIndex).campo2) = 0 Then
                        modSULIB.supSMsgBox("País e Uf Deve ser Informado!", 48)
                        Exit Sub
                    End If
                    modSULIB.glbTituloConsulta = "Municipio"
                    modSULIB.glbNomeTabela = "Municipio"
                    modSULIB.glbCampo = "[cdMunicipio] @[nmMunicipio] [sgMunicipio] [sgUF] [sgPais]"
                    modSULIB.glbTamanhoColunas = "7 40 6 4 4"
                    modSULIB.glbNomeColunas = "[Código] [Nome] [Sigla] [UF] [País]"
                    modSULIB.glbRetorno = "cdMunicipio"
                    ' The municipality list is filtered by both the row's country and its state.
                    ' For example, campo1 "1" and campo2 "26" give "where Municipio.cdPais=1 and
                    ' Municipio.cdUF=26", joined to Pais and UnidadeFederacao for the code
                    ' columns.
                    modSULIB.glbSQL = "SELECT Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Pais.sgPais, sgUF, Municipio.cdUF, Municipio.cdPais "
                    modSULIB.glbSQL &= " FROM Municipio, Pais, UnidadeFederacao "
                    modSULIB.glbSQL &= " where Municipio.cdPais="
                    If cboTabelas.ListIndex = 11 Then
                        modSULIB.glbSQL &= Val(glfLogradCorr(trgCorr1.RowIndex).campo1)
                    Else
                        modSULIB.glbSQL &= Val(glfBairroCorr(trgCorr1.RowIndex).campo1)
                    End If
                    modSULIB.glbSQL &= " and Municipio.cdUF="
                    If cboTabelas.ListIndex = 11 Then
                        modSULIB.glbSQL &= Val(glfLogradCorr(trgCorr1.RowIndex).campo2)
                    Else
                        modSULIB.glbSQL &= Val(glfBairroCorr(trgCorr1.RowIndex).campo2)
                    End If
                    modSULIB.glbSQL &= " and Pais.cdPais = UnidadeFederacao.cdPais "
                    modSULIB.glbSQL &= " and Municipio.cdUF = UnidadeFederacao.cdUF "
                    modSULIB.glbSQL &= " and Municipio.cdPais = Pais.cdPais "
                    modSULIB.glbSQL &= " and Municipio.cdUF = UnidadeFederacao.cdUF "
                    modSULIB.glbSQL &= " ORDER BY Municipio.nmMunicipio, sgUF"
                    modSULIB.glbNomeDatabase = ""
                    modSUSQL.glbConnect = modSUSQL.glbDataBaseODBC.Connect
                    modSULIB.supConsultaTabela("", Nothing)
                Case 4, 9
                    If cboTabelas.ListIndex = 11 Then
                        If Val(glfLogradCorr(trgCorr1.RowIndex).campo1) = 0 Or Val(glfLogradCorr(trgCorr1.RowIndex).campo2) = 0 Or Val(glfLogradCorr(trgCorr1.RowIndex).campo3) = 0 Then
                            modSULIB.supSMsgBox("País, UF e Município deve ser Informado!", 48)
                            Exit Sub
                        End If
                    ElseIf Val(glfBairroCorr(trgCorr1.RowIndex).campo1) = 0 Or Val(glfBairroCorr(trgCorr1.RowIndex).campo2) = 0 Or Val(glfBairroCorr(trgCorr1.RowIndex).campo3) = 0 Then
                        modSULIB.supSMsgBox("País, UF e Município deve ser Informado!", 48)
                        Exit Sub
                    End If
                    ' The list index picks streets (Logradouro) or neighbourhoods (Bairro). Inside
                    ' each, column 4 filters by the source codes campo1–3 and column 9 by the
                    ' destination codes campo6–8 of the same row.
                    If cboTabelas.ListIndex = 11 Then
                        modSULIB.glbTituloConsulta = "Logradouro"
                        modSULIB.glbNomeTabela = "Logradouro"
                        modSULIB.glbCampo = "[CdLogradouro][NaLogradouro]"
                        modSULIB.glbNomeColunas = "[Codigo] [Nome]"
                        modSULIB.glbRetorno = "cdLogradouro"
                        modSULIB.glbSQL = "Select CdLogradouro, NaLogradouro from Logradouro"
                        Select Case trgCorr1.ColumnIndex
                            Case 4
                                modSULIB.glbSQL = modSULIB.glbSQL & " where cdPais =" & Val(glfLogradCorr(trgCorr1.RowIndex).campo1)
                                modSULIB.glbSQL = modSULIB.glbSQL & " and cdUF = " & Val(glfLogradCorr(trgCorr1.RowIndex).campo2)
                                modSULIB.glbSQL = modSULIB.glbSQL & " and cdMunicipio = " & Val(glfLogradCorr(trgCorr1.RowIndex).campo3)
                            Case Else
                                modSULIB.glbSQL = modSULIB.glbSQL & " where cdPais =" & Val(glfLogradCorr(trgCorr1.RowIndex).campo6)
                                modSULIB.glbSQL = modSULIB.glbSQL & " and cdUF = " & Val(glfLogradCorr(trgCorr1.RowIndex).campo7)
                                modSULIB.glbSQL = modSULIB.glbSQL & " and cdMunicipio = " & Val(glfLogradCorr(trgCorr1.RowIndex).campo8)
                        End Select
                    Else
                        modSULIB.glbNomeTabela = "Bairro"
                        modSULIB.glbCampo = "[cdBairro] [nmBairro]"
                        modSULIB.glbTamanhoColunas = ""
                        modSULIB.glbNomeColunas = "[Código] [Nome]"
                        modSULIB.glbRetorno = "cdBairro"
                        modSULIB.glbSQL = "Select * from Bairro "
                        Select Case trgCorr1.ColumnIndex
                            Case 4
                                modSULIB.glbSQL = modSULIB.glbSQL & " where cdPais =" & Val(glfBairroCorr(trgCorr1.RowIndex).campo1)
                                modSULIB.glbSQL = modSULIB.glbSQL & " and cdUF = " & Val(glfBairroCorr(trgCorr1.RowIndex).campo2)
                                modSULIB.glbSQL = modSULIB.glbSQL & " and cdMunicipio = " & Val(glfBairroCorr(trgCorr1.RowIndex).campo3)
                                modSULIB.glbSQL &= " order by nmBairro,cdBairro"
                            Case Else
                                modSULIB.glbSQL = modSULIB.glbSQL & " where cdPais =" & Val(glfBairroCorr(trgCorr1.RowIndex).campo6)
                                modSULIB.glbSQL = modSULIB.glbSQL & " and cdUF = " & Val(glfBairroCorr(trgCorr1.RowIndex).campo7)
                                modSULIB.glbSQL = modSULIB.glbSQL & " and cdMunicipio = " & Val(glfBairroCorr(trgCorr1.RowIndex).campo8)
                                modSULIB.glbSQL &= " order by nmBairro,cdBairro"
                        End Select
                    End If
                    ' Column 4 queries the current company's database. Column 9 queries the
                    ' destination company's database, and its title shows the code: glfCdEmpresa 7
                    ' gives "Bairros (Empresa: 7)". This Select runs after the table branch, so
                    ' the title set here is the one that is shown.
                    Select Case trgCorr1.ColumnIndex
                        Case 4
                            modSULIB.glbTituloConsulta = "Bairros"
                            modSULIB.glbNomeDatabase = ""
                            modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
                        Case Else
                            modSULIB.glbTituloConsulta = "Bairros (Empresa: " & CStr(CInt(glfCdEmpresa)) & ")"
                            modSULIB.glbNomeDatabase = ""
                            modSUSQL.glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    End Select
                    modSULIB.supConsultaTabela("", Nothing)
            End Select
            ' glbConnect is global, so it is reset to the current company's database after every
            ' branch, including columns that matched no case. Without this, a column 9 lookup
            ' would leave later queries pointed at the destination database.
            modSULIB.glbNomeDatabase = ""
            modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            ' A non-empty glbItemSelect means the user picked an entry. It is written into the
            ' current cell, TAB moves on to the next cell, and the value is reset to Null so the
            ' next click does not reuse it.
            If modSULIB.glbItemSelect <> "" Then
                modSUGRID.supTGItemSelect(trgCorr1)
                modRotinas.SendKeys("{TAB}", False)
                modSULIB.glbItemSelect = CType(VB6VariantMethods.Null6, VB6Variant)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the cursor off column 10 by moving it back to column 9 whenever it lands there.
    ''' </summary>
    Public Sub trgCorr1_ColumnChange()
        Try
            If trgCorr1.ColumnIndex = 10 Then
                trgCorr1.ColumnIndex = 9
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for each cell's text here. Column n returns the trimmed campo n of entry Row
    ''' in the array chosen by the list index. Only indexes 0 and 11 supply data; for any other
    ''' index, Value is left as the grid passed it.
    ''' </summary>
    Public Sub trgCorr1_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCorr1.Fetch
        Try
            Select Case cboTabelas.ListIndex
                Case 0
                    Select Case Col
                        Case 1
                            Value = Trim(glfBairroCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfBairroCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfBairroCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfBairroCorr(Row).campo4)
                        Case 5
                            Value = Trim(glfBairroCorr(Row).campo5)
                        Case 6
                            Value = Trim(glfBairroCorr(Row).campo6)
                        Case 7
                            Value = Trim(glfBairroCorr(Row).campo7)
                        Case 8
                            Value = Trim(glfBairroCorr(Row).campo8)
                        Case 9
                            Value = Trim(glfBairroCorr(Row).campo9)
                        Case 10
                            Value = Trim(glfBairroCorr(Row).campo10)
                    End Select
                Case 11
                    Select Case Col
                        Case 1
                            Value = Trim(glfLogradCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfLogradCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfLogradCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfLogradCorr(Row).campo4)
                        Case 5
                            Value = Trim(glfLogradCorr(Row).campo5)
                        Case 6
                            Value = Trim(glfLogradCorr(Row).campo6)
                        Case 7
                            Value = Trim(glfLogradCorr(Row).campo7)
                        Case 8
                            Value = Trim(glfLogradCorr(Row).campo8)
                        Case 9
                            Value = Trim(glfLogradCorr(Row).campo9)
                        Case 10
                            Value = Trim(glfLogradCorr(Row).campo10)
                    End Select
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Focus handling is delegated to the shared grid routine.
    ''' </summary>
    Public Sub trgCorr1_Enter()
        Try
            modSUGRID.supTGGotFocus(trgCorr1)
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A new grid row is mirrored in the backing array by IncluiNovaLinhaCorr.
    ''' </summary>
    Public Sub trgCorr1_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaCorr()
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deleting a grid row is handled by ExcluiLinhaCorr on the backing array.
    ''' </summary>
    Public Sub trgCorr1_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaCorr()
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates an edited cell by its column pair, using the same country, state and municipality
    ''' routines for both tables. Only the last level differs: Valida_Bairro for index 0 and
    ''' Logradouro for index 11. Arguments are passed ByRef, so the callee can rewrite Value or set
    ''' Cancel. Columns 5 and 10, and list indexes other than 0 and 11, get no column check.
    ''' </summary>
    Public Sub trgCorr1_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCorr1.CellValidate
        Try
            ' Like the lookup button, validation is skipped when no destination company is set.
            If glfCdEmpresa = 0 Then
                modSULIB.supSMsgBox("Falta informar a Empresa Destino!", 48)
                Exit Sub
            End If
            ' When the generic field check fails, the handler stops without running any
            ' column-specific validation.
            If Not modSULIB.supValidaCampo(trgCorr1) Then
                Exit Sub
            End If
            Select Case cboTabelas.ListIndex
                Case 0
                    Select Case Col
                        Case 1, 6
                            Valida_Pais(Row, Col, Value, Cancel)
                        Case 2, 7
                            Valida_UF(Row, Col, Value, Cancel)
                        Case 3, 8
                            Valida_Municipio(Row, Col, Value, Cancel)
                        Case 4, 9
                            Valida_Bairro(Row, Col, Value, Cancel)
                    End Select
                Case 11
                    Select Case Col
                        Case 1, 6
                            Valida_Pais(Row, Col, Value, Cancel)
                        Case 2, 7
                            Valida_UF(Row, Col, Value, Cancel)
                        Case 3, 8
                            Valida_Municipio(Row, Col, Value, Cancel)
                        Case 4, 9
                            Logradouro(Row, Col, Value, Cancel)
                    End Select
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cell edits are passed to the shared grid routine.
    ''' </summary>
    Public Sub trgFaixa_CellChange()
        Try
            modSUGRID.supTGCellChange(trgFaixa)
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the cursor to the column that must be filled first. Select Case takes the first
    ''' matching case, so columns 4–6 never reach the 2–7 case and columns 11–13 never reach the
    ''' 9–14 case. For example, a click on column 5 with campo1 and campo4 both empty first moves to
    ''' 1, then to 4; the later assignment wins, so the cursor ends on column 4.
    ''' </summary>
    Public Sub trgFaixa_Click()
        Try
            Select Case trgFaixa.ColumnIndex
                Case 4 To 6
                    If glfFaixaCorr(trgFaixa.RowIndex).campo1 = "" Then
                        trgFaixa.ColumnIndex = 1
                    End If
                    If glfFaixaCorr(trgFaixa.RowIndex).campo4 = "" Then
                        trgFaixa.ColumnIndex = 4
                    End If
                ' Here only columns 2, 3 and 7 arrive, and they depend only on campo1.
                Case 2 To 7
                    If glfFaixaCorr(trgFaixa.RowIndex).campo1 = "" Then
                        trgFaixa.ColumnIndex = 1
                    End If
                Case 11 To 13
                    If glfFaixaCorr(trgFaixa.RowIndex).campo8 = "" Then
                        trgFaixa.ColumnIndex = 8
                    End If
                    If glfFaixaCorr(trgFaixa.RowIndex).campo11 = "" Then
                        trgFaixa.ColumnIndex = 11
                    End If
                ' Here only columns 9, 10 and 14 arrive, and they depend only on campo8.
                Case 9 To 14
                    If glfFaixaCorr(trgFaixa.RowIndex).campo8 = "" Then
                        trgFaixa.ColumnIndex = 8
                    End If
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
