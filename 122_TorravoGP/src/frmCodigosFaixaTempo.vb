' Lets the user edit the list of time-band codes tied to one record, identified by PKID, in a grid
' driven by a clsGridData wrapper. The caller's PKID, CDTIPOMOVIMENTO and FuncionarioDemitido
' values are read by the load, save and delete routines, so they must be set before the form
' loads. Form_Load builds the columns, then CarregaDados fills the rows through
' clsCodigosFaixaTempo. Cell validation checks each code against the other rows and looks up its
' description in FAIXATEMPO. OK saves every row inside a transaction and Exclui deletes them, and
' rows whose IN_SITUACAO is -1 are highlighted, locked and block deletion.
Imports SULibrary

Public Class frmCodigosFaixaTempo
    ''' <summary>
    ''' Key used by Consulta to load the rows, and written into FK_HISTORICO_TEMPO_SERVICO_REVERSAO
    ''' of the first row before Grava or Exclui.
    ''' </summary>
    Private PKID As Integer
    ''' <summary>
    ''' When this is 4, OK also checks the first row's CD_FAIXA with VerificaParametrosLei17320
    ''' before saving.
    ''' </summary>
    Private CDTIPOMOVIMENTO As Integer

    ''' <summary>
    ''' Declared WithEvents so the ClickButton and ValidateCell handlers below are wired; the
    ''' instance is only created in subInicializaGrid, so that must run before anything touches
    ''' Dados.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' When True, CarregaDados turns off the OK and Exclui buttons and grid editing, and the
    ''' lookup-button and row-change handlers return at once.
    ''' </summary>
    Dim glfidfuncionarioDemitido As Boolean

    Public WriteOnly Property FuncionarioDemitido() As Boolean
        Set(ByVal value As Boolean)
            glfidfuncionarioDemitido = value
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so the value arrives as Object and is converted to Integer on
    ''' assignment.
    ''' </summary>
    Public WriteOnly Property setPKID()
        Set(ByVal value)
            PKID = value
        End Set
    End Property

    Public WriteOnly Property setCDTIPOMOVIMENTO()
        Set(ByVal value)
            CDTIPOMOVIMENTO = value
        End Set
    End Property

    ''' <summary>
    ''' Empties Dados, lets Consulta refill it for PKID, and rewinds to the first row before the
    ''' grid is redrawn. The buttons and grid permissions depend on the dismissed-employee flag.
    ''' </summary>
    Sub CarregaDados()
        Dim Criterio As New clsCodigosFaixaTempo

        glfGrid.Dados.DeleteAll()
        Criterio.Consulta(PKID, glfGrid.Dados)
        glfGrid.Dados.MoveFirst()

        If glfidfuncionarioDemitido Then
            sbbButtonBar.ButtonEnabled("OK") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            glfGrid.PermiteExcluirRegistros = False
            glfGrid.PermiteInserirRegistros = False
            glfGrid.Editavel = False

            trgFaixasTempo.Editable = True
        Else
            sbbButtonBar.ButtonEnabled("OK") = True
            sbbButtonBar.ButtonEnabled("Exclui") = True
            trgFaixasTempo.Editable = True
        End If

        ' Redraws the grid from Dados only after the permission flags are set, so the display
        ' reflects them.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Returns dsFaixa for the given code, or "" when the query does not succeed or finds no row;
    ''' callers treat "" as an unregistered band.
    ''' </summary>
    Private Function funBuscaDescrFaixaTempo(parCodFaixa As Short) As String

        Dim criterio As String
        Dim retorno As String

        criterio = "SELECT dsFaixa FROM FAIXATEMPO WHERE cdFaixa = " & parCodFaixa
        retorno = ""

        ' Not of the result equals 0 only when the call returns True (-1), so the value is read
        ' only on success, and it is read from the shared glbSnapShot.
        If (Not supCreateRecordset(criterio, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                retorno = glbSnapShot("dsFaixa").Value
            End If
        End If

        funBuscaDescrFaixaTempo = retorno
    End Function


    ''' <summary>
    ''' The grid has to be built before CarregaDados, because CarregaDados works on glfGrid.Dados.
    ''' Any exception goes to supTrataErro.
    ''' </summary>
    Private Sub Form_Load()
        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me)

            Call subInicializaGrid()

            trgFaixasTempo.Clear()

            trgFaixasTempo.Editable = True

            Call CarregaDados()

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Defines four columns. Two hidden ones carry the foreign key and the row status, the code
    ''' column is editable and has a lookup button, and the description column is read-only and
    ''' filled by validation.
    ''' </summary>
    Private Sub subInicializaGrid()

        Dim coluna As clsGridColumn

        trgFaixasTempo.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = trgFaixasTempo
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False

        ' Hidden holder for the parent key, which is filled from PKID when saving or deleting.
        glfGrid.AdicionaColuna("FK_HISTORICO_TEMPO_SERVICO_REVERSAO", enuGridColumnType.gridText, "")
        coluna = glfGrid.ColunaPorNome("FK_HISTORICO_TEMPO_SERVICO_REVERSAO")
        With coluna
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
            .Largura = 7
        End With


        ' Hidden status column; a value of -1 marks a row as locked for editing and deletion.
        glfGrid.AdicionaColuna("IN_SITUACAO", enuGridColumnType.gridText, "")
        coluna = glfGrid.ColunaPorNome("IN_SITUACAO")
        With coluna
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With

        ' SaiVazio True lets the user leave the cell empty; the lookup button raises ClickButton
        ' for this column.
        glfGrid.AdicionaColuna("CD_FAIXA", enuGridColumnType.gridNumerico, "Código")
        coluna = glfGrid.ColunaPorNome("CD_FAIXA")
        With coluna
            .SaiVazio = True
            .SaiZerado = False
            .Editavel = True
            .Obrigatorio = False
            .Tamanho = 4
            .Largura = 10
            .AlinhamentoTitulo = SUControls.SUGridAlignment.aRight
            .AlinhamentoConteudo = SUControls.SUGridAlignment.aRight
            .ExibirBotaoConsulta = True
        End With


        ' Filled only by glfGrid_CellValidate from the FAIXATEMPO lookup.
        glfGrid.AdicionaColuna("DS_FAIXA_TEMPO", enuGridColumnType.gridNumerico, "Descrição")
        coluna = glfGrid.ColunaPorNome("DS_FAIXA_TEMPO")
        With coluna
            .Editavel = False
            .Obrigatorio = False
            .Tamanho = 20
            .Largura = 20
            .AlinhamentoTitulo = SUControls.SUGridAlignment.aLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.aLeft
        End With

        glfGrid.Atualiza()

        'Atualiza Grid
        glfGrid.MontaGrid()

    End Sub


    ''' <summary>
    ''' Fills the global lookup parameters, then opens supConsultaTabela. A chosen code comes back
    ''' in glbItemSelect, is written to the row and active cell, and glbItemSelect is reset to Null6
    ''' so a later lookup does not reuse it.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton

        Try
            If glfidfuncionarioDemitido Then
                Exit Sub
            End If

            Select Case ColumnName
                Case "CD_FAIXA"

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Faixa de Tempo"

                    glbNomeTabela = "FaixaTempo"
                    glbCampo = "cdFaixa @dsFaixa"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "10 50"
                    glbRetorno = "cdFaixa"
                    glbSQL = "SELECT * from FaixaTempo ORDER BY dsFaixa"

                    supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then
                        glfGrid.Dados.Fields(ColumnName).AsInteger = glbItemSelect
                        glfGrid.Atualiza()
                        glfGrid.PreencheCelulaAtiva(glbItemSelect)
                        ' Sends TAB to move focus off the cell after the code has been filled in.
                        modRotinas.SendKeys("{TAB}", True)
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Rules for CD_FAIXA: an empty value passes, and 0 means "Todas" and is allowed only in row 1.
    ''' Any other code is rejected when the first row holds 0, when another row already holds it, or
    ''' when FAIXATEMPO has no description for it. For example, typing 5 in row 2 while row 3
    ''' already holds 5 shows "já informado" and sets Cancel.
    ''' </summary>
    Private Sub glfGrid_CellValidate(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Dim DsFaixa As String
        DsFaixa = ""

        Try
            glfGrid.Dados.Index = Row

            Select Case ColumnName

                Case "CD_FAIXA"
                    If Value = "" Then
                        Exit Sub
                    Else

                        If Value = "0" Then
                            If Row <> 1 Then
                                supSMsgBox("Este código deve ser único na tabela.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                            DsFaixa = "Todas"
                        Else

                            glfGrid.Dados.MoveFirst()
                            ' After MoveFirst, Index is the first row, so this rejects any other
                            ' row while the first row carries the "all bands" code 0.
                            If (Row <> glfGrid.Dados.Index And glfGrid.Dados.Fields("CD_FAIXA").AsInteger = 0) Then
                                supSMsgBox("O código informado já esta contido em outro código.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If

                            Do While Not glfGrid.Dados.EOF
                                If glfGrid.Dados.Index <> Row Then
                                    ' Value is a String compared with an Integer, so VB converts
                                    ' it before comparing.
                                    If glfGrid.Dados.Fields("CD_FAIXA").AsInteger = Value Then
                                        supSMsgBox("Código de Faixa de Tempo já informado.", vbExclamation + vbOKOnly)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                                glfGrid.Dados.MoveNext()
                            Loop


                            DsFaixa = funBuscaDescrFaixaTempo(Value)
                        End If

                        If DsFaixa = "" Then
                            supSMsgBox("Faixa de Tempo não cadastrada.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If

                        ' The duplicate scan left the cursor at EOF, so the row is selected again
                        ' before the code and description are written.
                        glfGrid.Dados.Index = Row
                        glfGrid.Dados.Fields("CD_FAIXA").AsInteger = Value
                        glfGrid.Dados.Fields("DS_FAIXA_TEMPO").AsString = DsFaixa
                        glfGrid.Atualiza()

                    End If
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when any row has IN_SITUACAO -1, and True otherwise, including for an empty
    ''' grid. The cursor is left on the matching row or at EOF.
    ''' </summary>
    Private Function funValidaExclusao() As Boolean
        glfGrid.Dados.MoveFirst()

        funValidaExclusao = True
        Do While Not glfGrid.Dados.EOF
            If glfGrid.Dados.Fields("IN_SITUACAO").AsInteger = -1 Then
                funValidaExclusao = False
                Exit Do
            End If
            glfGrid.Dados.MoveNext()
        Loop
    End Function

    ''' <summary>
    ''' Refuses when a locked row exists. Otherwise it stamps PKID on the first row, calls Exclui on
    ''' all of Dados inside a transaction, clears the form and leaves one blank row for new input.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim Criterio As New clsCodigosFaixaTempo

        On Error GoTo Trata_Erro

        If Not funValidaExclusao() Then
            supSMsgBox("O código foi utilizado para contagem de Tempo de Serviço.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        supBeginTrans()

        glfGrid.Dados.MoveFirst()
        glfGrid.Dados.Fields("FK_HISTORICO_TEMPO_SERVICO_REVERSAO").Value = PKID

        If Not Criterio.Exclui(glfGrid.Dados) Then
            supRollback()
        End If

        supCommitTrans()

        Call supLimpaForm(Me)

        trgFaixasTempo.Clear()
        glfGrid.Dados.DeleteAll()
        glfGrid.Dados.Insert()

        Exit Sub
' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 clears the
' form, and anything else only restores the mouse pointer.
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
            Case Else
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select


    End Sub

    ''' <summary>
    ''' Routes the button bar's OK and Cancel names to their handlers; other event names are
    ''' ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento
                Case "OK"
                    Call cmdOK_Click()
                Case "Cancel"
                    Call cmdCancel_Click()
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdCancel_Click()
        Try
            Call supFechaForm()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves only when the active button is authorised. The PKID stamp and the movement-type-4
    ''' check both use the first row, and a failed check rolls back and leaves the form open. On
    ''' success, Grava writes all rows and the form closes.
    ''' </summary>
    Private Sub cmdOK_Click()
        Dim Criterio As New clsCodigosFaixaTempo

        On Error GoTo Trata_Erro

        If Not (supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name)) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        glfGrid.Dados.MoveFirst()
        glfGrid.Dados.Fields("FK_HISTORICO_TEMPO_SERVICO_REVERSAO").Value = PKID

        If CDTIPOMOVIMENTO = 4 And Not Criterio.VerificaParametrosLei17320(glfGrid.Dados.Fields("CD_FAIXA").AsInteger) Then
            supSMsgBox("A faixa escolhida não pertence as faixas parametrizadas para a lei 173/20.", vbOKOnly + vbExclamation)
            supRollback()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        If Not Criterio.Grava(glfGrid.Dados) Then
            supRollback()
        End If

        supCommitTrans()

        Call supFechaForm()

        Exit Sub
' Same error policy as in the delete handler: 1 resumes, 2 clears the form, and anything else
' restores the pointer.
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
            Case Else
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Paint callback for each cell. Rows with IN_SITUACAO -1 are drawn with foreground 0 and
    ''' background &amp;H80FFFF. Unless the employee is dismissed, the grid is locked while the
    ''' cursor is on such a row, and a blank row is appended when this is the row whose number
    ''' equals Dados.Count, so there is always a free row to type in.
    ''' </summary>
    Private Sub trgFaixasTempo_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgFaixasTempo.FetchAttributes
        Try
            glfGrid.Dados.Index = Row

            If glfGrid.Dados.Fields("IN_SITUACAO").AsInteger = -1 Then

                trgFaixasTempo.ReferenceRow = Row
                FgColor = 0
                BgColor = &H80FFFF

                If Not glfidfuncionarioDemitido Then
                    If trgFaixasTempo.RowIndex = Row Then
                        trgFaixasTempo.Editable = False
                    End If
                    If glfGrid.Dados.Count = Row Then
                        glfGrid.Dados.Insert()
                        glfGrid.Atualiza()
                    End If
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Makes the grid editable again when the user moves off a locked row; this is skipped for
    ''' dismissed employees so read-only mode is kept.
    ''' </summary>
    Private Sub trgFaixasTempo_RowChange() Handles trgFaixasTempo.RowChange
        Try
            If glfidfuncionarioDemitido Then
                Exit Sub
            End If

            glfGrid.Dados.Index = trgFaixasTempo.RowIndex

            If glfGrid.Dados.Fields("IN_SITUACAO").AsInteger = -1 Then
                trgFaixasTempo.Editable = False
            Else
                trgFaixasTempo.Editable = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
