' Maintains, for one evaluation chosen in a code field, the weight each position (Cargo) gives to
' each of that evaluation's factors. The weights are shown in a virtual grid backed by a
' two-dimensional array. Leaving the code field loads the evaluation and builds one grid column
' per factor and one row per position already linked to it. The grid's Fetch and CellValidate
' handlers then read and write that array directly. Saving deletes every AV_FatorCargo row of the
' evaluation and reinserts one row per position and factor in a transaction, while deleting only
' removes them. The print button produces a separate listing of functional indicators and their
' sequences.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrAvaliacaoCargo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the AV_Avaliacao lookup inside LeituraAvaliacao; once the query succeeds, it is closed
    ''' on both the not-found path and the found path.
    ''' </summary>
    Dim snpAvaliacao As DAORecordset
    ''' <summary>
    ''' Grid backing store indexed (field, row): field 1 is cdCargo, 2 dsCargo, 3 cdAvaliacao, and
    ''' field 3 + n holds the weight of factor code n. Row 0 is not a grid row; for factor fields it
    ''' holds the cdFator read in LeituraAvaliacao. Rows live in the second dimension because ReDim
    ''' Preserve can only resize the last dimension, and that is how rows are added and removed.
    ''' </summary>
    Dim locArrayFator(,) As Object
    ''' <summary>
    ''' Full factor names for tooltips, indexed like the first dimension of locArrayFator and always
    ''' read at row 0.
    ''' </summary>
    Dim locArrayToolTip(,) As Object
    Dim locContador As Short
    Dim locRetorno As Short

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Leitura"

    ''' <summary>
    ''' Fills locArrayFator and sizes trgFator for the code in mskcdAvaliacao, expecting the caller
    ''' to have reset both first. The outcome is signalled only through mskcdAvaliacao.Description:
    ''' it stays empty when the evaluation query fails or finds nothing, which mskcdAvaliacao_Leave
    ''' treats as not registered.
    ''' </summary>
    Private Sub LeituraAvaliacao()

        Dim snpFator As DAORecordset
        Dim locContador As Short

        mskcdAvaliacao.Description = ""

        If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                  "  FROM AV_Avaliacao " & vbCrLf & _
                                  " WHERE cdAvaliacao = " & mskcdAvaliacao.Text, 0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, TIPO_RECORDSET_FORWARD_ONLY, _
                                  glbPlataforma, snpAvaliacao) Then
            mskcdAvaliacao.Description = ""
            Exit Sub
        End If

        If Not snpAvaliacao.EOF Then
            mskcdAvaliacao.Description = snpAvaliacao("dsAvaliacao").Value
        Else
            snpAvaliacao.Close()
            Exit Sub
        End If

        snpAvaliacao.Close()

        ' Factors come ordered by cdFator, so the header columns follow the order of the codes.
        If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                  "  FROM AV_Fator  " & vbCrLf & _
                                  " WHERE cdAvaliacao = " & mskcdAvaliacao.Text & " " & vbCrLf & _
                                  " ORDER BY cdFator", 0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, TIPO_RECORDSET_FORWARD_ONLY, _
                                  glbPlataforma, snpWork) Then
            Exit Sub
        End If

        If snpWork.EOF Then
            ' With no factors the array keeps only fields 0 and 1, and the grid keeps the three
            ' columns the caller set.
            ReDim locArrayFator(1, 0)
        Else

            ' Three fixed fields plus one per factor, taken from RecordCount of this recordset;
            ' e.g. 4 factors give upper bound 7 and grid columns 4 to 7.
            ReDim locArrayFator(3 + snpWork.RecordCount, 0)

            'Cria um array separado para os tooltip
            ReDim locArrayToolTip(3 + snpWork.RecordCount, 0)

            trgFator.Columns = 3 + snpWork.RecordCount

            ' Factor columns start at 4 because the counter is incremented before each use.
            locContador = 3
            Do While Not snpWork.EOF

                locContador = locContador + 1

                locArrayFator(locContador, 0) = snpWork("cdFator").Value

                'if com não é desktop.. como não cabe para web os nomes de todos os fatores na tela, uso 
                'quebra as descrições somente uma palavra

                trgFator.ColumnIndex = locContador

                If InStr(snpWork("dsFator").Value, " ") = 0 Then
                    'Se não exister espaço no nome do fator, então mantem o nome todo
                    If supAmbienteDesktop() Then
                        CObj(trgFator).ColumnName(locContador) = snpWork("dsFator").Value
                    End If
                    'Atribui o nome de fator completo para o ToolTip
                    locArrayToolTip(locContador, 0) = snpWork("dsFator").Value

                Else
                    'Se exister espaço no nome do fator, então mantem somente uma palavra no codigo
                    If supAmbienteDesktop() Then
                        ' Mid up to the position of the first space keeps the first word with its
                        ' trailing space, e.g. "Grau de instrução" gives header "Grau "; outside
                        ' the desktop the header is not set here and only the tooltip carries the
                        ' name.
                        CObj(trgFator).ColumnName(locContador) = Mid(snpWork("dsFator").Value, 1, InStr(snpWork("dsFator").Value, " "))
                    End If
                    'Atribui o nome de fator completo para o ToolTip
                    locArrayToolTip(locContador, 0) = snpWork("dsFator").Value
                End If


                trgFator.Column(locContador).HeaderAlign = SUGridAlignment.LeftAlign
                trgFator.Column(locContador).DataType = SUGridColumnDataType.NumberDataType
                trgFator.Column(locContador).Alignment = SUGridAlignment.LeftAlign
                trgFator.Column(locContador).Editable = True
                trgFator.Column(locContador).Mask = "###0.0000"

                ' Marks the column for per-column tooltips, which trgFator_FetchToolTip serves
                ' from locArrayToolTip.
                trgFator.Column(locContador).ToolTipType = SUControls.SUGridToolTipType.SUColumn

                snpWork.MoveNext()

            Loop
        End If

        snpWork.Close()

        ' Positions linked to this evaluation through AV_FatorCargo with a blank cdFuncao, the
        ' same blank value sbbButtonBar_Grava writes; ordered by code so grid rows come in code
        ' order.
        If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                  "  FROM Cargo  " & vbCrLf & _
                                  " WHERE cdCargo IN " & vbCrLf & _
                                  "                  ( " & vbCrLf & _
                                  "                      SELECT cdCargo " & vbCrLf & _
                                  "                        FROM AV_FatorCargo " & vbCrLf & _
                                  "                       WHERE cdAvaliacao = " & mskcdAvaliacao.Text & " " & vbCrLf & _
                                  "                         AND cdFuncao    = ' '" & vbCrLf & _
                                  "                  )  " & vbCrLf & _
                                  " ORDER BY cdCargo", 0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, TIPO_RECORDSET_FORWARD_ONLY, _
                                  glbPlataforma, snpWork) Then
            Exit Sub
        End If

        Do While Not snpWork.EOF

            ' Adds one row per position; the first one lands at row 1 because this dimension
            ' starts with upper bound 0.
            ReDim Preserve locArrayFator(VB6ArrayMethods.UBound6(locArrayFator, 1), VB6ArrayMethods.UBound6(locArrayFator, 2) + 1)

            locArrayFator(1, VB6ArrayMethods.UBound6(locArrayFator, 2)) = snpWork("cdcargo").Value
            locArrayFator(2, VB6ArrayMethods.UBound6(locArrayFator, 2)) = snpWork("dsCargo").Value

            ' Reads the weights of this position by cdCargo and blank cdFuncao only, without
            ' filtering by evaluation, and stores the cdAvaliacao of the first record in field 3.
            If supCreateRecordset("SELECT * " & vbCrLf & _
                                  "  FROM AV_FatorCargo  " & vbCrLf & _
                                  " WHERE cdCargo  = " & snpWork("cdcargo").Value & "  " & vbCrLf & _
                                  "   AND cdFuncao = ' '  " & vbCrLf & _
                                  " ORDER BY cdFator", 0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, TIPO_RECORDSET_FORWARD_ONLY, _
                                  glbPlataforma, snpFator) <> 0 Then
                If Not snpFator.EOF Then
                    locArrayFator(3, VB6ArrayMethods.UBound6(locArrayFator, 2)) = snpFator("cdAvaliacao").Value
                    Do While Not snpFator.EOF
                        ' Weights are placed by factor code, not by read order: cdFator 2 goes to
                        ' field 5, matching the cdFator = field - 3 used when saving.
                        locArrayFator(3 + snpFator("cdFator").Value, VB6ArrayMethods.UBound6(locArrayFator, 2)) = snpFator("nrPesoFator").Value
                        snpFator.MoveNext()
                    Loop
                    snpFator.Close()
                End If
            End If

            snpWork.MoveNext()
        Loop

        snpWork.Close()

        ' Appends one blank row after the loaded positions for new entries; e.g. with two
        ' positions the upper bound goes from 2 to 3 and the grid shows 3 rows, the first two
        ' filled.
        ReDim Preserve locArrayFator(VB6ArrayMethods.UBound6(locArrayFator, 1), VB6ArrayMethods.UBound6(locArrayFator, 2) + 1)

        trgFator.Rows = VB6ArrayMethods.UBound6(locArrayFator, 2)

        If trgFator.Rows > 0 Then
            trgFator.ColumnIndex = 1
        End If

        ' Selects the first row only when at least one position was loaded, i.e. when the upper
        ' bound is above the 1 of the lone blank row.
        If VB6ArrayMethods.UBound6(locArrayFator, 2) > 1 Then
            trgFator.RowIndex = 1
        End If

    End Sub

#End Region

#Region "Form"

    ''' <summary>
    ''' Starts the form empty: no grid rows and a single-cell array, so Fetch has an array to read
    ''' before any evaluation is loaded.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me.Form)

            trgFator.Rows = 0

            SULibrary.supCentralizaForm(Me.Form)

            mskcdAvaliacao.Description = ""

            ReDim locArrayFator(0, 0)

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

    End Sub

#End Region

#Region "Campos"

    Public WithEvents mskcdAvaliacao As ISUMask

    ''' <summary>
    ''' Opens the shared lookup configured through the glb* globals; the chosen code comes back in
    ''' glbItemSelect.
    ''' </summary>
    Public Sub mskcdAvaliacao_ButtonClick()

        Try

            glbTituloConsulta = "Avaliação"
            glbNomeTabela = "AV_Avaliacao"
            glbCampo = "[cdAvaliacao] [dsAvaliacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "6 50"
            glbRetorno = "cdAvaliacao"
            glbSQL = "SELECT * " & vbCrLf & _
                     "  FROM AV_Avaliacao   " & vbCrLf & _
                     " ORDER BY cdAvaliacao"
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' Copies the chosen code and sends TAB to move focus out of the field as if the
                ' user had left it. It then resets glbItemSelect to Null so a later lookup does
                ' not reuse this selection.
                Me.mskcdAvaliacao.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' On leaving the code field, reloads everything for the entered evaluation; a failed
    ''' validation or an empty field leaves the current grid untouched.
    ''' </summary>
    Public Sub mskcdAvaliacao_Leave()

        Try

            If Not supValidaCampo(mskcdAvaliacao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdAvaliacao) Then
                Exit Sub
            End If

            ' Reset before reading because LeituraAvaliacao only grows the array and adds factor
            ' columns after the three fixed ones.
            ReDim locArrayFator(0, 0)

            trgFator.Rows = 0
            trgFator.Columns = 3

            Me.trgFator.Refresh(0)

            Call LeituraAvaliacao()

            ' Save and delete are enabled only when the evaluation exists, and then only as far as
            ' the user's permissions allow.
            If mskcdAvaliacao.Description = "" Then
                supSMsgBox("Avaliação não cadastrada.", MsgBoxStyle.Exclamation)
                Me.sbbButtonBar.Buttons("Grava").Enabled = False
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
                supVoltaCampo(mskcdAvaliacao)
            Else
                Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            End If

            ' The field is locked on both outcomes; sbbButtonBar_Limpa is the handler here that
            ' enables it again, so the grid stays tied to this evaluation until then.
            mskcdAvaliacao.Enabled = False

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

#End Region

#Region "Grid"

    Public WithEvents trgFator As ISUGrid

    ''' <summary>
    ''' Lookup for the position column only: it lists positions with no AV_FatorCargo row in any
    ''' evaluation, so a position already used elsewhere is not offered.
    ''' </summary>
    Public Sub trgFator_ButtonClick()

        Try

            Select Case trgFator.ColumnIndex
                Case 1
                    glbTituloConsulta = "Cargo"
                    glbNomeTabela = "Cargo"
                    glbCampo = "[cdCargo] [dsCargo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "cdCargo"
                    glbSQL = "SELECT * " & vbCrLf & _
                             "  FROM Cargo   " & vbCrLf & _
                             " WHERE cdCargo NOT IN " & vbCrLf & _
                             "                     ( " & vbCrLf & _
                             "                        SELECT cdCargo " & vbCrLf & _
                             "                          FROM AV_FatorCargo" & vbCrLf & _
                             "                     )  " & vbCrLf & _
                             " ORDER BY cdCargo"
                    glbNomeDatabase = ""

                    glbConnect = glbDatabaseEmpresaODBC.Connect
            End Select

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' supTGItemSelect writes the selection into the grid, and TAB moves focus on from
                ' the cell.
                supTGItemSelect(trgFator)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Removes array row Row by shifting every later row up one and dropping the last, then resyncs
    ''' the grid row count. E.g. with rows 1 to 3, deleting row 2 copies row 3 into row 2 and drops
    ''' the upper bound to 2. Ignored while delete is disabled, that is, unless an evaluation is
    ''' loaded and deletion is permitted.
    ''' </summary>
    Public Sub trgFator_RowDelete(ByVal Row As Integer)

        Dim locContador As Short
        Dim locRetorno As Short

        Try

            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If

            For locContador = Row + 1 To VB6ArrayMethods.UBound6(locArrayFator, 2)
                ' Copies fields 1 and up; field 0 is not shifted.
                For locRetorno = 1 To VB6ArrayMethods.UBound6(locArrayFator, 1)
                    locArrayFator(locRetorno, locContador - 1) = locArrayFator(locRetorno, locContador)
                Next
            Next

            ReDim Preserve locArrayFator(VB6ArrayMethods.UBound6(locArrayFator, 1), VB6ArrayMethods.UBound6(locArrayFator, 2) - 1)

            trgFator.Rows = VB6ArrayMethods.UBound6(locArrayFator, 2)

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Virtual-grid read: the grid column number is used directly as the field index of
    ''' locArrayFator and the grid row as its row index, with surrounding blanks trimmed.
    ''' </summary>
    Public Sub trgFator_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgFator.Fetch

        Try

            Select Case col
                Case 1
                    Value = Trim(locArrayFator(1, Row))
                Case 2
                    Value = Trim(locArrayFator(2, Row))
                Case 3
                    Value = Trim(locArrayFator(3, Row))
                Case Else
                    Value = Trim(locArrayFator(col, Row))
            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Every column reads the full factor name stored at row 0 of locArrayToolTip, so all rows of a
    ''' column show the same tooltip; only factor columns 4 and up are ever given a name.
    ''' </summary>
    Public Sub trgFator_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String)

        Try

            Select Case col
                Case 4
                    Value = locArrayToolTip(col, 0)
                Case 5
                    Value = locArrayToolTip(col, 0)
                Case Else
                    Value = locArrayToolTip(col, 0)
            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Always appends a blank row at the end of the array, whatever Row is, and grows the grid to
    ''' match.
    ''' </summary>
    Public Sub trgFator_RowInsert(ByVal Row As Integer)

        Try

            ReDim Preserve locArrayFator(VB6ArrayMethods.UBound6(locArrayFator, 1), VB6ArrayMethods.UBound6(locArrayFator, 2) + 1)

            trgFator.Rows = VB6ArrayMethods.UBound6(locArrayFator, 2)
            trgFator.Refresh(0)

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Validates edits and writes them into locArrayFator. In the position column a blank is
    ''' accepted, and a code already on another row is rejected. The code must also exist in Cargo,
    ''' and any weights the position already has must belong to this evaluation, in which case they
    ''' are loaded into the row. Setting Cancel rejects the edit, and HOME is sent each time.
    ''' </summary>
    Public Sub trgFator_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFator.CellValidate

        Dim locContador As Short
        Dim snpFator As DAORecordset

        Try

            If Not supValidaCampo(trgFator) Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    If Value = "" Then
                        Exit Sub
                    End If

                    For locContador = 1 To VB6ArrayMethods.UBound6(locArrayFator, 2)
                        ' Compares against every row except the one being edited, so re-entering
                        ' the same code on its own row passes.
                        If locArrayFator(1, locContador) = Value And locContador <> Row Then
                            supSMsgBox("Cargo já informado.", MsgBoxStyle.Exclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                              "  FROM Cargo " & vbCrLf & _
                                              " WHERE cdCargo = " & Value, 0, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, TIPO_RECORDSET_FORWARD_ONLY, _
                                              glbPlataforma, snpFator) Then
                        supSMsgBox("Erro de leitura do cargo.", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The description is filled in here even if the later weight check rejects the
                    ' code.
                    If Not snpFator.EOF Then
                        locArrayFator(2, Row) = snpFator("dsCargo").Value
                    Else
                        locArrayFator(2, Row) = ""
                        supSMsgBox("Cargo não cadastrado.", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    snpFator.Close()

                    'Se o cargo já tiver sido informado na avaliação, carrega o array com as informações do cargo.
                    If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                              "  FROM AV_FatorCargo " & vbCrLf & _
                                              " WHERE cdCargo  = " & Value & " " & vbCrLf & _
                                              "   AND cdFuncao = ' ' " & vbCrLf & _
                                              " ORDER BY cdFator", 0, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, TIPO_RECORDSET_FORWARD_ONLY, _
                                              glbPlataforma, snpFator) Then
                        supSMsgBox("Erro de leitura do fator.", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Only the first record's cdAvaliacao is compared; with no records the
                    ' position is new to every evaluation, and the row's weight fields keep their
                    ' current values.
                    If Not snpFator.EOF Then
                        If snpFator("cdAvaliacao").Value = mskcdAvaliacao.Text Then
                            locArrayFator(3, Row) = snpFator("cdAvaliacao").Value
                            Do While Not snpFator.EOF
                                locArrayFator(3 + snpFator("cdFator").Value, Row) = snpFator("nrPesoFator").Value
                                snpFator.MoveNext()
                            Loop
                            snpFator.Close()
                        Else
                            supSMsgBox("O Cargo " & Value & " foi informado na Avaliação " & snpFator("cdAvaliacao").Value & ".", MsgBoxStyle.Exclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            snpFator.Close()
                            Exit Sub
                        End If
                    End If

                    ' The code is stored only after every check passes, so rejected codes never
                    ' reach the array.
                    locArrayFator(1, Row) = Value

                    Me.trgFator.Refresh(Me.trgFator.RowIndex)
                ' Any other column, including the factor weights, is stored as the raw text the
                ' grid passed.
                Case Else
                    locArrayFator(col, Row) = Value
                    Me.trgFator.Refresh(Me.trgFator.RowIndex)
            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

#End Region

#Region "Gravação"

    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Deletes all position weights of the loaded evaluation after confirmation and authorization.
    ''' The inner Try rolls back and rethrows so the outer one reports the error. Finally restores
    ''' the cursor, even on the Exit Sub paths.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        If supConfirmaExclusao() Then

            Try

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                Try

                    supBeginTrans()

                    If Not supCreateRecordset("DELETE FROM AV_FatorCargo  " & vbCrLf & _
                                              " WHERE cdAvaliacao = " & mskcdAvaliacao.Text, 0, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, TIPO_RECORDSET_APPEND, _
                                              glbPlataforma) Then
                        supRollback()
                        SaidaGravacaoExclusao()
                        Exit Sub
                    End If

                    ' The form is cleared before the commit; if the commit throws, the inner Catch
                    ' still rolls back.
                    Limpa_form()

                    supCommitTrans()

                Catch ex As Exception
                    supRollback()
                    Throw
                End Try

                SaidaGravacaoExclusao()

                Exit Sub

            Catch ex As Exception

                supTrataErro(Err, vbNullString)

            Finally

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Common ending for save and delete, reached on both failure and success. It clears the form,
    ''' restores the cursor and disables Save and Delete until an evaluation is loaded again.
    ''' </summary>
    Private Sub SaidaGravacaoExclusao()
        supLimpaForm(Me.Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Me.sbbButtonBar.Buttons("Grava").Enabled = False
        Me.sbbButtonBar.Buttons("Exclui").Enabled = False
    End Sub

    ''' <summary>
    ''' Saves by replacement: it deletes every AV_FatorCargo row of the evaluation, then inserts one
    ''' row per filled position and factor field. Everything runs inside one transaction, and any
    ''' failed statement or exception triggers a rollback.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim locContador As Short
        Dim locRetorno As Short

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Try

                supBeginTrans()

                If Not supCreateRecordset("DELETE FROM AV_FatorCargo" & vbCrLf & _
                                          " WHERE cdAvaliacao = " & mskcdAvaliacao.Text, 0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, TIPO_RECORDSET_APPEND, _
                                          glbPlataforma) Then
                    supRollback()
                    SaidaGravacaoExclusao()
                    Exit Sub
                End If

                For locContador = 1 To VB6ArrayMethods.UBound6(locArrayFator, 2)
                    ' Rows with no position code, such as the trailing blank row, are skipped.
                    If locArrayFator(1, locContador) <> "" Then

                        ' The field index maps back to the factor code as locRetorno - 3, e.g.
                        ' field 4 is cdFator 1; each weight is converted to the American number
                        ' format for the SQL literal.
                        For locRetorno = 4 To VB6ArrayMethods.UBound6(locArrayFator, 1)
                            If Not supCreateRecordset("INSERT INTO AV_FatorCargo " & vbCrLf & _
                                                      "            ( " & vbCrLf & _
                                                      "               cdCargo" & vbCrLf & _
                                                      "               ,cdFuncao" & vbCrLf & _
                                                      "               ,cdAvaliacao" & vbCrLf & _
                                                      "               ,cdFator" & vbCrLf & _
                                                      "               ,nrPesoFator" & vbCrLf & _
                                                      "            ) " & vbCrLf & _
                                                      "       VALUES" & vbCrLf & _
                                                      "            ( " & vbCrLf & _
                                                      "               " & locArrayFator(1, locContador) & vbCrLf & _
                                                      "               ,' ' " & vbCrLf & _
                                                      "               ," & mskcdAvaliacao.Text & vbCrLf & _
                                                      "               ," & locRetorno - 3 & vbCrLf & _
                                                      "               ," & supConverteNumeroFormatoAmericano(locArrayFator(locRetorno, locContador)) & vbCrLf & _
                                                      "            )", 0, _
                                                      glbDataBaseEmpresa, _
                                                      glbDatabaseEmpresaODBC, TIPO_RECORDSET_APPEND, _
                                                      glbPlataforma) Then
                                supRollback()
                                SaidaGravacaoExclusao()
                                Exit Sub
                            End If
                        Next
                    End If
                Next

                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            SaidaGravacaoExclusao()

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Prints the listing of functional indicators and their sequences through report 213; it does
    ''' not use the evaluation being edited.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim snpImprime As DAORecordset

        Dim locSQL As String
        Dim locCodigoIndicador As String

        Try

            locSQL = " SELECT IndicadorFuncional.cdIndicador" & _
                            "," & "IndicadorFuncional.dsIndicador" & _
                            "," & "IndicadorFuncionalSequencia.nrSequencia" & _
                            "," & "IndicadorFuncionalSequencia.dsSequencia  " & _
                     " FROM IndicadorFuncional, IndicadorFuncionalSequencia   " & _
                     " WHERE IndicadorFuncional.cdIndicador = IndicadorFuncionalSequencia.cdIndicador   " & _
                     " ORDER BY IndicadorFuncional.CdIndicador, IndicadorFuncionalSequencia.nrSequencia "

            If Not supCreateRecordset(locSQL, 0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, TIPO_RECORDSET_FORWARD_ONLY, _
                                      glbPlataforma, snpImprime) Then
                Exit Sub
            End If

            If snpImprime.EOF Then
                supSMsgBox("Tabela vazia.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Header parameters are the company name and glbDtRef formatted as mm/yyyy, each
            ' wrapped in <@ @>.
            If Not supInicializaRelatorio(213, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Exit Sub
            End If

            ' Starts as a single space so the first record's code differs from it and opens the
            ' first group.
            locCodigoIndicador = " "

            Do While Not snpImprime.EOF

                ' Stops reading once the report is cancelled; the report is still finalized after
                ' the loop.
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' Group break: a blank line is printed, then the indicator code and description
                ' appear on the first sequence line only, and later lines of the same indicator
                ' leave columns 1 to 3 blank.
                If locCodigoIndicador <> snpImprime("cdIndicador").Value Then
                    supImprimeLinha(" ", "")  'Salta uma linha antes do indicador funcional
                    locCodigoIndicador = snpImprime("cdIndicador").Value
                    glbColunas(1).dsTexto = snpImprime("cdIndicador").Value
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = snpImprime("dsIndicador").Value
                Else
                    glbColunas(1).dsTexto = " "
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = " "
                End If

                glbColunas(4).dsTexto = " "
                ' The sequence number is padded to four digits, e.g. 7 becomes "0007-" followed by
                ' its description.
                glbColunas(5).dsTexto = VB6Methods.Format6(snpImprime("nrSequencia").Value, "0000", 0, 0) & "-" & snpImprime("dsSequencia").Value

                supMontaImprimeLinhaDetalhe()

                snpImprime.MoveNext()

            Loop

            supFinalizaRelatorio(Nothing)

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        Finally

            ' Closed in Finally so the recordset is released both at the normal end and on the
            ' early exits after it was opened.
            snpImprime.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Unlike Limpa_form alone, this also unlocks the code field so another evaluation can be
    ''' entered.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdAvaliacao.Enabled = True

            Limpa_form()

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the form to its post-load state: empty code, single-cell array and a grid with only
    ''' the three fixed columns. Save and Delete are disabled and focus goes back to the code field.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            mskcdAvaliacao.Text = ""
            mskcdAvaliacao.Description = ""
            ReDim locArrayFator(0, 0)
            trgFator.Rows = 0
            trgFator.Columns = 3

            trgFator.Refresh(0)

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            supVoltaCampo(mskcdAvaliacao)

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub


#End Region

End Class
