' Edits row filters, each made of a code, a description and an ordered list of conditions. Each
' condition names a database field, an optional verba or indicator, a comparison operator, a value
' and a logical connector. The conditions live in ArrayCondicao and the fields the user can pick
' live in ArrayCampoBaseDadosGerador; both grids pull their cells through the Fetch handlers, so
' array changes are followed by setting Rows or calling Refresh. Leaving the code field loads an
' existing filter or starts a new one, and fields arrive by drag-and-drop or by a typed code
' checked in CellValidate. Grava checks the syntax, then rewrites Filtro and FiltroCondicao inside
' one transaction, using a character-sum comparison to decide whether the linked result grid must
' be dropped. Several queries share the global glbSQL and glbSnapShot, so each result is read or
' cloned before the next query runs.
Imports VBLibrary
Imports SULibrary

Public Class clrGeradorFiltro
    Inherits SULibrary.SUControlador
    Private locIndexAnterior As Short

    'Snapshot criado para pesquisar a coluna NomeCampo da Tabela CampoRelatorio
    Dim snpCampoRelatorio As DAORecordset
    Dim snpPosicaoCampo As DAORecordset
    ''' <summary>
    ''' Holds the CampoBaseDadosGerador row that trgCondicao_CellValidate looks up for a typed field
    ''' code; that routine copies its columns into the condition row and then closes it.
    ''' </summary>
    Dim snpWork As DAORecordset

    ''' <summary>
    ''' Condition rows edited in trgCondicao, kept 1-based with slot 0 unused, so UBound equals the
    ''' grid's row count. campo1 is the field code, campo2 its description, campo3 the verba or
    ''' indicator, campo4 the operator, campo5 the value and campo6 the connector. campo9 holds the
    ''' bank name, campo10 to campo14 the table, column, type, size and decimals, campo8 the SQL
    ''' form of campo6, and campo15 the variable-table number.
    ''' </summary>
    Dim ArrayCondicao() As typQualquer

    ''' <summary>
    ''' Set in Form_Load and cleared by the first Form_Paint, so the form is cleared and focused
    ''' only once.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Non-zero while the field picker shows a foreign-key or variable-cadastro sub-list instead of
    ''' the main list; trgCampoBaseDadosGerador_DblClick reads it to decide whether a click returns
    ''' to the main list.
    ''' </summary>
    Private locEstrangeira As Short
    ''' <summary>
    ''' Main-list row to return to after leaving a sub-list. trgCampoBaseDadosGerador_DblClick
    ''' overwrites it only while it holds 1, the value it is reset to on return, so nested
    ''' drill-downs keep the first saved row.
    ''' </summary>
    Private locPosicao As Short

    ''' <summary>
    ''' Fields shown in the picker grid, 1-based with slot 0 unused. It is rebuilt whenever the
    ''' picker switches between the main list, a foreign-key table and the variable cadastros, and
    ''' it is read by the Fetch, DragDrop and search handlers.
    ''' </summary>
    Dim ArrayCampoBaseDadosGerador() As glbBoletim
    Dim ArrayCadastroVariavelSeleciona() As DAORecordset
    ''' <summary>
    ''' Indexed directly by cdTipoCadastro once DimensionaSnapshotsSeleciona sizes it to the largest
    ''' code; inTipoChave marks which cadastro types CarregaCamposCadastroVariavelSeleciona may
    ''' list.
    ''' </summary>
    Dim ArrayVariavelSeleciona() As glbSnapshotVariavel

    ''' <summary>
    ''' Adds up the character codes of the filter code and of campo1 to campo6 in every row whose
    ''' field code is set. FiltroGridAlterado compares this total with the same sum taken over the
    ''' stored FiltroCondicao rows. A code of "12" alone contributes 49 + 50 = 99. Being a plain
    ''' sum, it ignores order: swapping two rows or two characters gives the same total.
    ''' </summary>
    Private Function CalculaCrc() As Double
        Dim locCrc As Double
        Dim locPosicao1 As Short
        Dim locCaracter As Short

        locCrc = 0
        For locCaracter = 1 To VB6Methods.Len6(mskcdRelatorio.Text)
            locCrc = locCrc + Asc(Mid(mskcdRelatorio.Text, locCaracter, 1))
        Next

        ' Rows with an empty field code, such as the blank entry row added after loading, are
        ' skipped so they leave the sum unchanged.
        For locPosicao1 = 1 To VB6ArrayMethods.UBound6(ArrayCondicao, 1)
            If ArrayCondicao(locPosicao1).campo1 <> "" Then

                For locCaracter = 1 To VB6Methods.Len6(ArrayCondicao(locPosicao1).campo1)
                    locCrc = locCrc + Asc(Mid(ArrayCondicao(locPosicao1).campo1, locCaracter, 1))
                Next
                For locCaracter = 1 To VB6Methods.Len6(ArrayCondicao(locPosicao1).campo2)
                    locCrc = locCrc + Asc(Mid(ArrayCondicao(locPosicao1).campo2, locCaracter, 1))
                Next
                For locCaracter = 1 To VB6Methods.Len6(ArrayCondicao(locPosicao1).campo3)
                    locCrc = locCrc + Asc(Mid(ArrayCondicao(locPosicao1).campo3, locCaracter, 1))
                Next
                For locCaracter = 1 To VB6Methods.Len6(ArrayCondicao(locPosicao1).campo4)
                    locCrc = locCrc + Asc(Mid(ArrayCondicao(locPosicao1).campo4, locCaracter, 1))
                Next
                For locCaracter = 1 To VB6Methods.Len6(ArrayCondicao(locPosicao1).campo5)
                    locCrc = locCrc + Asc(Mid(ArrayCondicao(locPosicao1).campo5, locCaracter, 1))
                Next
                For locCaracter = 1 To VB6Methods.Len6(ArrayCondicao(locPosicao1).campo6)
                    locCrc = locCrc + Asc(Mid(ArrayCondicao(locPosicao1).campo6, locCaracter, 1))
                Next
            End If
        Next

        Return locCrc

    End Function

    ''' <summary>
    ''' Appends to the picker list the fields of each variable cadastro type marked with inTipoChave
    ''' 1 or 2, in nrCampoBoletim order within each type. Each label is prefixed with the type
    ''' number, so field "Nome" of type 3 shows as "3 - Nome", and nrTabelaVariavel keeps that
    ''' number. The caller empties the array first. The loop starts at 1, so slot 0 of
    ''' ArrayVariavelSeleciona is never read.
    ''' </summary>
    Private Sub CarregaCamposCadastroVariavelSeleciona()
        Dim locCdTipoCadastro As Short

        For locCdTipoCadastro = 1 To VB6ArrayMethods.UBound6(ArrayVariavelSeleciona, 1)
            If ArrayVariavelSeleciona(locCdTipoCadastro).inTipoChave = 1 Or ArrayVariavelSeleciona(locCdTipoCadastro).inTipoChave = 2 Then
                glbSQL = "Select * from Var_CampoBoletim where cdTipoCadastro = " & locCdTipoCadastro
                glbSQL = glbSQL & " order by nrCampoBoletim"
                ' Each query fills the shared glbSnapShot, which is walked and closed here before
                ' the next type's query reuses it.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                    While Not glbSnapShot.EOF
                        ' Every row grows the array by one and writes into the new last slot, so
                        ' UBound is both the last index and the entry count.
                        ReDim Preserve ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1) + 1)
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrCampoBoletim = glbSnapShot("nrCampoBoletim").Value
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).dsLabelTela = CStr(locCdTipoCadastro) & " - " & glbSnapShot("dsLabelTela").Value
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nmTabela = glbSnapShot("nmTabela").Value
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nmCampo = glbSnapShot("dsIdentificacaoCampo").Value
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).tpCampo = glbSnapShot("tpCampo").Value
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).vlTamanhoCampo = glbSnapShot("vlTamanhoCampo").Value
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).vlDecimaisCampo = glbSnapShot("vlDecimaisCampo").Value
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).idRepeticao = "S"
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrTabelaVariavel = locCdTipoCadastro
                        glbSnapShot.MoveNext()
                    End While
                    glbSnapShot.Close()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hides the field picker without moving focus, unlike nmPesquisaCampo_ButtonClick.
    ''' </summary>
    Public Sub cmdHide_Click()
        Try

            fraCampoBaseDadosGerador.Visible = False

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Incremental search over the picker list: moves the grid to the first entry whose label
    ''' starts with the typed text, ignoring case and surrounding spaces. When the text already
    ''' equals the current row's label, as after trgCampoBaseDadosGerador_MouseMove copies it in, no
    ''' search runs, so the grid stays where the mouse left it.
    ''' </summary>
    Public Sub nmPesquisaCampo_Change()
        Dim locPosicao As Short

        Try
            If nmPesquisaCampo.Text <> "" Then
                If UCase(trgCampoBaseDadosGerador.ColumnText(2)) <> UCase(Trim(nmPesquisaCampo.Text)) Then
                    For locPosicao = 1 To VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)
                        If InStr(UCase(ArrayCampoBaseDadosGerador(locPosicao).dsLabelTela), UCase(Trim(nmPesquisaCampo.Text))) = 1 Then
                            ' Only rows the grid already holds can be selected; a match past the
                            ' grid's row count stops the search without moving.
                            If locPosicao > trgCampoBaseDadosGerador.Rows Then
                                Exit Sub
                            Else
                                trgCampoBaseDadosGerador.RowIndex = locPosicao
                                trgCampoBaseDadosGerador.Refresh(0)
                                Exit Sub
                            End If
                        End If
                    Next
                End If
            End If

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the field picker and sends focus back to the condition grid.
    ''' </summary>
    Public Sub nmPesquisaCampo_ButtonClick()
        Try
            fraCampoBaseDadosGerador.Visible = False
            supVoltaCampo(trgCondicao)

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup over the Filtro table. If a code is chosen, it is placed in the
    ''' code field and a Tab moves focus on, which runs mskcdRelatorio_Leave to load that filter.
    ''' </summary>
    Public Sub mskcdRelatorio_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            ' Platform 1 addresses the company database by name; any other platform uses its ODBC
            ' connect string. The global not in use is cleared, so only one of them is set.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            'Monta as variáveis para o GRID de Consulta
            glbTituloConsulta = "Filtro"
            glbNomeTabela = "Filtro"
            ' Columns, widths and headers are bracketed, space-separated lists matched by
            ' position. glbRetorno names the column whose value the lookup hands back.
            glbCampo = "[cdFiltro] [dsFiltro]"
            glbTamanhoColunas = "10 35"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFiltro"

            glbSQL = ""
            supConsultaTabela("", Nothing)
            ' The shared lookup parameters are reset after the lookup, so later lookups don't
            ' inherit them.
            glbParametro = "0"
            glbParametro1 = "0"

            supVoltaCampo(mskcdRelatorio)

            'Verifica se algum registro foi selecionado no GRID de Consulta
            If glbItemSelect <> "" Then
                mskcdRelatorio.Text = glbItemSelect
                ' The selection is cleared after use, so the next lookup starts with none.
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Deletes the current filter. It is refused while FiltroCadastradoCalculo reports the filter
    ''' in use in the calculation; otherwise the user confirms and the right to delete is checked.
    ''' The header, its conditions and its GeradorUsuario rows are removed in one transaction. The
    ''' linked result grid is removed by FiltroResultadoDeleta only after the commit, and then the
    ''' form is cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        ' The usage check runs before the confirmation, so the user isn't asked about a filter
        ' that can't be deleted.
        If FiltroCadastradoCalculo(mskcdRelatorio.Text) Then
            supSMsgBox("Filtro utilizado no Cálculo !", vbExclamation)
            Exit Sub
        End If

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        ' Error trapping starts only here, so failures in the usage check or the confirmation
        ' don't reach ErroExclusao.
        On Error GoTo ErroExclusao

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        supBeginTrans()

        ' Val turns the masked code into a number, so "007" deletes filter 7. The three deletes
        ' run in this order, and any failure jumps to ErroExclusao before supCommitTrans is
        ' reached.
        glbSQL = "DELETE FROM Filtro WHERE cdFiltro = " & Val(mskcdRelatorio.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            GoTo ErroExclusao
        End If

        glbSQL = "DELETE FROM FiltroCondicao WHERE cdFiltro = " & Val(mskcdRelatorio.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            GoTo ErroExclusao
        End If

        glbSQL = "DELETE FROM GeradorUsuario WHERE cdFiltro = " & Val(mskcdRelatorio.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            GoTo ErroExclusao
        End If

        supCommitTrans()

        'Caso o Filtro estivesse associado a algum FiltroGridResultado, remove o Grid
        FiltroResultadoDeleta(0, 0, mskcdRelatorio.Text)

        supLimpaForm(Me.Form)
        Exit Sub

' supVerificaErro decides the outcome. A result of 1 retries the failing statement with Resume; 2
' drops out of the Select and clears the form; any other value leaves the form as it was.
ErroExclusao:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        supLimpaForm(Me.Form)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Saves the filter by deleting its stored header and conditions and inserting them again from
    ''' ArrayCondicao, all in one transaction. First it requires at least one row with a field and,
    ''' on every such row, an operator, a value and a connector. Then it runs the ErroSelecao syntax
    ''' checks, asks for confirmation when a filter used in the calculation has changed, and checks
    ''' the right to save. The result grid is dropped afterwards only when FiltroGridAlterado saw a
    ''' change.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim locPosicao As Short
        Dim locErroTamanho As Short = 0
        Dim locErroCampos As Short
        Dim locEhGridAlterado As Short
        On Error GoTo TrataErro
        ' The flags are Short variables holding VB True (-1) or 0. locErroCampos becomes -1 once
        ' any row names a field, and a single blank operator, value or connector on such a row
        ' sets locErroTamanho.
        locErroCampos = 0
        For locPosicao = 1 To VB6ArrayMethods.UBound6(ArrayCondicao, 1)
            If ArrayCondicao(locPosicao).campo1 <> "" Then
                locErroCampos = True
                If Trim(ArrayCondicao(locPosicao).campo4) = "" Then
                    locErroTamanho = True
                End If
                If Trim(ArrayCondicao(locPosicao).campo5) = "" Then
                    locErroTamanho = True
                End If
                If Trim(ArrayCondicao(locPosicao).campo6) = "" Then
                    locErroTamanho = True
                End If
            End If
        Next

        ' No filled row gives the first message and a filled row with a missing part gives the
        ' second; the empty trailing entry row never blocks saving.
        If Not locErroCampos Then
            supSMsgBox("Informe as condições do filtro", vbExclamation)
            Exit Sub
        Else

            If locErroTamanho Then
                supSMsgBox("Condições do filtro inválidas", vbExclamation)
                Exit Sub
            End If
        End If


        If ErroSelecao() Then
            Exit Sub
        End If

        If VB6ArrayMethods.UBound6(ArrayCondicao, 1) = 0 Then
            supSMsgBox("Faltou informar as condições do filtro", vbExclamation)
            Exit Sub
        End If

        ' Computed before the rows are rewritten, because afterwards the stored rows would match
        ' the screen and no change could be detected.
        locEhGridAlterado = FiltroGridAlterado(mskcdRelatorio.Text)

        If locEhGridAlterado Then
            If FiltroCadastradoCalculo(mskcdRelatorio.Text) Then
                ' Only Yes continues; the empty Then branch falls through to the authorization
                ' check.
                If supFMsgBox("Filtro utilizado no Cálculo, deseja gravar ?", vbYesNo + vbQuestion, 0) = vbYes Then
                Else
                    Exit Sub
                End If
            End If
        End If
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        supBeginTrans()

        ' Delete-then-insert replaces the whole filter, so conditions removed on screen disappear
        ' from the table without separate update logic. For a new code, the deletes simply affect
        ' no rows.
        glbSQL = "DELETE FROM Filtro WHERE cdFiltro = " & Val(mskcdRelatorio.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            GoTo ErroGravacao
        End If

        glbSQL = "DELETE FROM FiltroCondicao WHERE cdFiltro = " & Val(mskcdRelatorio.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            GoTo ErroGravacao
        End If

        glbSQL = "INSERT INTO Filtro ("
        glbSQL = glbSQL & "cdFiltro, "
        glbSQL = glbSQL & "dsFiltro) "
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & Val(mskcdRelatorio.Text)
        ' Text values are wrapped in double quotes after passing through supDuplicaAspas, as are
        ' all text columns in the condition insert below.
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtnmRelatorio.Text) & Chr(34)
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            GoTo ErroGravacao
        End If

        'Grava a tabela FiltroCondicao
        For locPosicao = 1 To VB6ArrayMethods.UBound6(ArrayCondicao, 1)
            If ArrayCondicao(locPosicao).campo1 <> "" Then
                glbSQL = "INSERT INTO FiltroCondicao ("
                glbSQL = glbSQL & "cdFiltro, "
                glbSQL = glbSQL & "nrSequencia, "
                glbSQL = glbSQL & "cdCampo, "
                glbSQL = glbSQL & "dsOperadorMatematico, "
                glbSQL = glbSQL & "dsConteudo, "
                glbSQL = glbSQL & "dsOperadorLogico, "
                glbSQL = glbSQL & "cdVerba, "
                glbSQL = glbSQL & "nmTabela,"
                glbSQL = glbSQL & "nmCampo,"
                glbSQL = glbSQL & "dsCampo,"
                glbSQL = glbSQL & "tpCampo,"
                glbSQL = glbSQL & "nrTamanho,"
                glbSQL = glbSQL & "nrDecimais"
                glbSQL = glbSQL & " ) VALUES ("
                glbSQL = glbSQL & Val(mskcdRelatorio.Text)
                glbSQL = glbSQL & ", " & locPosicao
                glbSQL = glbSQL & ", " & Val(ArrayCondicao(locPosicao).campo1)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(ArrayCondicao(locPosicao).campo4)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(ArrayCondicao(locPosicao).campo5) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(ArrayCondicao(locPosicao).campo6) & Chr(34)
                ' An empty verba or indicator is stored as 0. mskcdRelatorio_Leave turns 0 back
                ' into an empty cell and FiltroGridAlterado leaves it out of its sum, which keeps
                ' the two sums comparable.
                glbSQL = glbSQL & ", " & If(ArrayCondicao(locPosicao).campo3 = "", 0, Val(ArrayCondicao(locPosicao).campo3))
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(ArrayCondicao(locPosicao).campo10)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(ArrayCondicao(locPosicao).campo11)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(ArrayCondicao(locPosicao).campo2)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(ArrayCondicao(locPosicao).campo12)) & Chr(34)
                ' Size and decimals are written unquoted, as numbers, with 0 when empty.
                glbSQL = glbSQL & ", " & If(ArrayCondicao(locPosicao).campo13 = "", 0, ArrayCondicao(locPosicao).campo13)
                glbSQL = glbSQL & ", " & If(ArrayCondicao(locPosicao).campo14 = "", 0, ArrayCondicao(locPosicao).campo14)
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    GoTo ErroGravacao
                End If
            End If
        Next

        ' The result grid is removed only after a successful commit, and only when the conditions
        ' changed.
        supCommitTrans()

        'Caso o Filtro estivesse associado a algum FiltroGridResultado, remove o Grid
        If locEhGridAlterado Then
            FiltroResultadoDeleta(0, 0, mskcdRelatorio.Text)
        End If
        ' registro gravado com sucesso 
        supLimpaForm(Me.Form)
        Exit Sub

' Reached by the explicit GoTo when one of the statements reports failure. A supVerificaErro
' result of 1 retries, 2 clears the form, and anything else leaves the form untouched.
ErroGravacao:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select
' Target of the On Error set at the start, which catches runtime errors raised anywhere in the
' routine.
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Returns the screen to its starting state: empties the conditions, unlocks the code field for
    ''' a new entry, and disables saving and deleting until mskcdRelatorio_Leave enables them again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            ' ReDim to 0 leaves only the unused slot 0, so UBound is 0 and trgCondicao_Fetch fills
            ' nothing.
            ReDim ArrayCondicao(0)
            trgCondicao.Clear()
            mskcdRelatorio.Clear()
            txtnmRelatorio.Clear()
            mskcdRelatorio.Enabled = True
            supVoltaCampo(mskcdRelatorio)
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the shared lookup over CampoBaseDadosGerador, read from the main database rather
    ''' than the company one and ordered by description, then opens it. For any other argument, the
    ''' lookup opens with the globals left by the previous lookup.
    ''' </summary>
    Private Sub ConsultaTabelaBase(PTabela As Object)

        If PTabela = "CampoBaseDadosGerador" Then
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDatabase.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
            End If
            'Monta as variáveis para o GRID de Consulta
            glbTituloConsulta = "Campos Base de Dados"
            glbNomeTabela = "CampoBaseDadosGerador"
            glbCampo = "[cdCampo] [dsCampo]"
            glbTamanhoColunas = ""
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdcampo"
            glbSQL = "Select CampoBaseDadosGerador.* from CampoBaseDadosGerador"
            glbSQL = glbSQL & " order by dsCampo"

        End If
        supConsultaTabela("", Nothing)
        glbParametro = "0"
        glbParametro1 = "0"

    End Sub

    ''' <summary>
    ''' Sizes the per-cadastro arrays so cdTipoCadastro can be used as an index. It then tags each
    ''' type whose first boletim field is the registration code with inTipoChave 2, and each type
    ''' whose first field is the person code with 1. The person pass runs second, so a type that
    ''' matches both ends with 1. Only tagged types are listed by
    ''' CarregaCamposCadastroVariavelSeleciona.
    ''' </summary>
    Private Sub DimensionaSnapshotsSeleciona()

        glbSQL = "Select max(cdTipoCadastro) as maior from Var_TiposDeCadastro"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            ' A null maximum, as returned for an empty Var_TiposDeCadastro, sizes the arrays to 0;
            ' a maximum of 5 gives indexes 0 to 5.
            ReDim ArrayCadastroVariavelSeleciona(If(IsNull(glbSnapShot("maior").Value), 0, glbSnapShot("maior").Value))
            ReDim ArrayVariavelSeleciona(If(IsNull(glbSnapShot("maior").Value), 0, glbSnapShot("maior").Value))
        End If

        glbSQL = "Select * from Var_CampoBoletim where dsLabelTela = 'Código da Matrícula' and nrSequenciaBoletim = 1 order by cdTipoCadastro"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
            Exit Sub
        End If

        While Not glbSnapShot.EOF
            ArrayVariavelSeleciona(glbSnapShot("cdTipoCadastro").Value).inTipoChave = 2
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

        glbSQL = "Select * from Var_CampoBoletim where dsLabelTela = 'Código da Pessoa' and nrSequenciaBoletim = 1 order by cdTipoCadastro"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
            Exit Sub
        End If

        While Not glbSnapShot.EOF
            ArrayVariavelSeleciona(glbSnapShot("cdTipoCadastro").Value).inTipoChave = 1
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Checks the connectors in campo6 and returns VB True (-1), with a message, at the first
    ''' problem found. The problems are unbalanced parentheses, no "fim", more than one "fim", or
    ''' "fim" missing from the last checked row. A row counts one opening if its connector contains
    ''' "(", two closings for "))" and one for ")", compared case-insensitively. Rows "e (", "ou"
    ''' and ") fim" count one of each and pass.
    ''' </summary>
    Private Function ErroSelecao() As Short

        Dim locAbreParentese As Short
        Dim locFechaParentese As Short
        Dim locExisteFim As Short
        Dim locPosicao As Short
        Dim locLimite As Short

        ErroSelecao = 0
        ' The last row is left out when it has no field, since that is the blank entry row that
        ' loading and inserting add; blank rows elsewhere are still checked.
        If ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo1 = "" Then
            locLimite = VB6ArrayMethods.UBound6(ArrayCondicao, 1) - 1
        Else
            locLimite = VB6ArrayMethods.UBound6(ArrayCondicao, 1)
        End If
        For locPosicao = 1 To locLimite
            If InStr(1, ArrayCondicao(locPosicao).campo6, "(", vbTextCompare) > 0 Then
                locAbreParentese = locAbreParentese + 1
            End If
            If InStr(1, ArrayCondicao(locPosicao).campo6, "))", vbTextCompare) > 0 Then
                locFechaParentese = locFechaParentese + 2
            ElseIf InStr(1, ArrayCondicao(locPosicao).campo6, ")", vbTextCompare) > 0 Then
                locFechaParentese = locFechaParentese + 1
            End If
            If InStr(1, ArrayCondicao(locPosicao).campo6, "fim", vbTextCompare) > 0 Then
                locExisteFim = locExisteFim + 1
            End If
        Next
        If locAbreParentese <> locFechaParentese Then
            supSMsgBox("Quantidade de parênteses incorreta.", vbExclamation)
            ErroSelecao = True
        ElseIf locLimite > 0 And locExisteFim = 0 Then
            supSMsgBox("Não foi colocado fim na expressão.", vbExclamation)
            ErroSelecao = True
        ElseIf locExisteFim > 1 Then
            supSMsgBox("Expressão possui mais de uma condição de fim.", vbExclamation)
            ErroSelecao = True
        ElseIf locLimite > 0 And InStr(1, ArrayCondicao(locLimite).campo6, "fim", vbTextCompare) = 0 Then
            supSMsgBox("Expressão não possui fim na última condição.", vbExclamation)
            ErroSelecao = True
        End If
    End Function

    ''' <summary>
    ''' Removes the selected condition by shifting later rows up one slot and shrinking the array.
    ''' Deleting row 2 of 4 copies row 3 into 2 and row 4 into 3, then trims to 3. If nothing is
    ''' left, a blank row is added, so the grid never drops to zero rows. The shift runs up to
    ''' trgCondicao.Rows, which relies on the grid's row count matching UBound, as this routine and
    ''' IncluiLinhaCondicao keep it.
    ''' </summary>
    Private Sub ExcluiLinhaCondicao()

        Dim locPosicao As Short

        If trgCondicao.RowIndex > 0 Then
            For locPosicao = trgCondicao.RowIndex + 1 To trgCondicao.Rows
                ArrayCondicao(locPosicao - 1) = ArrayCondicao(locPosicao)
            Next
            ReDim Preserve ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1) - 1)
            If VB6ArrayMethods.UBound6(ArrayCondicao, 1) = 0 Then
                IncluiLinhaCondicao()
            End If
            trgCondicao.Rows = VB6ArrayMethods.UBound6(ArrayCondicao, 1)
            trgCondicao.Refresh(0)
        End If

    End Sub

    ''' <summary>
    ''' Reports whether the on-screen conditions differ from the stored ones by rebuilding
    ''' CalculaCrc's sum from the FiltroCondicao rows of PFiltro. It adds the code, then for each
    ''' row cdCampo, dsCampo, cdverba when above 0, the operator, the value and the connector,
    ''' mirroring campo1 to campo6. It returns -1 when the sums differ and 0 otherwise, including
    ''' when the query can't be opened. A filter with no stored rows sums only its code, so any
    ''' filled condition counts as a change.
    ''' </summary>
    Private Function FiltroGridAlterado(ByVal PFiltro As Object) As Short
        Dim locCondicao As Double
        Dim locComparador As Double
        Dim locCaracter As Short
        Dim locPosicao As Short

        locCondicao = CalculaCrc()
        FiltroGridAlterado = 0

        glbSQL = "SELECT * FROM FiltroCondicao"
        glbSQL = glbSQL & " Where FiltroCondicao.cdFiltro = " & Val(PFiltro)
        glbSQL = glbSQL & " ORDER BY FiltroCondicao.nrSequencia"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
            Exit Function
        End If

        locComparador = 0
        For locPosicao = 1 To VB6Methods.Len6(PFiltro)
            locComparador = locComparador + Asc(Mid(PFiltro, locPosicao, 1))
        Next

        While Not glbSnapShot.EOF

            For locCaracter = 1 To VB6Methods.Len6(CStr(glbSnapShot("cdCampo").Value))
                locComparador = locComparador + Asc(Mid(CStr(glbSnapShot("cdCampo").Value), locCaracter, 1))
            Next

            For locCaracter = 1 To VB6Methods.Len6(CStr(glbSnapShot("dsCampo").Value))
                locComparador = locComparador + Asc(Mid(CStr(glbSnapShot("dsCampo").Value), locCaracter, 1))
            Next

            ' A zero verba is skipped because loading shows it as an empty campo3, which adds
            ' nothing to CalculaCrc's sum.
            If glbSnapShot("cdverba").Value > 0 Then
                For locCaracter = 1 To VB6Methods.Len6(CStr(glbSnapShot("cdverba").Value))
                    locComparador = locComparador + Asc(Mid(CStr(glbSnapShot("cdverba").Value), locCaracter, 1))
                Next
            End If
            For locCaracter = 1 To VB6Methods.Len6(CStr(glbSnapShot("dsOperadorMatematico").Value))
                locComparador = locComparador + Asc(Mid(CStr(glbSnapShot("dsOperadorMatematico").Value), locCaracter, 1))
            Next

            For locCaracter = 1 To VB6Methods.Len6(CStr(glbSnapShot("DsConteudo").Value))
                locComparador = locComparador + Asc(Mid(CStr(glbSnapShot("DsConteudo").Value), locCaracter, 1))
            Next

            For locCaracter = 1 To VB6Methods.Len6(CStr(glbSnapShot("dsOperadorLogico").Value))
                locComparador = locComparador + Asc(Mid(CStr(glbSnapShot("dsOperadorLogico").Value), locCaracter, 1))
            Next

            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

        If locCondicao <> locComparador Then
            FiltroGridAlterado = True
        Else
            FiltroGridAlterado = False
        End If
    End Function

    ''' <summary>
    ''' Sets up both grids and builds the picker's main field list. The arrays are reset before
    ''' DimensionaSnapshotsSeleciona and MoveCampoBaseDadosGeradorSeleciona run, because those
    ''' routines only size and append.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me.Form)

            'Primeira Vez do Form_Paint
            locPrimeiraVez = True

            ReDim ArrayCondicao(0)
            glbTipoRelatorio = 8

            'Campo Coringa para pesquisa
            trgCondicao.Column(1).HelpButton = True
            trgCondicao.Column(3).HelpButton = True
            trgCondicao.Column(4).HelpButton = True
            trgCondicao.Column(5).HelpButton = True
            trgCondicao.Column(6).HelpButton = True

            If supAmbienteDesktop() Then
                CObj(trgCondicao).BackColor = System.Drawing.SystemColors.Window
                CObj(trgCondicao).InactiveBackColor = System.Drawing.SystemColors.Control
                CObj(trgCondicao).InactiveForeColor = System.Drawing.SystemColors.ControlText
            End If
            trgCondicao.MarqueeStyle = CType(3, SUControls.SUGridMarqueeStyle)

            Dim locPosicao As Short
            'Trata Grid de Campos Base de Dados Gerador
            For locPosicao = 1 To trgCampoBaseDadosGerador.Columns
                trgCampoBaseDadosGerador.Column(locPosicao).FetchAttributes = True
            Next locPosicao

            ' Size, decimals, table and foreign key stay hidden but are still filled by the Fetch
            ' handler; FetchAttributes reads column 7 to choose the colours.
            trgCampoBaseDadosGerador.ColumnVisible(4) = False
            trgCampoBaseDadosGerador.ColumnVisible(5) = False
            trgCampoBaseDadosGerador.ColumnVisible(6) = False
            trgCampoBaseDadosGerador.ColumnVisible(7) = False
            If supAmbienteDesktop() Then
                CObj(trgCampoBaseDadosGerador).BackColor = System.Drawing.SystemColors.Window
                CObj(trgCampoBaseDadosGerador).InactiveBackColor = System.Drawing.SystemColors.Control
                CObj(trgCampoBaseDadosGerador).InactiveForeColor = System.Drawing.SystemColors.ControlText
            End If
            trgCampoBaseDadosGerador.MarqueeStyle = CType(4, SUControls.SUGridMarqueeStyle)

            ReDim ArrayCampoBaseDadosGerador(0)

            ReDim ArrayCadastroVariavelSeleciona(0)
            ReDim ArrayVariavelSeleciona(0)
            DimensionaSnapshotsSeleciona()
            MoveCampoBaseDadosGeradorSeleciona()

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs its body only on the first paint: clears the form once the controls are drawn and puts
    ''' focus on the code field.
    ''' </summary>
    Public Sub Form_Paint()
        Try

            If locPrimeiraVez = True Then
                supLimpaForm(Me.Form)
                locPrimeiraVez = False
                supVoltaCampo(mskcdRelatorio)
            End If

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank condition at the end and sets the grid's row count to the new UBound,
    ''' which keeps array indexes and grid rows aligned for Fetch and ExcluiLinhaCondicao.
    ''' </summary>
    Private Sub IncluiLinhaCondicao()

        ReDim Preserve ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1) + 1)
        trgCondicao.Rows = VB6ArrayMethods.UBound6(ArrayCondicao, 1)
        trgCondicao.Refresh(0)

    End Sub

    ''' <summary>
    ''' Appends to the picker list the catalogue fields of the Pessoa, Funcionario, FichaFinanceira,
    ''' Sistema, Ponte and Logica tables, ordered by description, then points the grid at row 1. A
    ''' field missing its description, type, size, decimals or column name is reported and skipped;
    ''' a null type, for example, gives "...valores inválidos em: , Tipo de campo". Callers empty
    ''' the array first when they want a fresh list.
    ''' </summary>
    Private Sub MoveCampoBaseDadosGeradorSeleciona()

        Dim locMsg As String

        locMsg = ""
        glbSQL = "SELECT CampoBaseDadosGerador.*"
        glbSQL = glbSQL & " FROM CampoBaseDadosGerador"

        glbSQL = glbSQL & " Where (CampoBaseDadosGerador.nmTabela = 'Pessoa'"
        glbSQL = glbSQL & " or CampoBaseDadosGerador.nmTabela = 'Funcionario'"
        glbSQL = glbSQL & " or CampoBaseDadosGerador.nmTabela = 'FichaFinanceira'"
        glbSQL = glbSQL & " or CampoBaseDadosGerador.nmTabela = 'Sistema'"
        glbSQL = glbSQL & " or CampoBaseDadosGerador.nmTabela = 'Ponte'"
        glbSQL = glbSQL & " or CampoBaseDadosGerador.nmTabela = 'Logica')"

        glbSQL = glbSQL & " ORDER BY CampoBaseDadosGerador.dsCampo"

        Dim snpBoletim As DAORecordset
        ' Reads into snpBoletim rather than the shared glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpBoletim) Then
            Exit Sub
        End If

        If Not snpBoletim.EOF Then
            While Not snpBoletim.EOF
                locMsg = ""
                If IsNull(snpBoletim("dsCampo").Value) Then
                    locMsg = locMsg & ", Descrição do Campo"
                End If
                If IsNull(snpBoletim("tpCampo").Value) Then
                    locMsg = locMsg & ", Tipo de campo"
                End If
                If IsNull(snpBoletim("nrTamanho").Value) Then
                    locMsg = locMsg & ", Tamanho do campo"
                End If
                If IsNull(snpBoletim("nrDecimais").Value) Then
                    locMsg = locMsg & ", Quantidade de decimais"
                End If
                If IsNull(snpBoletim("nmCampo").Value) Then
                    locMsg = locMsg & ", Identificação do campo inexistente"
                End If
                If locMsg <> "" Then
                    supSMsgBox("Parâmetro(s) do campo " & snpBoletim("cdCampo").Value & " com valores inválidos em: " & locMsg, vbExclamation)
                Else
                    ReDim Preserve ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1) + 1)
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).idRepeticao = If(IsNull(snpBoletim("idRepeticao").Value), "", snpBoletim("idRepeticao").Value)
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nmTabela = snpBoletim("nmTabela").Value
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nmCampo = snpBoletim("nmCampo").Value
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrCampoBoletim = snpBoletim("cdCampo").Value
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).dsLabelTela = snpBoletim("dsCampo").Value
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).tpCampo = snpBoletim("tpCampo").Value
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).vlTamanhoCampo = snpBoletim("nrTamanho").Value
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).vlDecimaisCampo = snpBoletim("nrDecimais").Value
                    ' A null key counts as 0 and gives "N"; any non-zero key gives "S" and is kept
                    ' in nrChaveEstrangeira, which trgCampoBaseDadosGerador_DblClick follows.
                    If Val(If(IsNull(snpBoletim("cdChaveEstrangeira").Value), 0, snpBoletim("cdChaveEstrangeira").Value)) Then
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).idConsistencia = "S"
                    Else
                        ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).idConsistencia = "N"
                    End If
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrChaveEstrangeira = If(IsNull(snpBoletim("cdChaveEstrangeira").Value), 0, snpBoletim("cdChaveEstrangeira").Value)
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).dsIdentificacaoCampo = snpBoletim("nmCampo").Value
                    ' nrTabelaVariavel 0 marks a catalogue field, as opposed to the type number
                    ' that CarregaCamposCadastroVariavelSeleciona stores.
                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrTabelaVariavel = 0
                End If
                snpBoletim.MoveNext()
            End While
        End If
        ' The row count is set even when the query returned nothing, so an empty result shows zero
        ' rows.
        trgCampoBaseDadosGerador.Rows = VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)
        trgCampoBaseDadosGerador.RowIndex = 1
        snpBoletim.Close()

    End Sub

    Public Sub mskcdRelatorio_Enter()

    End Sub

    Public Sub mskcdRelatorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Select Case KeyCode

                Case System.Windows.Forms.Keys.Enter
            End Select

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the filter whose code was typed. Once the code passes validation, the field stays
    ''' locked until sbbButtonBar_Limpa, and saving is enabled according to permission. An existing
    ''' filter also enables deleting, and its description and conditions are copied into
    ''' ArrayCondicao in nrSequencia order. A new code gets one blank row, and focus moves to the
    ''' description. Both paths finish with a blank row after any loaded conditions, ready for
    ''' entry.
    ''' </summary>
    Public Sub mskcdRelatorio_Leave()

        'Recordset da tabela Filtro
        Dim snpFiltro As DAORecordset

        'Recordset da tabela FiltroCondicao
        Dim snpFiltroCondicao As DAORecordset

        Try
            If Not supValidaCampo(mskcdRelatorio) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdRelatorio) Then
                Exit Sub
            End If

            glbSQL = "SELECT * FROM Filtro Where cdFiltro = " & Val(mskcdRelatorio.Text)

            'Cria o recordset da tabela Filtro
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpFiltro) Then
                Exit Sub
            End If

            'Zera o Array de Condição
            ReDim ArrayCondicao(0)

            'Desabilita mskcdRelatorio
            mskcdRelatorio.Enabled = False

            'Habilita toolbar para gravacao
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            'Verifica se o filtro já foi cadastrado
            If Not snpFiltro.EOF Then

                'Habilita toolbar para exclusão
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                txtnmRelatorio.Text = snpFiltro("DsFiltro").Value

            Else
                'Limpa tela e inclui nova condição
                txtnmRelatorio.Clear()
                snpFiltro.Close()
                IncluiLinhaCondicao()
                supVoltaCampo(txtnmRelatorio)
                sbbButtonBar.Buttons.Item("Exclui").Enabled = False
                Exit Sub
            End If

            'Fecha recordset de Filtro
            snpFiltro.Close()

            'Realiza SQL que traz os resultados a serem colocados na tela
            glbSQL = "SELECT * FROM FiltroCondicao"
            glbSQL = glbSQL & " Where FiltroCondicao.cdFiltro = " & Val(mskcdRelatorio.Text)

            glbSQL = glbSQL & " ORDER BY FiltroCondicao.nrSequencia"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                Exit Sub
            End If

            ReDim ArrayCondicao(0)

            ' The conditions are cloned out of glbSnapShot and the shared snapshot is closed, so
            ' the loop below works on its own copy.
            snpFiltroCondicao = glbSnapShot.Clone

            glbSnapShot.Close()

            'Caso a consulta na tabela FiltroCondicao tenha resultado e não seja o fim trata o snapshot para colocar na tela
            If Not snpFiltroCondicao.EOF Then

                While Not snpFiltroCondicao.EOF
                    ReDim Preserve ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1) + 1)
                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo1 = snpFiltroCondicao("cdCampo").Value
                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo2 = snpFiltroCondicao("dsCampo").Value

                    ' A null or zero verba becomes an empty cell, matching how Grava stores an
                    ' empty one as 0.
                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo3 = If(Not IsNull(snpFiltroCondicao("cdverba").Value), If(snpFiltroCondicao("cdverba").Value = 0, "", snpFiltroCondicao("cdverba").Value), "")

                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo4 = snpFiltroCondicao("dsOperadorMatematico").Value
                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo5 = snpFiltroCondicao("DsConteudo").Value
                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo6 = snpFiltroCondicao("dsOperadorLogico").Value
                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo7 = ""

                    'Coloca o operador lógico em SQL
                    Select Case ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo6
                        ' campo8 holds the SQL form of the connector: "e" becomes AND, "ou"
                        ' becomes OR, the parenthesised forms keep their parentheses, and the
                        ' "fim" forms end the expression with a blank, ")" or ") )". These are the
                        ' same nine values trgCondicao_CellValidate accepts in column 6.
                        Case "e"
                            ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo8 = "AND"
                        Case "ou"
                            ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo8 = "OR"
                        Case "e ("
                            ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo8 = "AND ("
                        Case "ou ("
                            ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo8 = "OR ("
                        Case ") e"
                            ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo8 = ") AND"
                        Case ") ou"
                            ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo8 = ") OR"
                        Case "fim"
                            ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo8 = " "
                        Case ") fim"
                            ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo8 = ")"
                        Case ")) fim"
                            ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo8 = ") )"
                    End Select

                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo10 = snpFiltroCondicao("nmTabela").Value
                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo11 = snpFiltroCondicao("nmCampo").Value
                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo12 = snpFiltroCondicao("tpCampo").Value
                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo13 = snpFiltroCondicao("nrTamanho").Value
                    ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo14 = snpFiltroCondicao("nrDecimais").Value
                    ' For a table name containing VAR_TABELA, the text after the tenth character
                    ' is kept as the variable-table number, so "Var_Tabela12" gives "12"; other
                    ' tables store "0".
                    If InStr(UCase(snpFiltroCondicao("nmTabela").Value), "VAR_TABELA") <> 0 Then
                        ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo15 = Mid(snpFiltroCondicao("nmTabela").Value, 11)
                    Else
                        ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1)).campo15 = "0"
                    End If
                    snpFiltroCondicao.MoveNext()
                End While
            End If
            snpFiltroCondicao.Close()
            ' Adds the blank entry row after the loaded conditions.
            IncluiLinhaCondicao()
            supVoltaCampo(txtnmRelatorio)
        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the picker between the main field list and its sub-lists. In a sub-list, clicking a
    ''' row without a foreign key rebuilds the main list and returns to the saved row. A row whose
    ''' key is 1000 lists the variable cadastro fields, or the main list again if no type is tagged.
    ''' Any other positive key finds the table of the catalogue field with that cdCampo and lists
    ''' that table's fields, except the one sharing the clicked column name. A keyed row inside a
    ''' sub-list opens a further level.
    ''' </summary>
    Public Sub trgCampoBaseDadosGerador_DblClick()

        Dim locNmCampo As String = ""
        Dim locNmTabela As String = ""
        'Recordset que verifica se a chave estrangeira aponta para uma tabela ou coluna errada
        Dim snpChaveEstrangeira As DAORecordset

        Try

            ' locEstrangeira is a Short holding -1 or 0, so And works as a logical test here.
            If locEstrangeira And ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrChaveEstrangeira = 0 Then

                'O array principal é carregado com os dados anteriores
                ReDim ArrayCampoBaseDadosGerador(0)
                MoveCampoBaseDadosGeradorSeleciona()

                'A Grid principal volta para a posição da chave estrangeira selecionada
                trgCampoBaseDadosGerador.RowIndex = locPosicao

                'As Flags volta a assumir valores iniciais
                locEstrangeira = False
                locPosicao = 1
            ElseIf ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrChaveEstrangeira > 0 Then

                locNmTabela = ""

                If ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrChaveEstrangeira = 1000 Then

                    'Carrega os campos dos cadastros variáveis
                    If locPosicao = 1 Then
                        locPosicao = trgCampoBaseDadosGerador.RowIndex
                    End If

                    ' The list is rebuilt from scratch; when no cadastro is tagged, the main list
                    ' is loaded again so the grid isn't left empty.
                    ReDim ArrayCampoBaseDadosGerador(0)
                    CarregaCamposCadastroVariavelSeleciona()
                    If VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1) = 0 Then
                        MoveCampoBaseDadosGeradorSeleciona()
                    End If

                    trgCampoBaseDadosGerador.Rows = VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)
                    trgCampoBaseDadosGerador.RowIndex = 1
                    trgCampoBaseDadosGerador.Refresh(0)

                    'Ativa a Flag para poder voltar ao array principal
                    locEstrangeira = True
                Else

                    'Caso o string não seja zero, deve-se preencher o array com os campos
                    'da Tabela da Chave Estrangeira

                    'Guarda o nome do campo na variável locNmCampo para poder ser utilizado em
                    'uma Select depois de ter sido limpa a variável glbSQL
                    locNmCampo = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nmCampo

                    'Monta a Select para pegar o nome da tabela da chave estrangeira relativa ao nome
                    'do Campo anterior.
                    glbSQL = "SELECT CampoBaseDadosGerador.nmTabela"
                    glbSQL = glbSQL & " FROM CampoBaseDadosGerador"
                    glbSQL = glbSQL & " WHERE CampoBaseDadosGerador.cdCampo = " & ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrChaveEstrangeira

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpChaveEstrangeira) Then
                        Exit Sub
                    Else
                        If Not snpChaveEstrangeira.EOF Then
                            locNmTabela = snpChaveEstrangeira("nmTabela").Value

                            If locPosicao = 1 Then
                                locPosicao = trgCampoBaseDadosGerador.RowIndex
                            End If

                            ReDim ArrayCampoBaseDadosGerador(0)
                        End If
                    End If
                    snpChaveEstrangeira.Close()

                    'Monta o SQL com select e Order By para preencher o array com os campos
                    'da chave estrangeira
                    glbSQL = "SELECT CampoBaseDadosGerador.*"
                    glbSQL = glbSQL & " FROM CampoBaseDadosGerador"
                    glbSQL = glbSQL & " WHERE CampoBaseDadosGerador.nmTabela = '" & locNmTabela & "'"
                    ' The column used to reach this table is left out of its own sub-list.
                    glbSQL = glbSQL & " and CampoBaseDadosGerador.nmCampo <> '" & locNmCampo & "'"
                    glbSQL = glbSQL & " ORDER BY CampoBaseDadosGerador.dsCampo"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpChaveEstrangeira) Then
                        Exit Sub
                    Else
                        If Not snpChaveEstrangeira.EOF Then

                            If locPosicao = 1 Then
                                locPosicao = trgCampoBaseDadosGerador.RowIndex
                            End If

                            ReDim ArrayCampoBaseDadosGerador(0)

                            While Not snpChaveEstrangeira.EOF
                                ReDim Preserve ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1) + 1)
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).idRepeticao = If(IsNull(snpChaveEstrangeira("idRepeticao").Value), "", snpChaveEstrangeira("idRepeticao").Value)
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nmTabela = snpChaveEstrangeira("nmTabela").Value
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nmCampo = snpChaveEstrangeira("nmCampo").Value
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrCampoBoletim = snpChaveEstrangeira("cdCampo").Value
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).dsLabelTela = snpChaveEstrangeira("dsCampo").Value
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).tpCampo = snpChaveEstrangeira("tpCampo").Value
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).vlTamanhoCampo = snpChaveEstrangeira("nrTamanho").Value
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).vlDecimaisCampo = snpChaveEstrangeira("nrDecimais").Value
                                If Val(snpChaveEstrangeira("cdChaveEstrangeira").Value) Then
                                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).idConsistencia = "S"
                                Else
                                    ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).idConsistencia = "N"
                                End If
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrChaveEstrangeira = snpChaveEstrangeira("cdChaveEstrangeira").Value
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).dsIdentificacaoCampo = snpChaveEstrangeira("nmCampo").Value
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrTabelaVariavel = 0
                                snpChaveEstrangeira.MoveNext()
                            End While

                            trgCampoBaseDadosGerador.Rows = VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)
                            trgCampoBaseDadosGerador.RowIndex = 1

                            'Seta o trgCampoBaseDadosGerador para a posição 1 no array interno
                            trgCampoBaseDadosGerador.Refresh(0)

                            'Ativa a Flag para poder voltar ao array principal
                            locEstrangeira = True
                        End If
                    End If
                    snpChaveEstrangeira.Close()

                End If

            End If

            'Atualiza a trgCampoBaseDadosGerador
            trgCampoBaseDadosGerador.Refresh(0)

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' On the desktop, dragging a Ponte row opens it as a double-click would, instead of starting a
    ''' drag; any other row starts a drag that trgCondicao_DragDrop completes. Outside the desktop,
    ''' nothing happens.
    ''' </summary>
    Public Sub trgCampoBaseDadosGerador_CellDrag(ByVal Row As Integer, ByVal Col As Short)
        Try
            If Not supAmbienteDesktop() Then
                Exit Sub
            End If
            ' Selecting the dragged cell first makes RowIndex point at it, and both
            ' trgCampoBaseDadosGerador_DblClick and trgCondicao_DragDrop read RowIndex.
            trgCampoBaseDadosGerador.RowIndex = Row
            trgCampoBaseDadosGerador.ColumnIndex = Col
            If ArrayCampoBaseDadosGerador(Row).nmTabela = "Ponte" Then
                trgCampoBaseDadosGerador_DblClick()
            Else
                CObj(trgCampoBaseDadosGerador).Drag(VBRUN.DragConstants.vbBeginDrag)
            End If
        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies each picker cell from ArrayCampoBaseDadosGerador by row, so the grid shows whatever
    ''' the array holds once its row count is set. Column 7 carries the foreign key tested by
    ''' FetchAttributes.
    ''' </summary>
    Public Sub trgCampoBaseDadosGerador_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCampoBaseDadosGerador.Fetch

        Try

            Select Case Col
                Case 1  'N. Campo
                    Value = ArrayCampoBaseDadosGerador(Row).nrCampoBoletim
                Case 2 'Campo
                    Value = Trim(ArrayCampoBaseDadosGerador(Row).dsLabelTela)
                Case 3 'tp Campo
                    Value = Trim(ArrayCampoBaseDadosGerador(Row).tpCampo)
                Case 4
                    Value = ArrayCampoBaseDadosGerador(Row).vlTamanhoCampo
                Case 5 'coluna nr decimais
                    Value = ArrayCampoBaseDadosGerador(Row).vlDecimaisCampo
                Case 6
                    Value = ArrayCampoBaseDadosGerador(Row).nmTabela
                Case 7
                    Value = ArrayCampoBaseDadosGerador(Row).nrChaveEstrangeira
            End Select

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Colours rows that have a foreign key. ReferenceRow is pointed at the row being drawn, so
    ''' ColumnText(7) reads that row's key rather than the selected row's; any value other than "0"
    ''' gets the highlight pair.
    ''' </summary>
    Public Sub trgCampoBaseDadosGerador_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        Try
            trgCampoBaseDadosGerador.ReferenceRow = Row
            'Campos que são chaves estrangeiras em outras tabelas
            If trgCampoBaseDadosGerador.ColumnText(7) <> "0" Then
                FgColor = &H800000
                BgColor = &H80FFFF
            End If
        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the current row's label into the search box; the equality check in
    ''' nmPesquisaCampo_Change keeps this text from moving the grid.
    ''' </summary>
    Public Sub trgCampoBaseDadosGerador_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try
            nmPesquisaCampo.Text = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).dsLabelTela
        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens a helper for the current condition cell. Column 1 shows the field picker; column 3
    ''' opens a lookup of verbas or functional indicators, depending on the row's table; column 5
    ''' lists the distinct values found in the data for the chosen column. A chosen value is written
    ''' into the cell by supTGItemSelect, and a Tab moves on. Errors appear as a translated message
    ''' instead of going through supTrataErro.
    ''' </summary>
    Public Sub trgCondicao_ButtonClick()

        'Rescreve o campo locRetorno com os nomes de buscadescricao para fazer uma pesquisa se não cadastrado
        Dim locRetorno As String = ""

        'Esta rotina serve para garantir a integridade dos dados obedecendo as amarrações do conteúdo do campo CampoBaseDadosGerador

        Dim locNmTabela As String = ""

        Try
            Select Case trgCondicao.ColumnIndex
                '**************** Campos Base de Dados para filtro a ser criado *****************
                Case 1
                    fraCampoBaseDadosGerador.Visible = True
                    If supAmbienteDesktop() Then
                        CObj(fraCampoBaseDadosGerador).BringToFront()
                    End If

                    '******************* Valores de Verba *******************
                Case 3
                    ' Other tables, and indicator field 614, open nothing here.
                    Select Case UCase(ArrayCondicao(trgCondicao.RowIndex).campo10)
                        Case "FICHAFINANCEIRA"
                            glbParametro = "Código"
                            ConsultaTabela("Verba", "")
                            If glbItemSelect <> "" Then
                                supTGItemSelect(trgCondicao)
                                SendKeys("{TAB}", False)
                                glbItemSelect = VB6VariantMethods.Null6
                            End If
                        Case "INDICADORFUNCIONAL"
                            'Controle de indicador funcional
                            If ArrayCondicao(trgCondicao.RowIndex).campo1 <> "614" Then
                                If glbPlataforma = 1 Then
                                    glbConnect = ""
                                    glbNomeDatabase = glbDataBaseEmpresa.Name
                                Else
                                    glbNomeDatabase = ""
                                    glbConnect = glbDatabaseEmpresaODBC.Connect
                                End If

                                glbTituloConsulta = "Indicador Funcional"
                                glbNomeTabela = "IndicadorFuncional"
                                glbCampo = "[cdIndicador][DsIndicador]"
                                glbNomeColunas = "[Código] [Descrição]"
                                glbRetorno = "cdIndicador"
                                glbSQL = "select * from IndicadorFuncional"
                                glbSQL = glbSQL & " order by cdIndicador"
                                supConsultaTabela("", Nothing)
                                If glbItemSelect <> "" Then
                                    supTGItemSelect(trgCondicao)
                                    SendKeys("{TAB}", False)
                                    glbItemSelect = VB6VariantMethods.Null6
                                End If
                            End If

                    End Select

                    '****************** Valor de Conteúdo ou Intervalo *******************
                Case 5
                    Select Case UCase(ArrayCondicao(trgCondicao.RowIndex).campo10)
                        Case "PESSOA", "FUNCIONARIO"
                            If InStr(ArrayCondicao(trgCondicao.RowIndex).campo11, ".") > 0 Then
                                ' Only the part after the first dot of the column name is used, so
                                ' "Tab.Col" becomes "Col".
                                locNmTabela = Mid(ArrayCondicao(trgCondicao.RowIndex).campo11, InStr(ArrayCondicao(trgCondicao.RowIndex).campo11, ".") + 1)
                            Else
                                locNmTabela = ArrayCondicao(trgCondicao.RowIndex).campo11
                            End If
                            glbSQL = "Select distinct(" & locNmTabela & ") AS CAMPO from " & ArrayCondicao(trgCondicao.RowIndex).campo10
                        ' Address tables get a UNION of two joins, one through EnderecoPessoa and
                        ' one through PosicaoLogradouro, each returning a single column named
                        ' CAMPO. For PosicaoLogradouro, the first part reads cdBairro,
                        ' cdMunicipio, cdCep or dsSegmento from Bairro, Municipio or
                        ' EnderecoPessoa, and any other column yields the constant 0. The second
                        ' part reads the row's own table and column.
                        Case "UNIDADEFEDERACAO", "MUNICIPIO", "LOGRADOURO", "POSICAOLOGRADOURO", "TIPOLOGRADOURO", "BAIRRO", "ENDERECOPESSOA"
                            locRetorno = ArrayCondicao(trgCondicao.RowIndex).campo10 & "." & ArrayCondicao(trgCondicao.RowIndex).campo11
                            If UCase(ArrayCondicao(trgCondicao.RowIndex).campo10) = "POSICAOLOGRADOURO" Then
                                Select Case UCase(ArrayCondicao(trgCondicao.RowIndex).campo11)
                                    Case "CDBAIRRO"
                                        locRetorno = "Bairro.cdBairro"
                                    Case "CDMUNICIPIO"
                                        locRetorno = "Municipio.cdMunicipio"
                                    Case "CDCEP"
                                        locRetorno = "EnderecoPessoa.cdCep"
                                    Case "DSSEGMENTO"
                                        locRetorno = "EnderecoPessoa.dsEndereco"
                                    Case Else
                                        locRetorno = " 0 "
                                End Select
                            End If
                            glbSQL = "Select distinct " & locRetorno & " AS CAMPO"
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
                            glbSQL = glbSQL & " UNION"
                            glbSQL = glbSQL & " Select distinct " & ArrayCondicao(trgCondicao.RowIndex).campo10 & "." & ArrayCondicao(trgCondicao.RowIndex).campo11 & " AS CAMPO"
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

                            locNmTabela = ArrayCondicao(trgCondicao.RowIndex).campo11


                        Case "DEPENDENTE"
                            'Matrícula do dependente
                            If ArrayCondicao(trgCondicao.RowIndex).campo1 = "472" Then
                                glbSQL = "Select distinct(nrRegistro) AS CAMPO from Pessoa"
                            Else
                                Exit Sub
                            End If
                        Case Else
                            Exit Sub
                    End Select

                    ' A campo9 of "GPG" sends the lookup to the main database; anything else goes
                    ' to the company one. campo9 is set only by trgCondicao_CellValidate from
                    ' NmBanco, so rows filled by drag-and-drop or loaded from storage use the
                    ' company database.
                    If glbPlataforma = 1 Then
                        If ArrayCondicao(trgCondicao.RowIndex).campo9 = "GPG" Then
                            glbConnect = ""
                            glbNomeDatabase = glbDatabase.Name
                        Else
                            glbConnect = ""
                            glbNomeDatabase = glbDataBaseEmpresa.Name
                        End If
                    Else
                        If ArrayCondicao(trgCondicao.RowIndex).campo9 = "GPG" Then
                            glbNomeDatabase = ""
                            glbConnect = glbDataBaseODBC.Connect
                        Else
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect
                        End If
                    End If


                    ' The lookup's title is the field description, and its single 50-wide column
                    ' is the CAMPO alias built above.
                    glbTituloConsulta = ArrayCondicao(trgCondicao.RowIndex).campo2
                    glbNomeTabela = ArrayCondicao(trgCondicao.RowIndex).campo10
                    glbCampo = "[CAMPO]"
                    glbTamanhoColunas = "50"
                    glbNomeColunas = "[Conteúdo]"
                    glbRetorno = "CAMPO"
                    supConsultaTabela("", Nothing)
                    If glbItemSelect <> "" Then
                        supTGItemSelect(trgCondicao)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select

        Catch exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a blank condition before the current row. The array grows by one and entries from
    ''' the current row onward move down, so double-clicking row 2 of 3 gives row 1, a blank row 2,
    ''' then the old rows 2 and 3 as rows 3 and 4. The slot at the current row is then cleared field
    ''' by field.
    ''' </summary>
    Public Sub trgCondicao_DblClick()
        Try
            If trgCondicao.RowIndex > 0 Then
                Dim locPosicao As Short

                ReDim Preserve ArrayCondicao(VB6ArrayMethods.UBound6(ArrayCondicao, 1) + 1)
                For locPosicao = VB6ArrayMethods.UBound6(ArrayCondicao, 1) To trgCondicao.RowIndex Step -1
                    ArrayCondicao(locPosicao) = ArrayCondicao(locPosicao - 1)
                Next

                ArrayCondicao(trgCondicao.RowIndex).campo1 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo2 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo3 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo4 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo5 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo6 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo10 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo11 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo12 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo13 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo14 = ""
                ArrayCondicao(trgCondicao.RowIndex).campo15 = ""
                trgCondicao.Clear()
                trgCondicao.Refresh(0)
            End If
            Exit Sub
        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the current condition row with the field at the picker's cursor: code, label, table,
    ''' column, type, size and decimals, then the variable-table number. As in mskcdRelatorio_Leave,
    ''' a table name containing VAR_TABELA yields its text after the tenth character and other
    ''' tables yield "0". The picker is hidden afterwards.
    ''' </summary>
    Public Sub trgCondicao_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)

        Try
            'Rescreve os campos do Array de condições com os dados existentes em CampoBaseDadosGerador

            ArrayCondicao(trgCondicao.RowIndex).campo1 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrCampoBoletim
            ArrayCondicao(trgCondicao.RowIndex).campo2 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).dsLabelTela
            ArrayCondicao(trgCondicao.RowIndex).campo10 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nmTabela
            ArrayCondicao(trgCondicao.RowIndex).campo11 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nmCampo
            ArrayCondicao(trgCondicao.RowIndex).campo12 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).tpCampo
            ArrayCondicao(trgCondicao.RowIndex).campo13 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).vlTamanhoCampo
            ArrayCondicao(trgCondicao.RowIndex).campo14 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).vlDecimaisCampo
            ArrayCondicao(trgCondicao.RowIndex).campo15 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrTabelaVariavel
            If InStr(UCase(ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nmTabela), "VAR_TABELA") <> 0 Then
                ArrayCondicao(trgCondicao.RowIndex).campo15 = Mid(ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nmTabela, 11)
            Else
                ArrayCondicao(trgCondicao.RowIndex).campo15 = "0"
            End If

            trgCondicao.Refresh(trgCondicao.RowIndex)
            fraCampoBaseDadosGerador.Visible = False

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the six visible condition columns from ArrayCondicao; when only the unused slot 0
    ''' exists, the cells stay empty.
    ''' </summary>
    Public Sub trgCondicao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCondicao.Fetch

        Try

            If VB6ArrayMethods.UBound6(ArrayCondicao, 1) = 0 Then
                Exit Sub
            End If

            Select Case Col
                Case 1  'Nome do Campo (Codigo)
                    Value = ArrayCondicao(Row).campo1
                Case 2 'Nome do Campo (descrição)
                    Value = ArrayCondicao(Row).campo2
                Case 3 'Valor do campo (Verba, Indicador Funcional(?), Cargo(?))
                    Value = ArrayCondicao(Row).campo3
                Case 4 'coluna operador matemático
                    Value = ArrayCondicao(Row).campo4
                Case 5 'coluna valor
                    Value = ArrayCondicao(Row).campo5
                Case 6
                    Value = ArrayCondicao(Row).campo6
            End Select

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Any insert request appends a blank row at the end, whatever Row the grid passes.
    ''' </summary>
    Public Sub trgCondicao_RowInsert(ByVal Row As Integer)

        Try
            IncluiLinhaCondicao()
        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Row deletion depends on the Exclui button: rows can be removed only while it is enabled,
    ''' which mskcdRelatorio_Leave does for stored filters the user may delete.
    ''' </summary>
    Public Sub trgCondicao_RowDelete(ByVal Row As Integer)

        Try

            If sbbButtonBar.Buttons.Item("Exclui").Enabled = False Then
                Exit Sub
            End If
            ExcluiLinhaCondicao()
        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Filters keys typed into the condition grid; setting KeyAscii to 0 discards the key. Column 3
    ''' accepts typing only when glbArrayFiltro gives the row's table as FichaFinanceira,
    ''' MovimentoFixo, MovimentoVariavel, or IndicadorFuncional for a field other than 614. Column 5
    ''' accepts nothing until a field is chosen; fields 472 and 707 take only digits and backspace,
    ''' and other numeric fields also take the comma.
    ''' </summary>
    Public Sub trgCondicao_KeyPress(ByRef KeyAscii As Short)

        Try

            fraCampoBaseDadosGerador.Visible = False

            If Not IsNothing(glbArrayFiltro) Then
                If VB6ArrayMethods.UBound6(glbArrayFiltro, 1) >= trgCondicao.RowIndex Then
                    Select Case trgCondicao.ColumnIndex
                        Case 3
                            ' And binds tighter than Or, so the test against field 614 applies
                            ' only to IndicadorFuncional rows.
                            If Not (glbArrayFiltro(trgCondicao.RowIndex).campo10 = "FichaFinanceira" Or _
                               glbArrayFiltro(trgCondicao.RowIndex).campo10 = "MovimentoFixo" Or _
                               glbArrayFiltro(trgCondicao.RowIndex).campo10 = "MovimentoVariavel" Or _
                               glbArrayFiltro(trgCondicao.RowIndex).campo10 = "IndicadorFuncional" And _
                               glbArrayFiltro(trgCondicao.RowIndex).campo1 <> "614") Then
                                KeyAscii = 0
                            End If

                        Case 5

                    End Select
                End If
            End If

            If trgCondicao.ColumnIndex = 5 Then
                If ArrayCondicao(trgCondicao.RowIndex).campo1 = "" Then
                    KeyAscii = 0
                    Exit Sub
                End If

                'Caso o Campo seja Matrícula de Funcionário, deixa digitar apenas números
                'também deixa digitar apenas números para busca por Verba
                If ArrayCondicao(trgCondicao.RowIndex).campo1 = "472" Or ArrayCondicao(trgCondicao.RowIndex).campo1 = "707" Then
                    ' Codes 48 to 57 are the digits, 8 is backspace and 44 is the comma.
                    If Not (KeyAscii > 47 And KeyAscii < 58) And KeyAscii <> 8 Then
                        KeyAscii = 0
                        Exit Sub
                    End If
                Else
                    If ArrayCondicao(trgCondicao.RowIndex).campo12 = "N" Then
                        If Not (KeyAscii > 47 And KeyAscii < 58 Or KeyAscii = 44) And KeyAscii <> 8 Then
                            KeyAscii = 0
                            Exit Sub
                        End If
                    End If
                End If
            End If

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Checks and stores the value of an edited condition cell. Setting Cancel with a HOME key
    ''' keeps the user in the cell, and the array changes only after a value passes. Column 1 looks
    ''' the code up in the main database's catalogue; column 3 checks the verba or indicator;
    ''' columns 4 and 6 accept fixed lists, defaulting to "=" and "e"; column 5 checks and formats
    ''' the value by the field's type. Errors appear as a translated message.
    ''' </summary>
    Public Sub trgCondicao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCondicao.CellValidate

        Dim locMascaraZero As String = ""

        Try

            If Not supValidaCampo(trgCondicao) Then
                Exit Sub
            End If


            Select Case Col
                Case 1  'Código do campo

                    ' Re-entering the same code leaves the row, including its value, untouched.
                    If ArrayCondicao(Row).campo1 = Value Then
                        Exit Sub
                    End If

                    If Value <> "" Then

                        ' Rows holding a variable-table field keep that field; the refresh puts
                        ' the old code back in the cell.
                        If InStr(UCase(ArrayCondicao(Row).campo10), "VAR_TABELA") > 0 Then
                            trgCondicao.Refresh(Row)
                            Exit Sub
                        End If

                        glbSQL = "Select CampoBaseDadosGerador.* from CampoBaseDadosGerador"
                        glbSQL = glbSQL & " Where CampoBaseDadosGerador.cdCampo = " & Val(Value)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpWork) Then
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            If snpWork.EOF Then
                                supSMsgBox("Campo não cadastrado!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                snpWork.Close()
                                Exit Sub
                            End If
                        End If
                        If snpWork.EOF Then
                            supSMsgBox("Campo não cadastrado!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            snpWork.Close()
                            Exit Sub
                        End If

                    End If


                    ' Choosing a new field clears the value, which was checked against the old
                    ' field's type.
                    ArrayCondicao(Row).campo1 = Value
                    ArrayCondicao(Row).campo5 = ""  'campo Conteudo

                    ArrayCondicao(Row).campo2 = snpWork("dsCampo").Value

                    ' campo9 records the bank name that trgCondicao_ButtonClick uses to choose the
                    ' database for value lists.
                    ArrayCondicao(Row).campo9 = snpWork("NmBanco").Value
                    ArrayCondicao(Row).campo10 = snpWork("nmTabela").Value
                    ArrayCondicao(Row).campo11 = snpWork("nmCampo").Value
                    ArrayCondicao(Row).campo12 = snpWork("tpCampo").Value
                    ArrayCondicao(Row).campo13 = snpWork("nrTamanho").Value
                    ArrayCondicao(Row).campo14 = snpWork("nrDecimais").Value
                    snpWork.Close()
                    trgCondicao.Refresh(Row)


                Case 3   'Este campo só se habilita se porventura o Código do Campo corresponder a uma chave estrangeira ou Verba
                    ' The same And-over-Or grouping as in trgCondicao_KeyPress: the field 614 test
                    ' applies only to IndicadorFuncional, and any other table keeps its cell
                    ' unchanged.
                    If Not (ArrayCondicao(Row).campo10 = "FichaFinanceira" Or _
                       ArrayCondicao(Row).campo10 = "MovimentoFixo" Or _
                       ArrayCondicao(Row).campo10 = "MovimentoVariavel" Or _
                       ArrayCondicao(Row).campo10 = "IndicadorFuncional" And _
                       ArrayCondicao(Row).campo1 <> "614") Then
                        trgCondicao.Refresh(Row)
                        Exit Sub
                    End If

                    ' An empty cell is treated as 0 before the lookup.
                    If Value = "" Then
                        Value = "0"
                    End If

                    Select Case UCase(ArrayCondicao(Row).campo10)

                        Case "FICHAFINANCEIRA"
                            glbSQL = ""
                            ' A non-empty result from Procuraverba means the verba exists. CShort
                            ' raises an error for text that isn't numeric or doesn't fit a Short,
                            ' and that error is reported by the Catch.
                            glbSQL = Procuraverba(Trim(VB6Methods.Str6(CShort(Value))), "A")
                            If glbSQL <> "" Then
                                Exit Select
                            End If

                            'Se a busca por Verba falhou exibe a msg de erro
                            supSMsgBox("Verba Não Cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub

                        'Também trata campos de Indicador Funcional
                        Case "INDICADORFUNCIONAL"
                            glbSQL = ""

                            ' An empty description from BuscaDescricao means the indicator doesn't
                            ' exist. MovimentoFixo and MovimentoVariavel rows fall through and are
                            ' stored without a lookup.
                            glbSQL = BuscaDescricao("IndicadorFuncional", Value, "cdIndicador", "dsIndicador", "")
                            If glbSQL = "" Then
                                supSMsgBox("Indicador Funcional Não Cadastrado!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If

                    End Select
                    'Só atualiza o valor caso ele tenha sido validado
                    ArrayCondicao(Row).campo3 = Value

                    trgCondicao.Refresh(Row)


                Case 4  'Operador Matemático
                    If Value = "" Then
                        Value = "="
                    End If
                    ' Only these six comparison operators are accepted.
                    If Value <> "=" And Value <> ">" And Value <> "<" And Value <> "<>" And Value <> ">=" And Value <> "<=" Then
                        supSMsgBox("Operador Matemático inválido!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    ArrayCondicao(Row).campo4 = Value
                    trgCondicao.Refresh(Row)

                Case 5  'Conteúdo
                    ' Clearing a numeric cell stores a zero with the field's decimals: 0 decimals
                    ' gives "0" and 2 decimals gives "0,00". Clearing any other type stores an
                    ' empty value.
                    If Value = "" Then
                        ArrayCondicao(Row).campo5 = ""
                        If ArrayCondicao(Row).campo12 = "N" Then
                            Select Case ArrayCondicao(Row).campo14
                                Case "0"
                                    ArrayCondicao(Row).campo5 = "0"
                                Case Else
                                    ArrayCondicao(Row).campo5 = "0," & VB6Methods.String6(CInt(Val(ArrayCondicao(Row).campo14)), "0")
                            End Select
                        End If
                        trgCondicao.Refresh(Row)
                        Exit Sub
                    End If

                    If ArrayCondicao(Row).campo12 = "D" Then

                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Valor informado para o campo '" & ArrayCondicao(Row).campo2 & "' é inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If ArrayCondicao(Row).campo12 = "N" Then
                        If Not VB6Methods.IsNumeric6(Value) Then
                            supSMsgBox("Valor informado para o campo '" & ArrayCondicao(Row).campo2 & "' é inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        Select Case ArrayCondicao(Row).campo14
                            Case "0"
                                ' The mask follows the field's size and decimals. Size 10 with 2
                                ' decimals gives six "#" (10 - (2 + 2)), then "0." and "00", that
                                ' is "######0.00"; with 0 decimals, size 5 gives "&&&&&".
                                locMascaraZero = VB6Methods.String6(CShort(ArrayCondicao(Row).campo13), "&")
                            Case Else
                                locMascaraZero = VB6Methods.String6(CShort(ArrayCondicao(Row).campo13) - (2 + CShort(ArrayCondicao(Row).campo14)), "#") & "0." & VB6Methods.String6(CShort(ArrayCondicao(Row).campo14), "0")
                        End Select
                        ArrayCondicao(Row).campo5 = VB6Methods.Format6(Value, locMascaraZero, 0, 0)
                    Else
                        ' Text fields, and dates once IsDate6 accepts them, are stored exactly as
                        ' typed.
                        ArrayCondicao(Row).campo5 = Value
                    End If

                Case 6  'Tipo de operador (tipo de saída)
                    If Value = "" Then
                        Value = "e"
                    End If
                    ' These nine connectors are the ones mskcdRelatorio_Leave translates to SQL;
                    ' ErroSelecao later checks their parentheses and the single "fim".
                    If Value <> "e" And Value <> "ou" And Value <> "e (" And Value <> "ou (" And Value <> ") e" And Value <> ") ou" And Value <> "fim" And Value <> ") fim" And Value <> ")) fim" Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    ArrayCondicao(Row).campo6 = Value
                    trgCondicao.Refresh(Row)
            End Select

        Catch exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' A blank description with a code present defaults to "Filtro" plus the code, for example
    ''' "Filtro 12", before the usual checks run.
    ''' </summary>
    Public Sub txtnmRelatorio_Leave()

        Try
            If txtnmRelatorio.Text = "" And mskcdRelatorio.Text <> "" Then
                txtnmRelatorio.Text = "Filtro " & mskcdRelatorio.Text
            End If

            If Not supValidaCampo(txtnmRelatorio) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtnmRelatorio) Then
                Exit Sub
            End If

        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#Region " Rotinas Automaticas de Criação "

    ''' <summary>
    ''' The form passed in goes to SUControlador, and the handlers reach it through Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' mskcdRelatorio holds the filter code and txtnmRelatorio its description; trgCondicao edits
    ''' ArrayCondicao, and trgCampoBaseDadosGerador, shown inside fraCampoBaseDadosGerador, lists
    ''' ArrayCampoBaseDadosGerador.
    ''' </summary>
    Public WithEvents mskcdRelatorio As SUControls.ISUMask
    Public WithEvents cmdHide As SUControls.ISUCommandButton
    Public WithEvents fraCampoBaseDadosGerador As SUControls.ISUFrame
    Public WithEvents nmPesquisaCampo As SUControls.ISUMask
    Public WithEvents trgCampoBaseDadosGerador As SUControls.ISUGrid
    Public WithEvents trgCondicao As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtnmRelatorio As SUControls.ISUMask

#End Region

End Class
