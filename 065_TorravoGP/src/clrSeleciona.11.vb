' Handles grid events on three grids: a field list (trgCampoBaseDadosGerador), a cargo/function
' grid (trgCargo) and a filter-condition grid (trgCondicao). Fetch handlers fill cells from
' in-memory arrays by row and column number, and CellValidate checks edits before writing them
' back into locMatrizCargo. Button handlers share one protocol: set the glb* lookup globals, call
' supConsultaTabela (or ConsultaTabela), read the choice from glbItemSelect, then reset
' glbItemSelect. The globals must be set before the call, and the reset keeps a stale choice from
' reaching the next lookup.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VB6 = Microsoft.VisualBasic

Imports System.Drawing
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUTYPE
Imports VBLibrary

Partial Public Class clrSeleciona
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Maps grid columns 1 to 7 onto fields of the ArrayCampoBaseDadosGerador entry for Row; any
    ''' other column number leaves Value as it came in. Column 7 supplies the text that
    ''' FetchAttributes tests for highlighting.
    ''' </summary>
    Public Sub trgCampoBaseDadosGerador_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try


            Select Case Col
                Case 1
                    Value = ArrayCampoBaseDadosGerador(Row).nrCampoBoletim
                Case 2
                    Value = Trim(ArrayCampoBaseDadosGerador(Row).dsLabelTela)
                Case 3
                    Value = Trim(ArrayCampoBaseDadosGerador(Row).tpCampo)
                Case 4
                    Value = ArrayCampoBaseDadosGerador(Row).vlTamanhoCampo
                Case 5
                    Value = ArrayCampoBaseDadosGerador(Row).vlDecimaisCampo
                Case 6
                    Value = ArrayCampoBaseDadosGerador(Row).nmTabela
                Case 7
                    Value = ArrayCampoBaseDadosGerador(Row).nrChaveEstrangeira
            End Select

        Catch ex As Exception

            ' Errors go to supTrataErro and are not rethrown, so the grid receives whatever Value
            ' held when the failure happened.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Highlights rows whose column 7 text (nrChaveEstrangeira, via Fetch) is anything other than
    ''' "0", including empty text, as dark red on cyan; other rows keep the colours passed in.
    ''' </summary>
    Public Sub trgCampoBaseDadosGerador_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        Try

            ' ReferenceRow has to be set first, so that ColumnText(7) reads the row being drawn
            ' rather than the current row.
            trgCampoBaseDadosGerador.ReferenceRow = Row

            If trgCampoBaseDadosGerador.ColumnText(7) <> "0" Then

                FgColor = RGB(128, 0, 0)
                BgColor = RGB(128, 255, 255)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Shows the label of the grid's current RowIndex; the pointer coordinates x and Y are not
    ''' used.
    ''' </summary>
    Public Sub trgCampoBaseDadosGerador_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            nmPesquisaCampo.Text = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).dsLabelTela

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Delegates cell-change handling to supTGCellChange, as trgCondicao_CellChange does for its
    ''' grid.
    ''' </summary>
    Public Sub trgCargo_CellChange()

        Try

            supTGCellChange(trgCargo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clicking column 3 moves the cursor to column 2. Column 3 holds the combined cargo\function
    ''' text that CellValidate builds, so it is never edited directly.
    ''' </summary>
    Public Sub trgCargo_Click()

        Try

            If trgCargo.ColumnIndex = 3 Then

                trgCargo.ColumnIndex = 2

            End If

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Column 1 looks up cargos sorted by description. Column 2 looks up the functions of the cargo
    ''' in the current row, plus two fixed entries. Any other column exits before a lookup is run.
    ''' </summary>
    Public Sub trgCargo_ButtonClick()

        Try

            Select Case trgCargo.ColumnIndex

                Case 1

                    glbTituloConsulta = "Cargo"
                    glbNomeTabela = "Cargo"
                    glbCampo = "[CdCargo] @[DsCargo] [dtDesativacao]"
                    glbNomeColunas = "[Código] [Descrição do Cargo] [Data Desativação]"
                    glbTamanhoColunas = "7 30 16"
                    glbRetorno = "cdCargo"
                    glbSQL = "Select cdCargo, DsCargo, dtDesativacao from Cargo "
                    glbSQL = glbSQL & " order by DsCargo"

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                Case 2

                    glbTituloConsulta = "Função Cargo"
                    glbNomeTabela = "CargoFuncao"
                    glbCampo = "@[cdFuncao][dsFuncao] [dtDesativacao]"
                    glbNomeColunas = "[Código] [Descrição] [Data Desativação]"
                    glbTamanhoColunas = "7 30 16"
                    glbRetorno = "cdFuncao"
                    glbSQL = "Select cdFuncao,dsFuncao, dtDesativacao from CargoFuncao "
                    ' The cargo code comes from the current row's campo1 through Val, so an empty
                    ' or non-numeric cargo filters on cdCargo = 0.
                    glbSQL = glbSQL & " where cdCargo =" & Val(locMatrizCargo(trgCargo.RowIndex).campo1)
                    ' The two "top 1 ... from CargoFuncao" selects add the "Todas" and "Sem
                    ' Função" rows only when CargoFuncao has at least one row. UNION also drops
                    ' duplicate rows from the result.
                    glbSQL = glbSQL & " union select top 1 'Todas' as cdFuncao, ' ' as dsfuncao, ' ' as dtDesativacao from CargoFuncao"
                    glbSQL = glbSQL & " union select top 1 ' ' as cdFuncao, 'Sem Função' as dsfuncao, ' ' as dtDesativacao from CargoFuncao"
                    glbSQL = glbSQL & " order by dsFuncao"

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                Case Else
                    Exit Sub

            End Select

            ' The lookup reads the globals set above and leaves the chosen value in glbItemSelect;
            ' an empty string means nothing was chosen.
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                supTGItemSelect(trgCargo)
                ' A TAB keystroke is queued after the chosen value is placed in the cell.
                ' glbItemSelect is then reset so a later lookup starts without the old selection.
                SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Columns 1 to 3 show the trimmed campo1, campo2 and campo3 of the row's locMatrizCargo entry
    ''' (code, function, combined description).
    ''' </summary>
    Public Sub trgCargo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try

            Select Case Col
                Case 1
                    Value = Trim(locMatrizCargo(Row).campo1)
                Case 2
                    Value = Trim(locMatrizCargo(Row).campo2)
                Case 3
                    Value = Trim(locMatrizCargo(Row).campo3)
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgCargo_Enter()

        Try

            supTGGotFocus(trgCargo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is ignored; IncluiNovaLinhaCargo and ExcluiLinhaCargo (below) decide which
    ''' row of locMatrizCargo they act on.
    ''' </summary>
    Public Sub trgCargo_RowInsert(ByVal Row As Integer)

        Try

            IncluiNovaLinhaCargo()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgCargo_RowDelete(ByVal Row As Integer)

        Try

            ExcluiLinhaCargo()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Validates a cargo or function edit and stores it in locMatrizCargo; setting Cancel to True
    ''' rejects the edit. When fraCargo is hidden, the options are reset and nothing is checked or
    ''' stored.
    ''' </summary>
    Public Sub trgCargo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            Dim i As Short

            If Not supValidaCampo(trgCargo) Then Exit Sub

            If fraCargo.Visible = False Then

                'atualizar options da tela
                Call Limpa_Options()

                Exit Sub
            End If

            Select Case Col

                Case 1

                    ' Re-entering the same cargo code changes nothing.
                    If locMatrizCargo(Row).campo1 = Value Then Exit Sub

                    If Value = "" Then

                        ' Clearing the code deletes the line, except on the last row (Row equal to
                        ' the upper bound). There the empty value falls through and is stored
                        ' below.
                        If Row < VB6ArrayMethods.UBound6(locMatrizCargo, 1) Then

                            Cancel = False

                            ExcluiLinhaCargo()

                            Exit Sub
                        End If

                    Else

                        ' Rows are scanned from index 1 through the upper bound. Comparing with
                        ' Val makes "012" and "12" count as the same cargo.
                        For i = 1 To VB6ArrayMethods.UBound6(locMatrizCargo, 1)

                            ' A cargo that another row already holds with function "Todas" is
                            ' rejected, because "Todas" already covers every function of that
                            ' cargo.
                            If Val(locMatrizCargo(i).campo1) = Val(Value) And locMatrizCargo(i).campo2 = "Todas" And i <> Row Then

                                supSMsgBox("Cargo já informado <<Todas>>.", vbExclamation)
                                Cancel = True
                                Exit Sub

                            End If

                        Next

                        ' campo3 receives the cargo description; an empty result means the code is
                        ' unknown, and the edit is refused.
                        locMatrizCargo(Row).campo3 = LeituraCargo(Value)

                        If locMatrizCargo(Row).campo3 = "" Then

                            supSMsgBox("Cargo não cadastrado.", vbExclamation)
                            Cancel = True

                            Exit Sub
                        End If
                    End If

                    locMatrizCargo(Row).campo1 = Value
                    ' A new cargo with no function defaults to "Todas". Example: code "12" whose
                    ' description is "desc" ends as campo1 "12", campo2 "Todas", campo3
                    ' "desc\Todas".
                    If locMatrizCargo(Row).campo2 = "" Then

                        locMatrizCargo(Row).campo2 = "Todas"
                        locMatrizCargo(Row).campo3 = locMatrizCargo(Row).campo3 & "\Todas"

                    End If

                Case 2

                    If Value <> "" Then

                        ' procura pra ver se ja esta informado
                        For i = 1 To VB6ArrayMethods.UBound6(locMatrizCargo, 1)

                            ' Rejects the function when another row of the same cargo has the same
                            ' function text. Choosing "Todas" is rejected whenever any other row
                            ' already has that cargo, whatever its function.
                            If (Val(locMatrizCargo(i).campo1) = Val(locMatrizCargo(Row).campo1)) And (locMatrizCargo(i).campo2 = Trim(Value) Or Value = "Todas") And i <> Row Then

                                supSMsgBox("Função já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub

                            End If

                        Next

                        glbParametro = ""

                        ' "Todas" is kept as is. Other text is looked up in upper case with
                        ' BuscaFuncaoCargo. Text that is only blanks, such as " ", passes the
                        ' outer non-empty test and becomes "Branco".
                        If Value = "Todas" Then

                            glbParametro = "Todas"

                        ElseIf Trim(Value) <> "" Then

                            glbParametro = BuscaFuncaoCargo(Val(locMatrizCargo(Row).campo1), UCase(Value))

                        Else

                            glbParametro = "Branco"

                        End If

                        ' An empty lookup result means the function does not exist for this cargo;
                        ' "Todas" is exempt.
                        If glbParametro = "" And Value <> "Todas" Then

                            supSMsgBox("Função não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' campo3 is rebuilt as cargo description, backslash, then the resolved
                        ' function. This is the text shown in column 3.
                        locMatrizCargo(Row).campo3 = LeituraCargo(locMatrizCargo(Row).campo1) & "\" & glbParametro

                    End If

                    ' An empty Value skips the checks above and clears the function, leaving
                    ' campo3 as it was.
                    locMatrizCargo(Row).campo2 = Value

            End Select

            ' Redraws the grid so that column 3 shows the rebuilt campo3.
            trgCargo.Refresh(0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgCondicao_CellChange()

        Try

            supTGCellChange(trgCondicao)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Column 1 opens the field-list frame. Columns 3 and 5 run lookups chosen by the table name in
    ''' glbArrayFiltro(row).campo10 and the column name in campo11; other columns do nothing.
    ''' </summary>
    Public Sub trgCondicao_ButtonClick()

        Dim cpArray As String = ""
        Dim TabelaArray As String = ""

        Try

            Select Case trgCondicao.ColumnIndex

                Case 1

                    fraCampoBaseDadosGerador.Visible = True

                    supVoltaCampo(trgCampoBaseDadosGerador)

                    If supAmbienteDesktop() Then

                        ' CObj makes the LineSelector access late-bound, resolved at run time
                        ' under Option Strict Off; it runs only in the desktop environment.
                        CObj(trgCondicao).LineSelector = trgCondicao.RowIndex

                    End If

                Case 3

                    Select Case UCase(glbArrayFiltro(trgCondicao.RowIndex).campo10)

                        Case "INDICADORFUNCIONAL"

                            ' When campo1 is "614", no indicator lookup runs for this row.
                            If glbArrayFiltro(trgCondicao.RowIndex).campo1 <> "614" Then

                                glbNomeDatabase = ""
                                glbConnect = glbDatabaseEmpresaODBC.Connect

                                glbTituloConsulta = "Indicador Funcional"
                                glbNomeTabela = "IndicadorFuncional"
                                glbCampo = "[cdIndicador][DsIndicador]"
                                glbNomeColunas = "[Código] [Descrição]"
                                glbRetorno = "cdIndicador"
                                glbSQL = "select * from IndicadorFuncional"
                                glbSQL = glbSQL & " order by cdIndicador"

                                supConsultaTabela("", Nothing)

                                If glbItemSelect <> "" Then

                                    ' Unlike the other branches, this one writes the selection
                                    ' straight into the cell text instead of calling
                                    ' supTGItemSelect.
                                    trgCondicao.Text = glbItemSelect
                                    SendKeys("{TAB}", False)

                                    glbItemSelect = VB6VariantMethods.Null6

                                End If

                            End If

                        Case "FICHAFINANCEIRA"

                            ' glbParametro is set to "Código" before ConsultaTabela is called for
                            ' the "Verba" table.
                            glbParametro = "Código"

                            ConsultaTabela("Verba", "")

                            If glbItemSelect <> "" Then

                                supTGItemSelect(trgCondicao)
                                SendKeys("{TAB}", False)

                                glbItemSelect = VB6VariantMethods.Null6

                            End If

                    End Select

                Case 5

                    Select Case UCase(glbArrayFiltro(trgCondicao.RowIndex).campo10)

                        Case "PESSOA", "FUNCIONARIO"

                            ' Drops any prefix up to the first dot, so "Pessoa.nmPessoa" becomes
                            ' "nmPessoa". The result is the column whose distinct values are
                            ' listed.
                            If InStr(glbArrayFiltro(trgCondicao.RowIndex).campo11, ".") > 0 Then

                                TabelaArray = Mid(glbArrayFiltro(trgCondicao.RowIndex).campo11, InStr(glbArrayFiltro(trgCondicao.RowIndex).campo11, ".") + 1)

                            Else

                                TabelaArray = glbArrayFiltro(trgCondicao.RowIndex).campo11

                            End If

                            glbSQL = "Select distinct(" & TabelaArray & ") AS CAMPO from " & glbArrayFiltro(trgCondicao.RowIndex).campo10

                        Case "UNIDADEFEDERACAO", "MUNICIPIO", "LOGRADOURO", "POSICAOLOGRADOURO", "TIPOLOGRADOURO", "BAIRRO", "ENDERECOPESSOA"

                            ' Address tables are queried as the UNION of two joins. The first
                            ' reaches the address through EnderecoPessoa, and cpArray is its
                            ' select column. The second reaches it through PosicaoLogradouro and
                            ' always selects campo10.campo11.
                            cpArray = glbArrayFiltro(trgCondicao.RowIndex).campo10 & "." & glbArrayFiltro(trgCondicao.RowIndex).campo11

                            ' The first join has no PosicaoLogradouro table, so its columns are
                            ' mapped to equivalents there, or to the constant 0. Example: campo11
                            ' "cdCep" selects EnderecoPessoa.cdCep in the first branch and
                            ' PosicaoLogradouro.cdCep in the second.
                            If UCase(glbArrayFiltro(trgCondicao.RowIndex).campo10) = "POSICAOLOGRADOURO" Then

                                Select Case UCase(glbArrayFiltro(trgCondicao.RowIndex).campo11)

                                    Case "CDBAIRRO"

                                        cpArray = "Bairro.cdBairro"

                                    Case "CDMUNICIPIO"

                                        cpArray = "Municipio.cdMunicipio"

                                    Case "CDCEP"

                                        cpArray = "EnderecoPessoa.cdCep"

                                    Case "DSSEGMENTO"

                                        cpArray = "EnderecoPessoa.dsEndereco"

                                    Case Else

                                        cpArray = " 0 "

                                End Select

                            End If

                            glbSQL = "Select distinct " & cpArray & " AS CAMPO"
                            glbSQL = glbSQL & " from Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio, Bairro"
                            glbSQL = glbSQL & " Where Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"
                            glbSQL = glbSQL & " and Pessoa.cdPais = Pais.cdPais"
                            glbSQL = glbSQL & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
                            glbSQL = glbSQL & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"
                            glbSQL = glbSQL & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
                            glbSQL = glbSQL & " and  Municipio.cdUF = Pessoa.cdUF"
                            glbSQL = glbSQL & " and  Municipio.cdPais = Pessoa.cdPais)"
                            glbSQL = glbSQL & " and (Bairro.cdPais = Pessoa.cdPais"
                            glbSQL = glbSQL & " and  Bairro.cdUF = Pessoa.cdUF"
                            glbSQL = glbSQL & " and  Bairro.cdMunicipio = Pessoa.cdMunicipio"
                            glbSQL = glbSQL & " and  Bairro.cdBairro = EnderecoPessoa.cdBairro)"
                            ' UNION merges both branches and removes duplicate values, so each
                            ' value is listed once.
                            glbSQL = glbSQL & " UNION"
                            glbSQL = glbSQL & " Select distinct " & glbArrayFiltro(trgCondicao.RowIndex).campo10 & "." & glbArrayFiltro(trgCondicao.RowIndex).campo11 & " AS CAMPO"
                            glbSQL = glbSQL & " from Pessoa, Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"
                            glbSQL = glbSQL & " Where PosicaoLogradouro.cdPais = Pessoa.cdPais"
                            glbSQL = glbSQL & " and   PosicaoLogradouro.cdUF = Pessoa.cdUF"
                            glbSQL = glbSQL & " and   PosicaoLogradouro.cdMunicipio = Pessoa.CdMunicipio"
                            glbSQL = glbSQL & " and   PosicaoLogradouro.cdLogradouro = Pessoa.cdLogradouro"
                            glbSQL = glbSQL & " and   PosicaoLogradouro.nrSegmento = Pessoa.nrSegmento"
                            glbSQL = glbSQL & " and   Pais.cdPais = PosicaoLogradouro.cdPais"
                            glbSQL = glbSQL & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
                            glbSQL = glbSQL & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
                            glbSQL = glbSQL & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                            glbSQL = glbSQL & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
                            glbSQL = glbSQL & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"
                            glbSQL = glbSQL & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                            glbSQL = glbSQL & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
                            glbSQL = glbSQL & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
                            glbSQL = glbSQL & " and   Logradouro.cdLogradouro = Pessoa.cdLogradouro)"
                            glbSQL = glbSQL & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
                            glbSQL = glbSQL & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
                            glbSQL = glbSQL & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
                            glbSQL = glbSQL & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                            glbSQL = glbSQL & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"

                            TabelaArray = glbArrayFiltro(trgCondicao.RowIndex).campo11

                        Case "DEPENDENTE"

                            ' Dependents get a lookup only when campo1 is "472"; in every other
                            ' case no lookup runs.
                            If glbArrayFiltro(trgCondicao.RowIndex).campo1 = "472" Then

                                glbSQL = "Select distinct(nrRegistro) AS CAMPO from Pessoa"

                            Else

                                Exit Sub

                            End If

                        Case Else

                            Exit Sub

                    End Select

                    ' Filters marked "GPG" in campo9 query through glbDataBaseODBC; all others use
                    ' the company database connection.
                    If glbArrayFiltro(trgCondicao.RowIndex).campo9 = "GPG" Then

                        glbNomeDatabase = ""
                        glbConnect = glbDataBaseODBC.Connect

                    Else

                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect

                    End If

                    ' Every column-5 lookup returns one column, CAMPO, whose value is written into
                    ' the cell through glbRetorno. The dialog title comes from the filter's
                    ' campo2.
                    glbTituloConsulta = glbArrayFiltro(trgCondicao.RowIndex).campo2
                    glbNomeTabela = glbArrayFiltro(trgCondicao.RowIndex).campo10
                    glbCampo = "[CAMPO]"
                    glbTamanhoColunas = "30"
                    glbNomeColunas = "[Conteúdo]"
                    glbRetorno = "CAMPO"

                    supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then

                        supTGItemSelect(trgCondicao)
                        SendKeys("{TAB}", False)

                        glbItemSelect = VB6VariantMethods.Null6

                    End If

            End Select

        Catch ex As Exception

            ' This handler shows the translated error in a message box instead of going through
            ' supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub


End Class
