' Maintains the destination verbas used by calculation types 5, 8 and 10 for origin verba 3239,
' stored in table VerbaVencimentoLiquido. Form_Load and the Limpa button call subLimpaForm, which
' empties the in-memory array locTabelaCampos and has subMontaGrid refill it from the database.
' The grid reads that array through its Fetch event and writes to it through CellValidate. Grava
' replaces the whole table in one transaction with one row per array entry, and Exclui deletes
' every row. Both write paths stop when eSocial_TemFichaFinanceira_FolhaPagamento returns true.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Public Class clrVerba3239Destino
    Inherits SUControlador

    ''' <summary>
    ''' Array behind the grid. subLimpaForm leaves element 0 empty, so data rows start at 1. campo1
    ''' holds the calculation type as "code-description", campo2 the destination verba code and
    ''' campo3 its description.
    ''' </summary>
    Private locTabelaCampos() As typQualquer
    ''' <summary>
    ''' Loop counter used by sbbButtonBar_Grava.
    ''' </summary>
    Private locContador As Short
    'verifica se é a primeira vez que entra no formulário
    Private locPrimeiraVez As Boolean
    ''' <summary>
    ''' Grid whose columns 1 to 3 map to campo1 to campo3; its Fetch and CellValidate events are
    ''' handled below.
    ''' </summary>
    Public WithEvents trgVerbasContaVenc As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Adds one array row per calculation type (5, 8, 10, in that order), then fills in their
    ''' destination code and description from VerbaVencimentoLiquido. It expects subLimpaForm to
    ''' have just reset the array to its single empty element.
    ''' </summary>
    Private Sub subMontaGrid()
        Dim snpTipoCalculo As DAORecordset = Nothing
        Dim snpVerbas As DAORecordset = Nothing
        Dim locIndex As Short

        ' Growing from the placeholder at 0 puts type 5 at index 1; each later ReDim adds the next
        ' index, so types 8 and 10 land at 2 and 3.
        ReDim Preserve locTabelaCampos(UBound6(locTabelaCampos, 1) + 1)

        'Atualização dos códigos de acordo com a tabela tipoCalculo
        glbSQL = "SELECT * FROM tipocalculo WHERE cdtipoCalculo = 5"

        ' A failed query ends the routine here and leaves the array partly built.
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpTipoCalculo) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' The leading "0" gives two digits before the hyphen, so code 5 becomes "05-" followed by
        ' the description. Grava later parses the text before the hyphen back into the number.
        locTabelaCampos(UBound6(locTabelaCampos, 1)).campo1 = "0" & snpTipoCalculo("cdTipoCalculo").Value & "-" & snpTipoCalculo("dsTipoCalculo").Value


        ReDim Preserve locTabelaCampos(UBound6(locTabelaCampos, 1) + 1)

        glbSQL = "SELECT * FROM tipocalculo WHERE cdtipoCalculo = 8"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpTipoCalculo) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        locTabelaCampos(UBound6(locTabelaCampos, 1)).campo1 = "0" & snpTipoCalculo("cdTipoCalculo").Value & "-" & snpTipoCalculo("dsTipoCalculo").Value


        ReDim Preserve locTabelaCampos(UBound6(locTabelaCampos, 1) + 1)

        glbSQL = "SELECT * FROM tipocalculo WHERE cdtipoCalculo = 10"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpTipoCalculo) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Code 10 already has two digits, so no "0" prefix is added.
        locTabelaCampos(UBound6(locTabelaCampos, 1)).campo1 = snpTipoCalculo("cdTipoCalculo").Value & "-" & snpTipoCalculo("dsTipoCalculo").Value


        ' The left join with coalesce keeps a stored destination code whose verba no longer exists
        ' and shows an empty description for it instead of dropping the row.
        glbSQL = " SELECT cdverbaDestino , coalesce(DsVerba , '') as DsVerba"
        glbSQL = glbSQL & " From VerbaVencimentoLiquido"
        glbSQL = glbSQL & " left join  Verba on (VerbaVencimentoLiquido.cdverbaDestino = verba.CdVerba )"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpVerbas) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Stored rows fill array entries 1, 2 and 3 in the order the query returns them, beside
        ' the calculation types already placed there.
        locIndex = 1

        While Not (snpVerbas.EOF)
            'coloca no grid
            locTabelaCampos(locIndex).campo2 = snpVerbas("cdverbaDestino").Value
            locTabelaCampos(locIndex).campo3 = snpVerbas("DsVerba").Value
            snpVerbas.MoveNext()

            locIndex = locIndex + 1
        End While

        'mostra o grid
        trgVerbasContaVenc.Rows = UBound6(locTabelaCampos, 1)
        ' Because element 0 is unused, the grid row count set from UBound equals the number of
        ' data rows, three after a full load. The cursor starts at row 1, column 1.
        trgVerbasContaVenc.RowIndex = 1
        trgVerbasContaVenc.ColumnIndex = 1

        trgVerbasContaVenc.Refresh(0)

        ' Save is enabled only when supPermiteGravacao allows it for this form;
        ' eSocial_Desabilita_Botoes_CalculoFechado then runs on the button bar.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)


    End Sub

    ''' <summary>
    ''' Runs on every paint, but the flag set at the end of Form_Load limits the focus move to the
    ''' first paint.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If locPrimeiraVez Then
                supVoltaCampo(trgVerbasContaVenc)

                locPrimeiraVez = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation and authorization, deletes every row of VerbaVencimentoLiquido unless
    ''' eSocial_TemFichaFinanceira_FolhaPagamento returns true.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo trata_erro

        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            'Inclusão campo função para exclusão
            If eSocial_TemFichaFinanceira_FolhaPagamento() Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()
            glbSQL = "DELETE FROM VerbaVencimentoLiquido"
            ' A failed delete rolls back the transaction and writes the log entry before leaving.
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUpdate, glbPlataforma, snpWork) Then
                supRollback()

                Call eSocial_LogParametrosCalculo_Grava("Verba da Conta de Vencimento Líquido", "EXC VERBAVENCIMENTOLIQUIDO ")

                Exit Sub
            End If

            supCommitTrans()
            supLimpaForm(Form)
        End If


        ' Also reached when the confirmation is declined, so the delete button ends up disabled
        ' either way.
        sbbButtonBar.Buttons("Exclui").Enabled = False
        Exit Sub

trata_erro:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' supVerificaErro decides the recovery: 1 retries the failing statement with Resume and 2
        ' clears the form; any other result just ends the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Within one transaction, deletes every row and inserts one row per array entry with origin
    ''' verba 3239, then reloads the grid from the saved data.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo erro_geral

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        'Verifica Autorização para Alterar Dados na Data Base da Empresa.

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' The transaction opens before the eSocial check, so that check's early exit has to roll
        ' it back.
        supBeginTrans()

        'Inclusão campo função para gravação
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            supRollback()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If


        glbSQL = "DELETE FROM VerbaVencimentoLiquido"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUpdate, glbPlataforma, snpWork) Then
            GoTo trata_erro
        End If

        ' Inserts indices 1 to UBound and skips the empty element 0. A row with no destination is
        ' stored as Val of campo2, so "" or "0" becomes 0.
        For locContador = 1 To UBound6(locTabelaCampos, 1)
            glbSQL = "INSERT INTO VerbaVencimentoLiquido "
            glbSQL = glbSQL & "(cdVerbaOrigem, "
            glbSQL = glbSQL & " tpCalculo,"
            glbSQL = glbSQL & " cdVerbaDestino) VALUES "
            glbSQL = glbSQL & "(" & 3239 & ","
            'pega só o tipo de Calculo .. primeo antes do hifen 
            glbSQL = glbSQL & Val(Mid(locTabelaCampos(locContador).campo1, 1, InStr(locTabelaCampos(locContador).campo1, "-") - 1)) & ","
            glbSQL = glbSQL & Val(locTabelaCampos(locContador).campo2) & ")"

            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUpdate, glbPlataforma, snpWork) Then
                GoTo trata_erro
            End If

            ' Writes one log entry per inserted row, carrying the type text before the hyphen.
            Call eSocial_LogParametrosCalculo_Grava("Verba da Conta de Vencimento Líquido", "INC VERBAVENCIMENTOLIQUIDO - " &
                                                    "cdVerbaOrigem : 3239" &
                                                    "tpCalculo : " &
                                                    Mid(locTabelaCampos(locContador).campo1, 1, InStr(locTabelaCampos(locContador).campo1, "-") - 1))

        Next locContador

        supCommitTrans()

        ' ----------------------------------------------------
        subLimpaForm()

        ' subLimpaForm, called just above after the commit, has already reloaded the grid from the
        ' saved rows. The delete button is enabled once rows have been written.
        sbbButtonBar.Buttons("Exclui").Enabled = True

        Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        supLimpaForm(Form)

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
' Reached by GoTo when the delete or an insert fails. Recovery follows supVerificaErro as in
' Exclui, and every branch leaves before erro_geral.
trata_erro:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select
' Target of On Error GoTo for runtime errors raised anywhere in the routine.
erro_geral:
        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Resets the array to just the placeholder element 0, empties the grid and rebuilds it from
    ''' the database through subMontaGrid.
    ''' </summary>
    Private Sub subLimpaForm()
        ReDim locTabelaCampos(0)
        trgVerbasContaVenc.Rows = 0
        trgVerbasContaVenc.Clear()
        trgVerbasContaVenc.Refresh(0)
        'preenche  campos do grid
        subMontaGrid()
    End Sub

    ''' <summary>
    ''' Discards unsaved grid edits by reloading from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            subLimpaForm()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the grid and sets locPrimeiraVez so that the first Form_Paint moves focus to it.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Form)


            subLimpaForm()


            Screen6.MousePointer = MousePointerConstants.vbDefault
            locPrimeiraVez = True

            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one empty array element and grows the grid to UBound rows so that the new element is
    ''' shown.
    ''' </summary>
    Private Sub subIncluiNovaLinha()
        ReDim Preserve locTabelaCampos(0 To UBound6(locTabelaCampos, 1) + 1)

        trgVerbasContaVenc.Rows = UBound6(locTabelaCampos, 1)

        trgVerbasContaVenc.Refresh(0)

    End Sub

    ''' <summary>
    ''' Lookup for column 2. It opens the shared table query listing only verbas of category 'F' and
    ''' reference 'V', ordered by description; the globals set here are the parameters
    ''' supConsultaTabela reads.
    ''' </summary>
    Public Sub trgVerbasContaVenc_ButtonClick()
        Try
            'Campo Verba
            If trgVerbasContaVenc.ColumnIndex = 2 Then
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "cdVerba @dsVerba TpCategoria TpReferencia"
                glbNomeColunas = "[Código] [Descrição] [Categoria] [Referência]"
                glbTamanhoColunas = "9 35 10 5"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT cdVerba, dsVerba,TpCategoria, TpReferencia FROM Verba "
                glbSQL = glbSQL & " WHERE tpCategoria = 'F' AND tpReferencia = 'V'"
                glbSQL = glbSQL & " order BY dsVerba"
                ' Platform 1 passes the database name; any other platform passes the ODBC connect
                ' string.
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                Call supConsultaTabela("", Nothing)

                ' An empty glbItemSelect means nothing was chosen. Otherwise the code goes into
                ' the cell, a Tab keystroke is sent, and the selection is reset to Null6 so it is
                ' not reused.
                If glbItemSelect <> "" Then
                    trgVerbasContaVenc.Text = glbItemSelect
                    modRotinas.SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand. Row indexes locTabelaCampos directly and Col 1 to 3 picks
    ''' campo1 to campo3; any other column leaves Value unchanged.
    ''' </summary>
    Public Sub trgVerbasContaVenc_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVerbasContaVenc.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locTabelaCampos(Row).campo1
                Case 2
                    Value = locTabelaCampos(Row).campo2
                Case 3
                    Value = locTabelaCampos(Row).campo3

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies an edited cell to the array. Column 1 is stored as typed. Column 2 must name an
    ''' existing verba of category 'F' and reference 'V' that no other row uses; otherwise Cancel
    ''' rejects the edit.
    ''' </summary>
    Public Sub trgVerbasContaVenc_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbasContaVenc.CellValidate
        Dim snpVerba As DAORecordset = Nothing

        Try
            If Not supValidaCampo(trgVerbasContaVenc) Then
                Exit Sub
            End If

            ' Validation is skipped while the button bar holds focus.
            If sbbButtonBar Is Form.ActiveControl6 Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    locTabelaCampos(Row).campo1 = Value
                    trgVerbasContaVenc.Refresh(0)
                    'célula da verba
                Case 2
                    ' An unknown code yields an empty description. The row then stores destination
                    ' "0" without cancelling, and Grava saves it as 0.
                    locTabelaCampos(Row).campo3 = BuscaDescricao("Verba", Value, "cdVerba", "dsVerba", "")

                    If locTabelaCampos(Row).campo3 = "" Then
                        locTabelaCampos(Row).campo2 = "0"
                        trgVerbasContaVenc.Refresh(Row)
                        Exit Sub
                    End If

                    glbSQL = "SELECT TpReferencia, TpCategoria FROM Verba "
                    glbSQL = glbSQL & " WHERE tpCategoria = 'F' AND tpReferencia = 'V'"
                    glbSQL = glbSQL & " AND cdVerba = " & Val(Value)
                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpVerba) Then
                        Exit Sub
                    End If
                    If Not snpVerba.EOF Then
                        'não permite incluir verba informada
                        If locTabelaCampos(Row).campo2 = Value Then
                            Exit Sub
                        Else

                            If Value <> "" Then
                                Dim locIndice As Short

                                ' Example: with campo2 values "120", "0", "0" and 120 typed in row
                                ' 2, row 1 matches, the message shows and Cancel is set.
                                For locIndice = 1 To UBound6(locTabelaCampos, 1)
                                    If locTabelaCampos(locIndice).campo2 = Value And Not (locIndice = Row) Then
                                        supSMsgBox("Verba já informada.", vbExclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                Next locIndice

                                locTabelaCampos(Row).campo2 = Value

                            Else
                                locTabelaCampos(Row).campo2 = Value

                            End If


                            ' Reads the description again for the accepted code.
                            locTabelaCampos(Row).campo3 = BuscaDescricao("Verba", Value, "cdVerba", "dsVerba", "")

                        End If

                    Else
                        supSMsgBox("Verba deve ser de categoria Formadora e referência valor.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' A full refresh makes every column reflect the updated array.
                    trgVerbasContaVenc.Refresh(0)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hands the owning form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
