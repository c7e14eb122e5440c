' Shows a searchable, drill-down grid of the generator's field catalogue and lets the user insert
' a field's code into a text box or drag the field out. MoveCampoBaseDadosGerador reads
' CampoBaseDadosGerador rows for six tables into the shared modComum.TabBoletim array, appends a
' fixed set of special entries, and sizes the grid to the array's upper bound. The grid reads no
' data of its own: gridCampos_Fetch pulls each cell from TabBoletim by row number, so grid row n
' is always TabBoletim(n) and slot 0 stays unused. Double-clicking a row carrying a foreign key
' replaces TabBoletim with the related table's fields, and double-clicking a keyless row while
' expanded reloads the base list. locEstrangeira and locPosicao carry that expanded state between
' clicks.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports Torravo.GP.Comum


Public Class PainelFormGeradorBarraCampos
    Inherits PainelFormBase
    ''' <summary>
    ''' Target for double-click insertion, taken from modGPLIB.glbControl at construction and again
    ''' in Show; gridCampos_DblClick writes to it only when it is a VB6TextBox.
    ''' </summary>
    Dim locControl As Object = modGPLIB.glbControl
    ''' <summary>
    ''' True while the grid shows an expanded foreign-key list instead of the base list; both
    ''' expansion branches set it and the return branch clears it.
    ''' </summary>
    Dim locEstrangeira As Boolean
    ''' <summary>
    ''' Base-list row to reselect when returning from an expanded list; the expansion branches
    ''' overwrite it with the current row only while it equals 1, the value the return branch resets
    ''' it to.
    ''' </summary>
    Dim locPosicao As Integer
    ''' <summary>
    ''' Single recordset shared by every query in this class; each user closes it before the next
    ''' query reopens it.
    ''' </summary>
    Dim snpCampoBoletim As DAORecordset

    Public Sub New(parentForm As VB6Form)
        ' Passes the panel title, placement to the right below the button bar, and fixed
        ' dimensions to the base panel; the loop below needs gridCampos to exist once this call
        ' returns.
        MyBase.New(parentForm, "Campos de Parametrização", True, Enums.PosicaoPainelForm.LadoDireitoAbaixoButtonBar, 343, 608)

        Dim i As Int16

        ' Grid columns are numbered from 1, so this walks every column, including the hidden ones.
        For i = 1 To trgCampoBoletim.Columns
            trgCampoBoletim.ColumnCellAttrs(i) = True
        Next

        ' Table name and foreign key stay fetched but hidden; gridCampos_FetchAttributes still
        ' reads column 6 through ColumnText.
        trgCampoBoletim.ColumnVisible(5) = False
        trgCampoBoletim.ColumnVisible(6) = False

        ' Loads the list at construction so the grid has rows before the panel is first shown.
        CarregarDados()

    End Sub

    Public Sub CarregarDados()

        ' Shrinking to a single unused slot lets MoveCampoBaseDadosGerador append from index 1,
        ' keeping grid row numbers equal to array indexes.
        ReDim modComum.TabBoletim(0)

        'Ler a estrutura dos dados gerador
        Call MoveCampoBaseDadosGerador()

        ' Rows stays 0 when the catalogue query cannot be opened, because
        ' MoveCampoBaseDadosGerador then exits before appending anything; the guard keeps
        ' TabBoletim(1) from being read in that case.
        If Me.trgCampoBoletim.Rows > 0 Then
            Me.trgCampoBoletim.RowIndex = 1
            ' Seeding the box with the first label makes its Change handler see a match with the
            ' current row, so no search runs.
            Me.nmPesquisaCampo.Text = modComum.TabBoletim(1).dsLabelTela
        End If
    End Sub
    ''' <summary>
    ''' Hides the panel without discarding TabBoletim, so the list and the selection survive until
    ''' Show.
    ''' </summary>
    Public Sub Hide()
        Me.Visible = False
    End Sub
    ''' <summary>
    ''' Re-reads glbControl so a double-click inserts into whichever control is current when the
    ''' panel reopens.
    ''' </summary>
    Public Sub Show()
        locControl = modGPLIB.glbControl
        Me.Visible = True

    End Sub

    ''' <summary>
    ''' Every method here reaches the grid through this name rather than through gridCampos.
    ''' </summary>
    Public ReadOnly Property trgCampoBoletim() As SUGrid
        Get
            Return Me.gridCampos
        End Get
    End Property

    Private gridCampos As SUControls.SUGrid

    ''' <summary>
    ''' Assigned in AdicionarControles, together with its Change handler.
    ''' </summary>
    Public Property nmPesquisaCampo() As SUControls.SUMask



    ''' <summary>
    ''' Incremental search, case-insensitive, on the trimmed text; the first label in array order
    ''' that starts with the text becomes the current row. For example, with TabBoletim(1)
    ''' "Admissão" and TabBoletim(2) "Salário", typing "sal" selects row 2.
    ''' </summary>
    Private Sub nmPesquisaCampo_Change()
        Try
            ' An empty box leaves the selection where it is.
            If Not nmPesquisaCampo.Text = "" Then
                ' Skips the search when the current row already shows the typed text, which is the
                ' case after gridCampos_MouseMove or CarregarDados write the label into the box.
                If UCase(modComum.TabBoletim(Me.trgCampoBoletim.RowIndex).dsLabelTela) <> UCase(Trim(nmPesquisaCampo.Text)) Then
                    ' UBound6 is the last filled index, since slot 0 is never used.
                    For i = 1 To VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)
                        ' InStr returning 1 means the label begins with the typed text; a match in
                        ' the middle of a label does not count.
                        If InStr(UCase(modComum.TabBoletim(i).dsLabelTela), UCase(Trim(nmPesquisaCampo.Text))) = 1 Then
                            ' A match beyond the grid's row count stops the search without moving
                            ' the selection.
                            If i > trgCampoBoletim.Rows Then
                                Exit Sub
                            End If
                            trgCampoBoletim.RowIndex = i
                            ' Repaints so the new current row is shown at once.
                            trgCampoBoletim.Refresh(0)
                            Exit Sub
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            ' Any error in these handlers goes to the common handler with VB.Err instead of
            ' reaching the grid's event caller.
            Call modRotinas.supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for double-clicks and, from gridCampos_CellDrag, for "Ponte" rows; insertion happens
    ''' first, so a row carrying a key is both inserted and then expanded.
    ''' </summary>
    Private Sub gridCampos_DblClick()
        Dim vNomeTabela As String
        Try

            ' Only text boxes take the code; any other remembered control goes straight to the
            ' expand-or-return logic below.
            If TypeOf locControl Is VB6TextBox Then
                Dim ctrlCampo As VB6TextBox

                ctrlCampo = locControl
                ' Appends a space, an ampersand and the field code, for example text "ABC" and
                ' code 12 give "ABC &12".
                ctrlCampo.Text = ctrlCampo.Text & " &" & CStr(modComum.TabBoletim(Me.trgCampoBoletim.RowIndex).nrCampoBoletim)

                ' Hands control back through supVoltaCampo once the text has been changed.
                Call supVoltaCampo(locControl)
            End If


            ' Return branch: while an expanded list is shown, double-clicking a row without a key
            ' restores the base list and the row that was current before expanding.
            If locEstrangeira And modComum.TabBoletim(Me.trgCampoBoletim.RowIndex).nrChaveEstrangeira = 0 Then
                ReDim modComum.TabBoletim(0)
                Call MoveCampoBaseDadosGerador()
                ' Reselects the base-list row recorded when the first expansion began.
                Me.trgCampoBoletim.RowIndex = locPosicao
                locEstrangeira = False
                locPosicao = 1
            Else

                ' Expansion branch: any positive key expands; the value 1000 is loaded by
                ' modFILTRO, and every other value names a catalogue field whose table is listed.
                If modComum.TabBoletim(Me.trgCampoBoletim.RowIndex).nrChaveEstrangeira > 0 Then

                    vNomeTabela = ""

                    If modComum.TabBoletim(Me.trgCampoBoletim.RowIndex).nrChaveEstrangeira = 1000 Then

                        ' Only the first expansion from the base list records the row, so a later
                        ' expansion inside an expanded list keeps the original return point.
                        If locPosicao = 1 Then
                            locPosicao = Me.trgCampoBoletim.RowIndex
                        End If

                        ReDim modComum.TabBoletim(0)

                        ' Fills TabBoletim from modFILTRO instead of from CampoBaseDadosGerador.
                        Call modFILTRO.CarregaCamposCadastroVariavel()

                        ' When modFILTRO adds nothing, the base list is reloaded rather than
                        ' leaving the grid empty.
                        If VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) = 0 Then
                            Call MoveCampoBaseDadosGerador()
                        End If

                        ' Row count follows the new upper bound; the grid rereads every cell
                        ' through gridCampos_Fetch.
                        Me.trgCampoBoletim.Rows = VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)
                        Me.trgCampoBoletim.RowIndex = 1
                        Me.trgCampoBoletim.Refresh(0)
                        ' Marks the expanded state, so a later double-click on a keyless row
                        ' returns to the base list.
                        locEstrangeira = True

                    Else


                        'Buscar tabela do campo para montar estrutura
                        glbSQL = "SELECT CampoBaseDadosGerador.nmTabela"
                        glbSQL = glbSQL & " FROM CampoBaseDadosGerador"
                        ' The row's key value is used as a cdCampo, and its nmTabela names the
                        ' table whose fields are listed next.
                        glbSQL = glbSQL & " WHERE CampoBaseDadosGerador.cdCampo = " & CStr(modComum.TabBoletim(Me.trgCampoBoletim.RowIndex).nrChaveEstrangeira)

                        ' If the recordset cannot be opened, the method leaves without touching
                        ' TabBoletim or the grid.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpCampoBoletim) Then
                            Exit Sub
                        End If

                        ' With no matching row, vNomeTabela stays "" and TabBoletim keeps the list
                        ' on screen.
                        If snpCampoBoletim.EOF = False Then
                            vNomeTabela = CStr(snpCampoBoletim("nmTabela").Value)

                            If locPosicao = 1 Then
                                locPosicao = Me.trgCampoBoletim.RowIndex
                            End If

                            ' Emptied here so that if the next query fails, no stale rows from the
                            ' old list remain.
                            ReDim modComum.TabBoletim(0)

                        End If

                        ' Closed before reuse, because the next query opens into the same
                        ' variable.
                        snpCampoBoletim.Close()

                        glbSQL = "SELECT CampoBaseDadosGerador.*"
                        glbSQL = glbSQL & " FROM CampoBaseDadosGerador"
                        ' Doubling apostrophes keeps a name such as O'X a single literal, 'O''X'.
                        glbSQL = glbSQL & " WHERE CampoBaseDadosGerador.nmTabela = '" & Replace(vNomeTabela, "'", "''") & "'"
                        ' Ordered by label, like the base list, so the prefix search walks labels
                        ' alphabetically.
                        glbSQL = glbSQL & " ORDER BY CampoBaseDadosGerador.dsCampo"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpCampoBoletim) Then
                            Exit Sub
                        End If

                        ' An empty result leaves the grid and locEstrangeira unchanged.
                        If Not snpCampoBoletim.EOF Then

                            If locPosicao = 1 Then
                                locPosicao = Me.trgCampoBoletim.RowIndex
                            End If

                            ' Cleared again right before filling, so the table's fields replace
                            ' whatever list was shown.
                            ReDim modComum.TabBoletim(0)

                            ' Same copy rules as MoveCampoBaseDadosGerador, without its null
                            ' checks and without the special entries.
                            Do While Not snpCampoBoletim.EOF

                                ' Append pattern used throughout: grow by one, then write every
                                ' field at the new last index.
                                ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)

                                With modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1))
                                    ' A null idRepeticao becomes an empty string rather than a
                                    ' null.
                                    .idRepeticao = If(IsNull(snpCampoBoletim("idRepeticao").Value), "", snpCampoBoletim("idRepeticao").Value)
                                End With

                                modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = CStr(snpCampoBoletim("nmTabela").Value)
                                modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = CShort(snpCampoBoletim("cdCampo").Value)
                                modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = CStr(snpCampoBoletim("dsCampo").Value)
                                modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = CStr(snpCampoBoletim("tpCampo").Value)
                                modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = CShort(snpCampoBoletim("nrTamanho").Value)
                                modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = CShort(snpCampoBoletim("nrDecimais").Value)

                                ' idConsistencia is "S" for fields carrying a key and "N" for the
                                ' rest.
                                If Val(snpCampoBoletim("cdChaveEstrangeira").Value) <> 0 Then
                                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idConsistencia = "S"
                                Else
                                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idConsistencia = "N"
                                End If

                                ' Keeping the key lets rows of this list be expanded further, up
                                ' to the row count the grid can show.
                                modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrChaveEstrangeira = CShort(snpCampoBoletim("cdChaveEstrangeira").Value)
                                modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsIdentificacaoCampo = CStr(snpCampoBoletim("nmCampo").Value)
                                modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrTabelaVariavel = 0


                                snpCampoBoletim.MoveNext()
                            Loop

                            snpCampoBoletim.Close()

                            ' The grid is resized only after the loop, so Fetch never reads an
                            ' index that does not exist yet.
                            Me.trgCampoBoletim.Rows = VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)
                            Me.trgCampoBoletim.RowIndex = 1
                            Me.trgCampoBoletim.Refresh(0)
                            locEstrangeira = True
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            Call modRotinas.supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dragging selects the cell under the pointer first, so RowIndex and ColumnIndex describe the
    ''' dragged field.
    ''' </summary>
    Private Sub gridCampos_CellDrag(Row As Integer, Col As Short)
        Try

            Me.trgCampoBoletim.RowIndex = Row
            Me.trgCampoBoletim.ColumnIndex = Col

            ' Rows of table "Ponte" are handled like a double-click, so they insert and expand
            ' instead of being dragged.
            If modComum.TabBoletim(Row).nmTabela = "Ponte" Then
                gridCampos_DblClick()
            Else
                ' Starts a drag showing the DragIcon set in AdicionarControles.
                Me.trgCampoBoletim.Drag(VBRUN.DragConstants.vbBeginDrag)
            End If
        Catch ex As Exception
            Call modRotinas.supTrataErro(VB.Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Virtual-mode cell source: Col picks the field, in the same order as the columns built in
    ''' AdicionarControles; columns outside 1 to 6 leave Value untouched.
    ''' </summary>
    Private Sub gridCampos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try
            Select Case Col
                ' Labels and types are trimmed for display; the stored values keep their spaces.
                Case 1 : Value = Trim(modComum.TabBoletim(Row).dsLabelTela)
                Case 2 : Value = Trim(modComum.TabBoletim(Row).tpCampo)
                ' Numeric fields are shown through CStr, for example size 15 becomes "15".
                Case 3 : Value = CStr(modComum.TabBoletim(Row).vlTamanhoCampo)
                Case 4 : Value = CStr(modComum.TabBoletim(Row).vlDecimaisCampo)
                Case 5 : Value = modComum.TabBoletim(Row).nmTabela
                ' The key is also the text that gridCampos_FetchAttributes compares against "0".
                Case 6 : Value = CStr(modComum.TabBoletim(Row).nrChaveEstrangeira)
            End Select
        Catch ex As Exception
            Call modRotinas.supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Highlights rows whose key is nonzero, so the user can see which rows expand on a
    ''' double-click.
    ''' </summary>
    Private Sub gridCampos_FetchAttributes(Status As SUGridCellStatusFlags, [Split] As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle)
        Try
            ' Pointing ReferenceRow at the row being painted makes ColumnText read that row
            ' instead of the current one.
            trgCampoBoletim.ReferenceRow = Row

            ' Compares the text written by gridCampos_Fetch, so a key of 0 gives "0" and keeps the
            ' default colours.
            If trgCampoBoletim.ColumnText(6) <> "0" Then
                FgColor = &H800000
                BgColor = &H80FFFF
                ' The tooltip is set on the whole key column, not on a single cell.
                trgCampoBoletim.Column(6).ToolTipText = "Dois cliques para expandir"
            End If

        Catch ex As Exception
            Call modRotinas.supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current row's label into the search box; because the label then matches the
    ''' current row, nmPesquisaCampo_Change does not move the selection.
    ''' </summary>
    Private Sub gridCampos_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            nmPesquisaCampo.Text = modComum.TabBoletim(trgCampoBoletim.RowIndex).dsLabelTela

        Catch ex As Exception
            Call modRotinas.supTrataErro(VB.Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Builds the base list: catalogue rows for six tables sorted by label, skipping rows with
    ''' missing data, followed by fixed special entries, then sizes and repaints the grid. Callers
    ''' empty TabBoletim to slot 0 first, because this method only appends.
    ''' </summary>
    Private Sub MoveCampoBaseDadosGerador()
        Dim vLinha As String = ""
        'Move campos da tabela Base para TabBoletim

        glbSQL = "SELECT CampoBaseDadosGerador.*"
        glbSQL = glbSQL & " FROM CampoBaseDadosGerador"
        ' Only these six table names are read; fields of other tables appear only through
        ' expansion.
        glbSQL = glbSQL & " Where (CampoBaseDadosGerador.nmTabela = 'Pessoa'"
        glbSQL = glbSQL & " or CampoBaseDadosGerador.nmTabela = 'Funcionario'"
        glbSQL = glbSQL & " or CampoBaseDadosGerador.nmTabela = 'FichaFinanceira'"
        glbSQL = glbSQL & " or CampoBaseDadosGerador.nmTabela = 'Sistema'"
        glbSQL = glbSQL & " or CampoBaseDadosGerador.nmTabela = 'Ponte'"
        glbSQL = glbSQL & " or CampoBaseDadosGerador.nmTabela = 'Logica')"
        glbSQL = glbSQL & " ORDER BY CampoBaseDadosGerador.dsCampo"
        ' On failure it exits before the special entries are added and before the grid is resized.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpCampoBoletim) Then
            Exit Sub
        End If

        If Not snpCampoBoletim.EOF Then
            Do While Not snpCampoBoletim.EOF
                ' Collects, for one row, the names of the required columns that are null, each
                ' prefixed with ", ".
                vLinha = ""
                If IsNull(snpCampoBoletim("dsCampo").Value) Then
                    vLinha = vLinha & ", Descrição do Campo"
                End If
                If IsNull(snpCampoBoletim("tpCampo").Value) Then
                    vLinha = vLinha & ", Tipo de campo"
                End If
                If IsNull(snpCampoBoletim("nrTamanho").Value) Then
                    vLinha = vLinha & ", Tamanho do campo"
                End If
                If IsNull(snpCampoBoletim("nrDecimais").Value) Then
                    vLinha = vLinha & ", Quantidade de decimais"
                End If
                If IsNull(snpCampoBoletim("nmCampo").Value) Then
                    vLinha = vLinha & ", Identificação do campo inexistente"
                End If

                If vLinha <> "" Then
                    ' Rows with missing data are reported and skipped, for example cdCampo 7 with
                    ' null tpCampo and nrTamanho gives "...valores inválidos em: , Tipo de campo,
                    ' Tamanho do campo".
                    supSMsgBox("Parâmetro(s) do campo " & CStr(snpCampoBoletim("cdCampo").Value) & " com valores inválidos em: " & vLinha, 48)
                Else
                    ' Only rows that pass the checks are appended, so the array stays dense and
                    ' matches grid rows one to one.
                    ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)

                    With modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1))
                        .idRepeticao = If(IsNull(snpCampoBoletim("idRepeticao").Value), "", snpCampoBoletim("idRepeticao").Value)
                    End With

                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = CStr(snpCampoBoletim("nmTabela").Value)
                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = CShort(snpCampoBoletim("cdCampo").Value)
                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = CStr(snpCampoBoletim("dsCampo").Value)
                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = CStr(snpCampoBoletim("tpCampo").Value)
                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = CShort(snpCampoBoletim("nrTamanho").Value)
                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = CShort(snpCampoBoletim("nrDecimais").Value)

                    ' A null key is treated as 0 here, so such a field is neither marked "S" nor
                    ' expandable.
                    If Val(If(IsNull(snpCampoBoletim("cdChaveEstrangeira").Value), 0, snpCampoBoletim("cdChaveEstrangeira").Value)) <> 0 Then
                        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idConsistencia = "S"
                    Else
                        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idConsistencia = "N"
                    End If

                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrChaveEstrangeira = CShort(If(IsNull(snpCampoBoletim("cdChaveEstrangeira").Value), 0, snpCampoBoletim("cdChaveEstrangeira").Value))
                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsIdentificacaoCampo = CStr(snpCampoBoletim("nmCampo").Value)
                    modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrTabelaVariavel = 0

                End If

                ' Advances in every case, reported or copied, so a bad row cannot stall the loop.
                snpCampoBoletim.MoveNext()

            Loop

        End If

        ' The special entries are appended after the sorted catalogue rows and are not sorted
        ' among them, so the prefix search reaches catalogue labels first.
        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        ' Codes in the 9000 range and 9999 are what a double-click inserts after "&" for these
        ' entries; fields not set here keep the structure's default values.
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9999
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Conteúdo Informado"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "A"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 30
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idConsistencia = "N"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.dsConteudoInformado"

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        ' From here on every special entry names CampoBaseDadosGerador as its table, unlike the
        ' entry above.
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9001
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Data do Sistema"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "D"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 10
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idConsistencia = "N"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsIdentificacaoCampo = "dtSistema"

        ' This entry and the next seven set no idConsistencia or identification, keeping the
        ' defaults of a new element.
        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9004
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Brancos"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "A"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 1
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        ' Numeric entries such as this one carry two decimals; the other numeric entries use none.
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9005
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Campo Totalizador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "N"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 15
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 2

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9006
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Número Sequêncial"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "N"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 8
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9007
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Soma Campos"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "N"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 10
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9009
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Número Sequêncial Parcial"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "N"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 8
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9010
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Número Sequêncial Registro"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "N"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 8
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        ' 9011 to 9013 are not among the codes added here; the codes simply run in the order
        ' written.
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9014
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Total de Registros"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "N"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 8
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9015
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Número de Página"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "N"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 8
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0
        ' Besides 9999 and 9001, this is the only special entry given a dsIdentificacaoCampo.
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsIdentificacaoCampo = "nrPagina"

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9016
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "Número de Registros Cab./Det./Tot."
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "N"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 8
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0

        ' From here the labels are literal XML text shown in the grid, and each entry sets
        ' idRepeticao to "N".
        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9017
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "<?xml version='1.0' encoding='UTF-8'?>"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "A"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 50
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idRepeticao = "N"

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9018
        ' Opening and closing tags are separate entries with consecutive codes, 9018 and 9019
        ' here.
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "<Subsidio>"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "A"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 30
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idRepeticao = "N"

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9019
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "</Subsidio>"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "A"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 30
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idRepeticao = "N"

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9020
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "<ElemSubsidio>"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "A"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 30
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idRepeticao = "N"

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9021
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "</ElemSubsidio>"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "A"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 30
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idRepeticao = "N"

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9022
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "<Tag Detalhe>"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "A"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 30
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idRepeticao = "N"

        ReDim Preserve modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1) + 1)
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nrCampoBoletim = 9023
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).dsLabelTela = "</Tag Detalhe>"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).tpCampo = "A"
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlTamanhoCampo = 30
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).vlDecimaisCampo = 0
        modComum.TabBoletim(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)).idRepeticao = "N"

        ' Rows equals the upper bound: with 40 valid catalogue rows plus the 18 special entries,
        ' the grid has 58 rows.
        Me.trgCampoBoletim.Rows = VB6ArrayMethods.UBound6(modComum.TabBoletim, 1)
        Me.trgCampoBoletim.RowIndex = 1
        Me.trgCampoBoletim.Refresh(0)

        ' Closed only after the grid refresh, once every value has been copied into TabBoletim.
        snpCampoBoletim.Close()

    End Sub

    ' The panel's controls, which PainelFormBase asks of every panel (AdicionarControles) and no
    ' piece of this one held: as the report fields' panel of 065 (PainelFormBarraCampos) builds
    ' them, the search box and the fields' grid, here with the six columns gridCampos_Fetch reads
    ' (label, type, size, decimals, and the table and foreign key, hidden by the constructor), each
    ' cell's attributes asked (FetchAttributes marks the expandable rows).
    Protected Overrides Sub AdicionarControles()
        ' Search box across the panel width at the top; its Change event drives
        ' nmPesquisaCampo_Change.
        Me.nmPesquisaCampo = New SUMask()
        Me.nmPesquisaCampo.Caption = "Pesquisa:"
        Me.nmPesquisaCampo.ConsiderNullAsZero = False
        Me.nmPesquisaCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' Two pixels narrower than the panel, like the grid below it.
        Me.nmPesquisaCampo.Size = New System.Drawing.Size(PainelDeObjetos.Width - 2, 19)
        Me.nmPesquisaCampo.Location = New System.Drawing.Point(0, 5)
        Me.nmPesquisaCampo.Name = "nmPesquisaCampo"
        Me.nmPesquisaCampo.TabIndex = 0
        Me.nmPesquisaCampo.BackgroundColor = PainelDeObjetos.BackColor
        Me.nmPesquisaCampo.Text = ""
        ' The Change handler is wired only now, so building the control raises no search.
        AddHandler Me.nmPesquisaCampo.Change, AddressOf nmPesquisaCampo_Change
        Me.PainelDeObjetos.Controls.Add(Me.nmPesquisaCampo)

        Dim Layout0 As New SUGridLayout()
        ' Column order must stay the same as gridCampos_Fetch's Col cases and the constructor's
        ' hidden columns 5 and 6.
        Dim locColunas = {New With {.Campo = "dsLabelTela", .Titulo = "Nome", .Largura = 34, .Alinhamento = SUGridAlignment.LeftCenter},
                          New With {.Campo = "tpCampo", .Titulo = "Tipo", .Largura = 6, .Alinhamento = SUGridAlignment.CenterCenter},
                          New With {.Campo = "vlTamanhoCampo", .Titulo = "Tam", .Largura = 5, .Alinhamento = SUGridAlignment.RightCenter},
                          New With {.Campo = "vlDecimaisCampo", .Titulo = "Dec", .Largura = 4, .Alinhamento = SUGridAlignment.RightCenter},
                          New With {.Campo = "nmTabela", .Titulo = "Tabela", .Largura = 10, .Alinhamento = SUGridAlignment.LeftCenter},
                          New With {.Campo = "nrChaveEstrangeira", .Titulo = "Chave", .Largura = 4, .Alinhamento = SUGridAlignment.RightCenter}}
        ' Each column is read-only text that requests per-cell attributes, so
        ' gridCampos_FetchAttributes can colour rows that carry a key.
        For Each locColuna In locColunas
            Dim Column As New SUGridColumn()
            Column.Alignment = locColuna.Alinhamento
            Column.ColumnType = SUGridColumnType.Text
            Column.DataType = SUGridColumnDataType.String
            Column.Editable = False
            Column.FetchAttributes = True
            Column.Field = locColuna.Campo
            Column.FontStyle = SUGridFontStyle.Regular
            Column.Header = locColuna.Titulo
            Column.HeaderAlign = SUGridAlignment.LeftCenter
            Column.HeaderFontStyle = SUGridFontStyle.Regular
            Column.VListType = SUGridVListType.None
            Column.Visible = True
            Column.Width = locColuna.Largura
            Layout0.Columns.Add(Column)
        Next

        ' The grid gets its data only through the Fetch handler wired below; it is never bound to
        ' the recordset.
        gridCampos = New SUGrid()
        ' BeginInit and EndInit bracket the property settings so the grid applies them together.
        CType(gridCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        ' Icon shown while gridCampos_CellDrag drags a field.
        gridCampos.DragIcon = My.Resources.DragIcon
        gridCampos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        gridCampos.HeaderBackColor = System.Drawing.SystemColors.Control
        gridCampos.HeaderForeColor = System.Drawing.SystemColors.ControlText
        gridCampos.HorzScrollBar = SUGridScrollBar.Automatic
        gridCampos.LineInsertType = SUGridLineInsertType.AllowBlank
        ' Top offset comes from the search box: 0 + 19 + 11 places the grid 30 pixels down.
        gridCampos.Location = New System.Drawing.Point(1, nmPesquisaCampo.Location.X + nmPesquisaCampo.Size.Height + 11)
        ' Height is the panel height minus 0 + 19 + 8, so the grid fills the rest of the panel.
        gridCampos.Size = New System.Drawing.Size(PainelDeObjetos.Size.Width - 2, (PainelDeObjetos.Size.Height) - (nmPesquisaCampo.Location.X + nmPesquisaCampo.Size.Height + 8))
        gridCampos.MarqueeStyle = SUGridMarqueeStyle.SolidCellBorder
        gridCampos.Name = "trgCampos"
        gridCampos.RemoveEmptyRowOnExit = True
        gridCampos.TabIndex = 1
        gridCampos.Layouts.Add(Layout0)
        ' Anchored on all four sides so the grid grows and shrinks with the panel.
        gridCampos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        CType(gridCampos, System.ComponentModel.ISupportInitialize).EndInit()
        ' Handlers are attached after EndInit, so initialization raises none of these events.
        AddHandler gridCampos.DblClick, AddressOf gridCampos_DblClick
        AddHandler gridCampos.CellDrag, AddressOf gridCampos_CellDrag
        AddHandler gridCampos.Fetch, AddressOf gridCampos_Fetch
        AddHandler gridCampos.FetchAttributes, AddressOf gridCampos_FetchAttributes
        AddHandler gridCampos.MouseMove, AddressOf gridCampos_MouseMove

        PainelDeObjetos.Controls.Add(gridCampos)
    End Sub

End Class
