' Keeps, for each competence month, calculation type and calculation sequence, the list of pay
' items (verbas) that fall under each of eight fixed payslip totals. These are stored as rows of
' the ContraChequeIntranetVerba table, keyed by date, type, sequence, item number and verba code.
' Once the month, type and sequence are chosen, either typed in or picked from a lookup,
' CarregaGrid loads every stored verba for that key into locArrayVerbas and unlocks the two grids.
' The left grid lists the totals; selecting a row copies that total's verbas into locArrayMostra,
' which the right grid edits, and leaving the row merges the edits back. Saving deletes all rows
' for the key and re-inserts the merged list in one transaction, deleting removes them, and both
' end by clearing the form.
Imports SULibrary
Imports VBLibrary

Public Class clrParametroContraChequeIntranetVerbas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Numeric calculation-type code of the chosen type entry, set by cboTpCalculoApurarCodigo or
    ''' by the lookup, and written into every query as tpCalculo.
    ''' </summary>
    Private locTpCalculo As Short
    Private LocInIncluir As Boolean

    ''' <summary>
    ''' Labels of the eight totals at indexes 1 to 8, with index 0 left empty. A total's index is
    ''' both its row in trgBases and the nrItem stored with its verbas.
    ''' </summary>
    Private locArrayBases(8) As Object
    ''' <summary>
    ''' Every verba loaded or edited for the current key, each tagged with the total it belongs to.
    ''' Slot 0 is the placeholder left by ReDim (0), so real entries start at 1.
    ''' </summary>
    Private locArrayVerbas() As VerbasContraChequeIntranet
    ''' <summary>
    ''' Verbas of the total selected in trgBases only, in grid order; grid row n reads entry n.
    ''' </summary>
    Private locArrayMostra() As VerbasContraChequeIntranet
    ''' <summary>
    ''' Scratch buffer used while rebuilding locArrayVerbas.
    ''' </summary>
    Private locArrayWork() As VerbasContraChequeIntranet

    ''' <summary>
    ''' Row of trgBases whose verbas are held in locArrayMostra; 0 means no total has been picked
    ''' since the grid was loaded or cleared.
    ''' </summary>
    Private locIndex As Short

#Region "Declaraçőes"

    Public WithEvents trgBases As SUControls.ISUGrid
    Public WithEvents mskDtCompetencia As SUControls.ISUMask
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgVerbas As SUControls.ISUGrid
    Public WithEvents Label4 As SUControls.ISULabel
    Public WithEvents Label1 As SUControls.ISULabel
    Public WithEvents lbldsBase As SUControls.ISULabel

#End Region

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' One verba link: nrItem is the total's index in locArrayBases, cdverba the verba code and
    ''' dsVerba its description read from the Verba table.
    ''' </summary>
    Friend Structure VerbasContraChequeIntranet
        Dim nrItem As Short
        Dim cdverba As Short
        Dim dsVerba As String
    End Structure

    ''' <summary>
    ''' Writes the shown total's edits back into locArrayVerbas. It keeps every entry of the other
    ''' totals, then appends the shown total's entries, so that total's entries move to the end.
    ''' With no total selected there is nothing to write back.
    ''' </summary>
    Private Sub AtualizaArrayVerbas()
        If locIndex = 0 Then Exit Sub

        ReDim locArrayWork(0)

        ' Example: entries tagged 1, 2, 2, 3 with locIndex 2 keep the 1 and the 3, and the current
        ' grid rows are appended after them, replacing both old 2s.
        For u As Short = 1 To VB6ArrayMethods.UBound6(locArrayVerbas, 1)
            If locArrayVerbas(u).nrItem <> locIndex Then
                ReDim Preserve locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1) + 1)
                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).nrItem = locArrayVerbas(u).nrItem
                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).cdverba = locArrayVerbas(u).cdverba
                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).dsVerba = locArrayVerbas(u).dsVerba
            End If
        Next

        For u As Short = 1 To VB6ArrayMethods.UBound6(locArrayMostra, 1)
            ' Rows added by RowInsert but never validated still have nrItem 0 and are dropped
            ' here.
            If locArrayMostra(u).nrItem <> 0 Then
                ReDim Preserve locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1) + 1)
                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).nrItem = locArrayMostra(u).nrItem
                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).cdverba = locArrayMostra(u).cdverba
                locArrayWork(VB6ArrayMethods.UBound6(locArrayWork, 1)).dsVerba = locArrayMostra(u).dsVerba
            End If
        Next

        locArrayVerbas = VB6Support.CloneArray6(locArrayWork, False)
    End Sub
    ''' <summary>
    ''' Returns the latest stored competence for calculation type 9 and sequence 1 as "mmyyyy" text
    ''' for the date mask. It falls back to "011900" when the query cannot run or returns no row,
    ''' and it reads the shared glbSnapShot filled by supCreateRecordset.
    ''' </summary>
    Private Function BuscaUltimaDataCadastrada() As String
        BuscaUltimaDataCadastrada = "011900"

        glbSQL = "SELECT max(ContraChequeIntranetVerba.dtCompetencia) as dtCompetencia FROM ContraChequeIntranetVerba"
        glbSQL = glbSQL & " Where ContraChequeIntranetVerba.tpCalculo = 9"
        glbSQL = glbSQL & " AND ContraChequeIntranetVerba.sqHabilitacao = 1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbForwardOnly, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF = True Then
            Exit Function
        End If

        BuscaUltimaDataCadastrada = VB6Methods.Format6(glbSnapShot("DtCompetencia").Value, "mmyyyy", 0, 0)

    End Function
    ''' <summary>
    ''' Loads the stored verbas for the month, type and sequence on screen; each of the three must
    ''' be set, or focus returns to the missing field. On success the header fields are locked so
    ''' the key cannot change while editing, and the grids and Grava are enabled until Limpa_form
    ''' unlocks the header again.
    ''' </summary>
    Private Sub CarregaGrid()
        Dim locSnapShot As DAORecordset

        If Not VB6Methods.IsDate6(Me.mskDtCompetencia.FormattedText) Then
            supSMsgBox("Data da Competência inválida.", 48)
            supVoltaCampo(Me.mskDtCompetencia)
            Exit Sub
        End If

        If Me.cboTpCalculo.ListIndex = -1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            supVoltaCampo(Me.cboTpCalculo)
            Exit Sub
        End If

        If Me.cboSqCalculo.ListIndex = -1 Then
            supSMsgBox("Selecione a Sequência de Cálculo.", 48)
            supVoltaCampo(Me.cboSqCalculo)
            Exit Sub
        End If

        ' Both lists and the selection are reset so nothing from the previous key survives;
        ' locIndex 0 also stops the next AtualizaArrayVerbas from merging stale rows.
        ReDim locArrayVerbas(0)
        ReDim locArrayMostra(0)
        locIndex = 0

        glbSQL = "SELECT ContraChequeIntranetVerba.*, Verba.dsVerba FROM ContraChequeIntranetVerba, Verba"
        ' The mask holds only month and year, so prefixing "01/" gives the first day of the month,
        ' which is how competence dates are stored. When read day first, 05/2023 becomes
        ' #05/01/2023#, in the # date-literal form of Access SQL.
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' The parenthesis opened here closes after the sqHabilitacao test. Val turns the sequence
        ' combo text into a number, giving 0 when it does not start with digits.
        glbSQL = glbSQL & " AND (tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
        ' The inner join with Verba supplies dsVerba, so a stored code missing from Verba is not
        ' loaded.
        glbSQL = glbSQL & " ) AND Verba.cdVerba = ContraChequeIntranetVerba.cdVerba"
        glbSQL = glbSQL & " Order By ContraChequeIntranetVerba.nrItem"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbForwardOnly, glbPlataforma, locSnapShot) Then
            Exit Sub
        End If

        ' Exclui is offered only when something is already stored for the key.
        If Not locSnapShot.EOF Then
            Me.sbbButtonBar.Buttons("Exclui").Enabled = True
        Else
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
        End If

        ' Ordering by nrItem keeps each total's verbas together; entries fill the list from index
        ' 1 upward.
        Do While Not locSnapShot.EOF
            ReDim Preserve locArrayVerbas(VB6ArrayMethods.UBound6(locArrayVerbas, 1) + 1)
            locArrayVerbas(VB6ArrayMethods.UBound6(locArrayVerbas, 1)).nrItem = locSnapShot("nrItem").Value
            locArrayVerbas(VB6ArrayMethods.UBound6(locArrayVerbas, 1)).cdverba = locSnapShot("cdverba").Value
            locArrayVerbas(VB6ArrayMethods.UBound6(locArrayVerbas, 1)).dsVerba = locSnapShot("dsVerba").Value
            locSnapShot.MoveNext()
        Loop

        locSnapShot.Close()

        Me.trgBases.Enabled = True
        ' On the desktop the arrow keys move between totals while editing; Limpa_form switches
        ' this back to Tab or mouse.
        If supAmbienteDesktop() Then CObj(Me.trgBases).ExitMode = SUControls.SUGridSelectionExitMode.ByArrows

        Me.trgBases.RowIndex = 1
        Me.trgBases.Refresh(0)
        Me.trgVerbas.Enabled = True

        Me.mskDtCompetencia.Enabled = False
        Me.cboTpCalculo.Enabled = False
        Me.Label4.Enabled = False
        Me.cboSqCalculo.Enabled = False
        Me.Label1.Enabled = False

        Me.sbbButtonBar.Buttons("Grava").Enabled = True

    End Sub
    ''' <summary>
    ''' Copies the entries of total locIndex from locArrayVerbas into a fresh locArrayMostra, sets
    ''' the caption over the right grid to that total's label, and sizes the grid to the copied
    ''' count. It must run after AtualizaArrayVerbas, or the previous total's unsaved edits are
    ''' lost.
    ''' </summary>
    Private Sub MostraVerbas()

        ReDim locArrayMostra(0)

        ' The loop starts at 0, so the empty placeholder slot is tested too; its nrItem is 0 and
        ' matches only when locIndex is 0.
        For u As Short = 0 To VB6ArrayMethods.UBound6(locArrayVerbas, 1)
            If locArrayVerbas(u).nrItem = locIndex Then
                ReDim Preserve locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1) + 1)
                locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1)).nrItem = locArrayVerbas(u).nrItem
                locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1)).cdverba = locArrayVerbas(u).cdverba
                locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1)).dsVerba = locArrayVerbas(u).dsVerba
            End If
        Next

        ' For an index with no label, such as 0, the text is just ":" and is blanked.
        Me.lbldsBase.Caption = locArrayBases(locIndex) & ":"
        If Me.lbldsBase.Caption = ":" Then
            Me.lbldsBase.Caption = ""
        Else
            Me.lbldsBase.Caption = locArrayBases(locIndex) & ":"
        End If

        ' Rows is set to the upper bound, so slot 0 is never shown and grid row n maps to
        ' locArrayMostra(n).
        Me.trgVerbas.Rows = VB6ArrayMethods.UBound6(locArrayMostra, 1)
        Me.trgVerbas.RowIndex = 1
        Me.trgVerbas.Refresh(0)

    End Sub
    ''' <summary>
    ''' Loading starts when focus leaves the sequence combo and supValidaCampo accepts it.
    ''' </summary>
    Public Sub cboSqCalculo_Leave()
        Try
            If Not supValidaCampo(Me.cboSqCalculo) Then
                Exit Sub
            End If

            Call CarregaGrid()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' An empty type combo falls back to the entry at index 2. The numeric code is then derived
    ''' from the text, and the sequence list is reloaded for that type and the typed month, so
    ''' changing the type also changes which sequences can be chosen.
    ''' </summary>
    Public Sub cboTpCalculo_Leave()
        Try
            If Me.cboTpCalculo.ListIndex = -1 Then
                Me.cboTpCalculo.ListIndex = 2
            End If

            Call cboTpCalculoApurarCodigo(Me.cboTpCalculo.Text, locTpCalculo)
            Call cboSqCalculoCarregarTabela(Me.cboSqCalculo, locTpCalculo, VB6Methods.Format6(Me.mskDtCompetencia.FormattedText, "mm/yyyy", 0, 0))
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a lookup of stored key combinations; when one is chosen, it fills month, type and
    ''' sequence from it and loads the grid at once.
    ''' </summary>
    Public Sub mskDtCompetencia_ButtonClick()
        Try
            glbTituloConsulta = "Verbas do Contracheque Web"
            glbNomeTabela = "ContraChequeIntranetVerba"
            glbCampo = "@dtCompetencia tpCalculo dsTipoCalculo sqHabilitacao"
            glbNomeColunas = "[Competência] [Tipo de Cálculo] [Descrição] [Sequência]"
            glbTamanhoColunas = "14 15 20 4"
            glbRetorno = "dtCompetencia tpCalculo dsTipoCalculo sqHabilitacao"
            ' CONVERT style 103 gives dd/mm/yyyy, so the rightmost seven characters are mm/yyyy,
            ' ready for the month mask. This query text uses SQL Server syntax.
            glbSQL = "SELECT distinct right(convert(VARCHAR(10), dtCompetencia, 103), 7) as dtCompetencia, tpCalculo, dsTipoCalculo, sqHabilitacao"
            glbSQL = glbSQL & " FROM ContraChequeIntranetVerba, TipoCalculo"
            glbSQL = glbSQL & " Where ContraChequeIntranetVerba.tpCalculo = TipoCalculo.cdTipoCalculo"
            glbSQL = glbSQL & " ORDER BY dtCompetencia, tpCalculo, sqHabilitacao"

            ' Access lookups open the database by name; other platforms use the ODBC connect
            ' string.
            If glbPlataforma = plMicrosoftAccess Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            ' supRetiraRetorno hands back the chosen row's values one per call, in glbRetorno
            ' order: date, type code, type description, sequence. The order of the following
            ' statements must match that order.
            If CBool(glbItemSelect <> "") Then
                Me.mskDtCompetencia.Text = VB6Methods.Format6(supRetiraRetorno(), "mmyyyy", 0, 0)
                locTpCalculo = supRetiraRetorno()
                Me.cboTpCalculo.ListIndex = Procura_listindex(Me.cboTpCalculo, supRetiraRetorno())
                ' Sequences depend on both type and month, so the combo is reloaded before the
                ' chosen sequence is searched for in it.
                Call cboSqCalculoCarregarTabela(Me.cboSqCalculo, locTpCalculo, VB6Methods.Format6(Me.mskDtCompetencia.FormattedText, "mm/yyyy", 0, 0))
                Me.cboSqCalculo.ListIndex = Procura_listindex(Me.cboSqCalculo, supRetiraRetorno())
                ' Clearing glbItemSelect keeps the next lookup from reusing this selection.
                glbItemSelect = VB6VariantMethods.Null6
                Call CarregaGrid()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskDtCompetencia_Enter()
        Try
            ' An empty month defaults to the reference date glbDtRef.
            If Me.mskDtCompetencia.Text = "" Then
                Me.mskDtCompetencia.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' A filled month must form a real date when day 1 is added. Its year must also not be before
    ''' 1753, the earliest year a SQL Server DATETIME holds. On failure focus returns to the field;
    ''' an empty field simply exits.
    ''' </summary>
    Public Sub mskDtCompetencia_Leave()
        Try
            If Not supCampoPreenchido(Me.mskDtCompetencia) Then
                Exit Sub
            End If

            If Not supValidaCampo(Me.mskDtCompetencia) Then
                Exit Sub
            End If

            If Me.mskDtCompetencia.Text <> "" Then
                If Not VB6Methods.IsDate6("01/" & Me.mskDtCompetencia.FormattedText) Then
                    supSMsgBox("Data inválida " & Me.mskDtCompetencia.FormattedText & ".", 48)
                    supVoltaCampo(Me.mskDtCompetencia)
                    Exit Sub
                End If
            End If
            ' Characters 4 to 7 of "mm/yyyy" are the year, and the text is converted to a number
            ' for the comparison; "05/2023" gives 2023 and passes.
            If Mid(Me.mskDtCompetencia.FormattedText, 4, 4) < 1753 Then
                supSMsgBox("Competência não pode ser menor que 01/1753 (" & Me.mskDtCompetencia.FormattedText & ").", 64)
                supVoltaCampo(Me.mskDtCompetencia)
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes all stored rows for the key on screen. It first repeats the month checks, then asks
    ''' for confirmation and checks the user's Exclui right. The transaction commits with a log
    ''' entry when the DELETE runs and rolls back otherwise, and the form is cleared either way.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo TrataErro

        If Not supCampoPreenchido(Me.mskDtCompetencia) Then
            Exit Sub
        End If

        If Me.mskDtCompetencia.Text <> "" Then
            If Not VB6Methods.IsDate6("01/" & Me.mskDtCompetencia.FormattedText) Then
                supSMsgBox("Data inválida " & Me.mskDtCompetencia.FormattedText & ".", 48)
                supVoltaCampo(Me.mskDtCompetencia)
                Exit Sub
            End If
            If Mid(Me.mskDtCompetencia.FormattedText, 4, 4) < 1753 Then
                supSMsgBox("Competência não pode ser menor que 01/1753 (" & Me.mskDtCompetencia.FormattedText & ").", 64)
                supVoltaCampo(Me.mskDtCompetencia)
                Exit Sub
            End If
        End If

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        On Error GoTo TrataErro

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        supBeginTrans()

        glbSQL = "DELETE * FROM ContraChequeIntranetVerba "
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND (tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND sqHabilitacao = " & Val(Me.cboSqCalculo.Text) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            Call supRollback()
        Else
            supLogAtualizacao(sbbButtonBar.Menu, "EXC Parâmetros ContraCheque intranet, competência: " & Me.mskDtCompetencia.FormattedText)

            Call supCommitTrans()
        End If

        Call supLimpaForm(Me.Form)

        Exit Sub

TrataErro:
        ' supVerificaErro's result decides what happens: 1 retries the failing statement, 2 clears
        ' the form and restores the pointer, and any other value just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' Saves the verbas of all eight totals for the key as a full replacement. The shown total is
    ''' first merged back and re-shown, because its edits otherwise exist only in locArrayMostra.
    ''' The month checks then run, and the user must hold the Grava right. Inside one transaction
    ''' the key's rows are deleted and each entry is re-inserted.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo TrataErro

        If Not supCampoPreenchido(Me.mskDtCompetencia) Then
            Exit Sub
        End If

        Call AtualizaArrayVerbas()

        ' locIndex is re-read from the grid so that the re-shown total is the one selected.
        locIndex = Me.trgBases.RowIndex
        Call MostraVerbas()

        If Me.mskDtCompetencia.Text <> "" Then
            If Not VB6Methods.IsDate6("01/" & Me.mskDtCompetencia.FormattedText) Then
                supSMsgBox("Data inválida " & Me.mskDtCompetencia.FormattedText & ".", 48)
                supVoltaCampo(Me.mskDtCompetencia)
                Exit Sub
            End If
            If Mid(Me.mskDtCompetencia.FormattedText, 4, 4) < 1753 Then
                supSMsgBox("Competência não pode ser menor que 01/1753 (" & Me.mskDtCompetencia.FormattedText & ").", 64)
                supVoltaCampo(Me.mskDtCompetencia)
                Exit Sub
            End If
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        supBeginTrans()

        ' Deleting first turns the inserts into a replacement: entries removed on screen disappear
        ' from the table, and rows that still exist do not collide with the five-column primary
        ' key.
        glbSQL = "DELETE * FROM ContraChequeIntranetVerba "
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND (tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND sqHabilitacao = " & Val(Me.cboSqCalculo.Text) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
            Call supRollback()
        Else
            For u As Short = 1 To VB6ArrayMethods.UBound6(locArrayVerbas, 1)
                ' Entries with code 0, whether cleared or never filled, are not saved.
                If Val(locArrayVerbas(u).cdverba) > 0 Then
                    glbSQL = "INSERT INTO ContraChequeIntranetVerba (dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba) VALUES ("
                    glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & Me.mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & Val(locTpCalculo)
                    glbSQL = glbSQL & ", " & Val(Me.cboSqCalculo.Text)
                    glbSQL = glbSQL & ", " & locArrayVerbas(u).nrItem
                    glbSQL = glbSQL & ", " & locArrayVerbas(u).cdverba
                    glbSQL = glbSQL & ")"

                    ' The first failed insert rolls back the delete as well, and the log and
                    ' commit are skipped.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                        Call supRollback()
                        GoTo Fim
                    End If
                End If
            Next

            supLogAtualizacao(sbbButtonBar.Menu, "INC Parâmetros ContraCheque Verbas: " & Me.mskDtCompetencia.FormattedText & " TipoCalculo:" & CStr(locTpCalculo) & " Sq. Calculo:" & Me.cboSqCalculo.Text)
            Call supCommitTrans()

' Reached after the commit or a failed insert; the form is cleared either way.
Fim:
            Call Limpa_form()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        End If

TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub
    ''' <summary>
    ''' Disables save and delete, resets the form and returns focus to the month.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_form()
            Call supVoltaCampo(Me.mskDtCompetencia)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub Form_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Key code 27 is Escape, which closes the form.
            If KeyAscii = 27 Then
                Call supFechaForm()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Creates ContraChequeIntranetVerba and its five-column primary key when AuditaBaseDados
    ''' reports it missing, choosing the key syntax per platform. On SQL Server, when
    ''' supTrataDependenciaTabela returns true, cdVerba is redefined as SMALLINT NOT NULL and the
    ''' key is added again.
    ''' </summary>
    Private Sub CriaTabelaContraChequeIntranetVerba()
        If Not AuditaBaseDados("GP", "ContraChequeIntranetVerba", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ContraChequeIntranetVerba ("
            glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "sqHabilitacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrItem SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL"
            glbSQL = glbSQL & ")"

            ' Not of a True result equals 0, so the table definitions are refreshed only after the
            ' statement succeeded, letting Access's TableDefs list include the new table.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma)) = 0 Then
                If glbPlataforma = plMicrosoftAccess Then
                    Call glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            If glbPlataforma = plMicrosoftAccess Then
                glbSQL = "CREATE INDEX PrimaryKey ON ContraChequeIntranetVerba"
                glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba) WITH PRIMARY"
            ElseIf glbPlataforma = plMicrosoftSQLServer Then
                glbSQL = "ALTER TABLE ContraChequeIntranetVerba WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ContraChequeIntranetVerba PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE ContraChequeIntranetVerba ADD PRIMARY KEY (dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba)"
            End If

            If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma)) = 0 Then
                If glbPlataforma = plMicrosoftAccess Then
                    Call glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
        If glbPlataforma = plMicrosoftSQLServer Then
            If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ContraChequeIntranetVerba", "", 2) Then
                glbSQL = "ALTER TABLE ContraChequeIntranetVerba ALTER COLUMN cdVerba SMALLINT NOT NULL"

                supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma)

                If glbPlataforma = plMicrosoftAccess Then
                    glbSQL = "CREATE INDEX PrimaryKey ON ContraChequeIntranetVerba"
                    glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba) WITH PRIMARY"
                ElseIf glbPlataforma = plMicrosoftSQLServer Then
                    glbSQL = "ALTER TABLE ContraChequeIntranetVerba WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_ContraChequeIntranetVerba PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE ContraChequeIntranetVerba ADD PRIMARY KEY (dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba)"
                End If

                If (Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma)) = 0 Then
                    If glbPlataforma = plMicrosoftAccess Then
                        Call glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prepares the form. The table is ensured before BuscaUltimaDataCadastrada queries it, the
    ''' combos are filled with their default entries and the eight totals are labelled. Both grids
    ''' stay disabled until CarregaGrid runs.
    ''' </summary>
    Public Sub Form_Load()
        Dim locListIndex As Short '------------------------------------------- 08/02/2012

        Try
            Call ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call CriaTabelaContraChequeIntranetVerba()

            Me.mskDtCompetencia.Text = BuscaUltimaDataCadastrada()

            Call cboTpCalculoCarregarTabela(Me.cboTpCalculo, locTpCalculo, locListIndex, False)
            ' The position left in locListIndex by the loading call is selected after the combo is
            ' filled.
            Me.cboTpCalculo.ListIndex = locListIndex '--------------------------- 08/02/2012

            Call cboSqCalculoCarregarTabela(Me.cboSqCalculo, locTpCalculo, glbDtRef)


            ReDim locArrayMostra(0)

            locArrayBases(1) = "Total de Rendimentos"
            locArrayBases(2) = "Total de Descontos"
            locArrayBases(3) = "Valor Líquido"
            locArrayBases(4) = "Salário Base"
            locArrayBases(5) = "Salário de Contribuição do INSS"
            locArrayBases(6) = "Base de Cálculo do FGTS"
            locArrayBases(7) = "FGTS do Mês"
            locArrayBases(8) = "Base de Cálculo do IRRF"

            ' Eight rows, one per label; grid row n fetches locArrayBases(n).
            Me.trgBases.Rows = VB6ArrayMethods.UBound6(locArrayBases, 1)
            Me.trgBases.Refresh(0)

            ReDim locArrayVerbas(0)

            ' The empty list gives the verba grid zero rows.
            Me.trgVerbas.Rows = VB6ArrayMethods.UBound6(locArrayVerbas, 1)
            Me.trgVerbas.Refresh(0)

            Me.trgBases.Enabled = False
            Me.trgVerbas.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the form to its starting state: buttons off, month back to the latest stored
    ''' competence, lists emptied and selection reset. The header fields are unlocked, the grids
    ''' locked, and the combos reloaded with their defaults.
    ''' </summary>
    Private Sub Limpa_form()
        Dim locListIndex As Short '------------------------------------------- 08/02/2012

        Try
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            Me.mskDtCompetencia.Text = BuscaUltimaDataCadastrada()
            Me.cboTpCalculo.ListIndex = -1
            Me.cboSqCalculo.ListIndex = -1

            ReDim locArrayVerbas(0)
            Me.trgVerbas.Rows = VB6ArrayMethods.UBound6(locArrayVerbas, 1)
            Me.trgVerbas.Refresh(0)

            ' Row 0 with locIndex 0 means no total is selected, so the next merge writes nothing
            ' back.
            locIndex = 0
            Me.trgBases.RowIndex = 0
            If supAmbienteDesktop() Then CObj(Me.trgBases).ExitMode = SUControls.SUGridSelectionExitMode.ByTabKeyOrMouse

            Me.trgBases.Refresh(0)
            Me.mskDtCompetencia.Enabled = True
            Me.cboTpCalculo.Enabled = True
            Me.Label4.Enabled = True
            Me.cboSqCalculo.Enabled = True
            Me.Label1.Enabled = True

            Me.trgBases.Enabled = False
            Me.trgVerbas.Enabled = False
            Me.lbldsBase.Caption = ""

            Call cboTpCalculoCarregarTabela(Me.cboTpCalculo, locTpCalculo, locListIndex, False)
            Me.cboTpCalculo.ListIndex = locListIndex '--------------------------- 08/02/2012

            Call cboSqCalculoCarregarTabela(Me.cboSqCalculo, locTpCalculo, glbDtRef)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies the label for column 1 of each totals row, using Row directly as the index into
    ''' locArrayBases.
    ''' </summary>
    Public Sub trgBases_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgBases.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(locArrayBases(Row))
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Order matters: the edits of the total being left are merged while locIndex still names it,
    ''' and only then does locIndex switch to the new row to show its verbas.
    ''' </summary>
    Public Sub trgBases_RowChange() Handles trgBases.RowChange
        Try
            Call AtualizaArrayVerbas()

            locIndex = Me.trgBases.RowIndex
            Call MostraVerbas()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgVerbas_CellChange()
        Try
            Call supTGCellChange(Me.trgVerbas)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the Verba lookup ordered by description. A chosen code is put into the current cell by
    ''' supTGItemSelect, and then a Tab keystroke is sent.
    ''' </summary>
    Public Sub trgVerbas_ButtonClick()
        Try
            glbTituloConsulta = "Verbas"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT Verba.cdVerba,dsVerba FROM Verba"
            glbSQL = glbSQL & " ORDER BY dsVerba"

            If glbPlataforma = plMicrosoftAccess Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            If CBool(glbItemSelect <> "") Then
                Call supTGItemSelect(Me.trgVerbas)
                Call modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the current row from locArrayMostra by moving later entries up one place and
    ''' dropping the last slot. Example: with rows 1 to 3 and row 2 current, entry 3 moves to slot 2
    ''' and the array shrinks to 2 entries.
    ''' </summary>
    Public Sub trgVerbas_RowDelete(ByVal Row As Integer)
        Try
            If Me.trgVerbas.RowIndex > 0 Then
                For i As Short = Me.trgVerbas.RowIndex + 1 To Me.trgVerbas.Rows
                    locArrayMostra(i - 1) = locArrayMostra(i)
                Next
                ReDim Preserve locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1) - 1)
                Me.trgVerbas.Rows = VB6ArrayMethods.UBound6(locArrayMostra, 1)
                Me.trgVerbas.Refresh(0)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Column 1 shows the verba code and column 2 its description, both taken from locArrayMostra
    ''' at the row's index.
    ''' </summary>
    Public Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbas.Fetch
        Try
            Select Case col
                Case 1 'verba
                    Value = Trim(CStr(locArrayMostra(Row).cdverba))
                Case 2 'descrição da verba
                    Value = Trim(locArrayMostra(Row).dsVerba)
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgVerbas_Enter()
        Try
            Call supTGGotFocus(Me.trgVerbas)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Appends an empty entry with nrItem 0 and code 0 at the end. It is kept by
    ''' AtualizaArrayVerbas only after CellValidate gives it a code.
    ''' </summary>
    Public Sub trgVerbas_RowInsert(ByVal Row As Integer)
        Try
            ReDim Preserve locArrayMostra(VB6ArrayMethods.UBound6(locArrayMostra, 1) + 1)

            Me.trgVerbas.Rows = VB6ArrayMethods.UBound6(locArrayMostra, 1)
            Me.trgVerbas.Refresh(0)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks a code typed in column 1 and stores it under the shown total. Codes repeated within
    ''' this total are refused, as are codes missing from Verba, and Cancel is set so the entry
    ''' stays unchanged. A code of 0 clears the description.
    ''' </summary>
    Public Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate
        Dim i As Short

        Try
            If Not supValidaCampo(Me.trgVerbas) Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    If Trim(Value) <> "" Then
                        ' Only the shown total is searched, so the same verba may belong to
                        ' several totals.
                        For i = 1 To VB6ArrayMethods.UBound6(locArrayMostra, 1)
                            If i <> Row Then
                                If locArrayMostra(i).cdverba = CDbl(Value) Then
                                    supSMsgBox("Verba já informada.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next

                        If CShort(Value) <> 0 Then
                            glbSQL = "Select dsVerba from Verba"
                            glbSQL = glbSQL & " where Verba.cdVerba = " & CShort(Value)
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbForwardOnly, glbPlataforma) Then : Exit Sub : End If

                            If glbSnapShot.EOF = False Then
                                'atribui a descrição da verba
                                locArrayMostra(Row).dsVerba = glbSnapShot("dsVerba").Value
                                glbSnapShot.Close()
                            Else
                                glbSnapShot.Close()
                                supSMsgBox("Verba não cadastrada.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            'atribui a descrição da verba
                            locArrayMostra(Row).dsVerba = ""
                        End If
                    End If
                    ' Each accepted code is tagged with the shown total, which is what lets
                    ' AtualizaArrayVerbas keep it.
                    locArrayMostra(Row).nrItem = locIndex
                    locArrayMostra(Row).cdverba = CShort(Value)
            End Select

            ' Redraws the grid so the looked-up description appears.
            Me.trgVerbas.Refresh(0)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
