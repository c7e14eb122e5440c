' Maintains a per-competence, per-calculation-type mapping between SIAPC verbas and payroll verbas
' in the SelleBexVerbasSIAPCxVerbasGP table. On load the SIAPC list is topped up from Verba, read
' into the left grid (trgBases) and turned into a comma-separated code list. Once a month/year and
' a calculation type are chosen, every mapping for that pair is read into memory. The right grid
' (trgVerbas) shows and edits only the rows for the selected SIAPC verba. Edits are folded back
' into the full in-memory list on each row change and on save, which deletes and rewrites the
' whole date/type set in one transaction.
Option Explicit On

Imports Torravo.SignumVB.DominioGeral
Imports SignumVB.DominioGP
Imports SULibrary
Imports VBLibrary

Public Class clrVerbaSIAPCxGP
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' One mapping row: a SIAPC code, the payroll verba it maps to, and a description. In
    ''' glfArrayBases, cdVerbaGP is always 0 and dsVerba is the SIAPC description. In the mapping
    ''' arrays, dsVerba is the payroll verba's description.
    ''' </summary>
    Friend Structure VerbasSIAPCxGP
        Public cdVerbaSIAPC As Short
        Public cdVerbaGP As Short
        Public dsVerba As String
    End Structure

    ''' <summary>
    ''' Numeric calculation type used in every SELECT, INSERT and DELETE on the mapping table. It is
    ''' filled from the combo or from the competence lookup.
    ''' </summary>
    Private glfTpCalculo As Short
    ''' <summary>
    ''' Number of SIAPC verbas read by funLeituraVerbasSIAPC. When it is zero, Form_Load closes the
    ''' screen.
    ''' </summary>
    Private glfQtdVerbas As Short
    ''' <summary>
    ''' True when another company's database lists this company as grouped. In that case, seeding a
    ''' new competence matches each SIAPC code against Verba by code and description instead of
    ''' copying codes one to one.
    ''' </summary>
    Private glfAgrupada As Boolean

    ''' <summary>
    ''' All four arrays are used from index 1. Each ReDim(0) leaves slot 0 empty, so UBound equals
    ''' the row count and grid row N reads array index N directly.
    ''' </summary>
    Private glfArrayBases() As VerbasSIAPCxGP
    ''' <summary>
    ''' Every mapping loaded for the current competence and type, across all SIAPC verbas. It is
    ''' what sbbButtonBar_Grava writes back.
    ''' </summary>
    Private glfArrayVerbas() As VerbasSIAPCxGP
    ''' <summary>
    ''' Mapping rows of the SIAPC verba selected in trgBases only. This is the editable copy behind
    ''' trgVerbas, merged into glfArrayVerbas by AtualizaArrayVerbas.
    ''' </summary>
    Private glfArrayMostra() As VerbasSIAPCxGP
    Private glfArrayWork() As VerbasSIAPCxGP

    ''' <summary>
    ''' Row of trgBases whose mappings are currently in glfArrayMostra. Zero means no row has been
    ''' selected, and AtualizaArrayVerbas then does nothing.
    ''' </summary>
    Private glfIndex As Short
    ''' <summary>
    ''' Comma-separated SIAPC codes, for example "10, 20, 35", used in a NOT IN clause when the
    ''' competence field is left.
    ''' </summary>
    Private glfListaVerbasSIAPC As String = ""

    Public WithEvents trgVerbas As SUControls.ISUGrid
    Public WithEvents mskDtCompetencia As SUControls.ISUMask
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgBases As SUControls.ISUGrid
    Public WithEvents lbltpCalculo As SUControls.ISULabel

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Funções"
    ''' <summary>
    ''' Merges the edited rows in glfArrayMostra back into glfArrayVerbas. It must run before
    ''' glfIndex changes, because the merge uses the old selection. Example: Verbas holds (10→100),
    ''' (10→101), (20→200), base 10 is selected and Mostra now holds (10→100), (10→105). The result
    ''' is (20→200), (10→100), (10→105).
    ''' </summary>
    Private Sub AtualizaArrayVerbas()

        ' With no selection, glfArrayMostra does not belong to any SIAPC verba, so merging it
        ' would be meaningless.
        If glfIndex = 0 Then Exit Sub

        ' Slot 0 is kept empty so the rebuilt array follows the same 1-based layout as the others.
        ReDim glfArrayWork(0)

        Dim flCont As Short

        ' Keeps every mapping that belongs to other SIAPC verbas. The selected verba's old rows
        ' are dropped here and replaced below.
        For flCont = 1 To UBound6(glfArrayVerbas, 1)
            If glfArrayVerbas(flCont).cdVerbaSIAPC <> glfArrayBases(glfIndex).cdVerbaSIAPC Then
                ReDim Preserve glfArrayWork(UBound6(glfArrayWork, 1) + 1)
                glfArrayWork(UBound6(glfArrayWork, 1)).cdVerbaSIAPC = glfArrayVerbas(flCont).cdVerbaSIAPC
                glfArrayWork(UBound6(glfArrayWork, 1)).cdVerbaGP = glfArrayVerbas(flCont).cdVerbaGP
                glfArrayWork(UBound6(glfArrayWork, 1)).dsVerba = glfArrayVerbas(flCont).dsVerba
            End If
        Next

        ' Inserted grid rows that were never validated still have cdVerbaSIAPC 0, so they are
        ' discarded instead of being saved as orphans.
        For flCont = 1 To UBound6(glfArrayMostra, 1)
            If glfArrayMostra(flCont).cdVerbaSIAPC <> 0 Then
                ReDim Preserve glfArrayWork(UBound6(glfArrayWork, 1) + 1)
                glfArrayWork(UBound6(glfArrayWork, 1)).cdVerbaSIAPC = glfArrayMostra(flCont).cdVerbaSIAPC
                glfArrayWork(UBound6(glfArrayWork, 1)).cdVerbaGP = glfArrayMostra(flCont).cdVerbaGP
                glfArrayWork(UBound6(glfArrayWork, 1)).dsVerba = glfArrayMostra(flCont).dsVerba
            End If
        Next

        glfArrayVerbas = VB6Support.CloneArray6(glfArrayWork, False)

    End Sub

    ''' <summary>
    ''' Rebuilds glfArrayMostra by filtering glfArrayVerbas on the SIAPC code at glfIndex, then
    ''' resizes and redraws trgVerbas. Callers set glfIndex first and, when switching rows, run
    ''' AtualizaArrayVerbas before it.
    ''' </summary>
    Private Sub MostraVerbas()

        Dim flCont As Short

        ReDim glfArrayMostra(0)

        For flCont = 0 To UBound6(glfArrayVerbas, 1)
            If glfArrayVerbas(flCont).cdVerbaSIAPC = glfArrayBases(glfIndex).cdVerbaSIAPC Then
                ReDim Preserve glfArrayMostra(UBound6(glfArrayMostra, 1) + 1)
                glfArrayMostra(UBound6(glfArrayMostra, 1)).cdVerbaSIAPC = glfArrayVerbas(flCont).cdVerbaSIAPC
                glfArrayMostra(UBound6(glfArrayMostra, 1)).cdVerbaGP = glfArrayVerbas(flCont).cdVerbaGP
                glfArrayMostra(UBound6(glfArrayMostra, 1)).dsVerba = glfArrayVerbas(flCont).dsVerba
            End If
        Next flCont

        ' The row count equals UBound because slot 0 is never shown.
        trgVerbas.Rows = UBound6(glfArrayMostra, 1)
        trgVerbas.RowIndex = 1
        trgVerbas.Refresh(0)

    End Sub

    ''' <summary>
    ''' Loads every mapping for the chosen competence and calculation type into glfArrayVerbas. If
    ''' none exist, it offers to seed them. It then unlocks the grids and freezes the date and type
    ''' so the loaded set cannot change under the edits.
    ''' </summary>
    Private Sub funLeituraVerbasGPxSIAPC()

        ' The field holds only month and year, so day 01 is prefixed to make a full date. The same
        ' prefix is used in every query in this class.
        If Not IsDate6("01/" & mskDtCompetencia.FormattedText) Then
            supSMsgBox("Data de Competência inválida.", vbExclamation)
            supVoltaCampo(mskDtCompetencia)
            Exit Sub
        End If

        If cboTpCalculo.ListIndex = -1 Then
            supSMsgBox("Selecione o Tipo de Cálculo.", vbExclamation)
            supVoltaCampo(cboTpCalculo)
            Exit Sub
        End If

        ' Both arrays are reset so nothing from a previous competence or type survives.
        ReDim glfArrayVerbas(0)
        ReDim glfArrayMostra(0)

        Dim snp As DAORecordset
        Dim flSQL As String

        ' Uses a #...# date literal in month-first order. The join to Verba supplies the payroll
        ' description, so a mapping whose cdVerbaGP has no Verba row is not returned.
        flSQL = String.Format("SELECT SG.*, V.dsVerba " & vbNewLine & _
                              "                          FROM SelleBexVerbasSIAPCxVerbasGP SG, Verba V" & vbNewLine & _
                              "                         WHERE dtCompetencia = #{0}#" & vbNewLine & _
                              "                           AND tpCalculo     = {1}" & vbNewLine & _
                              "                           AND V.cdVerba     = SG.cdVerbaGP", Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0), glfTpCalculo)

        If Not supCreateRecordset(flSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, snp) Then
            Exit Sub
        End If

        ' An empty result means nothing is parameterised for this date and type. If the user
        ' declines, snp stays open at EOF, the loop below adds nothing and the grids open empty.
        If snp.EOF Then
            If supFMsgBox("Não foram encontradas verbas parametrizadas, deseja preencher as Verbas do GP com as Verbas do SIAPC correspondentes?", vbQuestion + vbYesNo, 0) = vbYes Then

                snp.Close()

                ' Not grouped: every SIAPC code is inserted mapped to the same code on the payroll
                ' side.
                If Not glfAgrupada Then
                    If Not supCreateRecordset(String.Format("INSERT INTO SelleBexVerbasSIAPCxVerbasGP " & vbNewLine & _
                                                            "                                    (dtCompetencia, tpCalculo, CdVerbaSIAPC, cdVerbaGP)" & vbNewLine & _
                                                            "                               SELECT #{0}# AS dtCompetencia" & vbNewLine & _
                                                            "                                      , {1} AS tpCalculo, cdVerba AS cdVerbaSIAPC, cdVerba AS cdVerbaGP " & vbNewLine & _
                                                            "                                 FROM VerbaSIAPC", Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0), glfTpCalculo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecute, glbPlataforma) Then
                        Exit Sub
                    End If
                Else
                    Dim flCont As Short

                    ' Grouped: a row is inserted for a SIAPC verba only when Verba has the same
                    ' code and its description contains the SIAPC description. Single quotes are
                    ' stripped from the description so they cannot break the LIKE string literal.
                    For flCont = 1 To UBound6(glfArrayBases, 1)

                        If Not supCreateRecordset(String.Format("INSERT INTO SelleBexVerbasSIAPCxVerbasGP " & vbNewLine & _
                                                                "                                        (dtCompetencia, tpCalculo, CdVerbaSIAPC, cdVerbaGP)" & vbNewLine & _
                                                                "                                   SELECT #{0}#, {1}, {2}, cdVerba " & vbNewLine & _
                                                                "                                     FROM VERBA" & vbNewLine & _
                                                                "                                    WHERE cdVerba    = {3} " & vbNewLine & _
                                                                "                                      AND dsVerba LIKE '%{4}%'", Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0), glfTpCalculo, glfArrayBases(flCont).cdVerbaSIAPC, glfArrayBases(flCont).cdVerbaSIAPC, Trim(Replace(glfArrayBases(flCont).dsVerba, "'", ""))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecute, glbPlataforma) Then
                            Exit Sub
                        End If

                    Next flCont
                End If

                ' The original query runs again so the rows just inserted come back with their
                ' descriptions.
                If Not supCreateRecordset(flSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, snp) Then
                    Exit Sub
                End If

            End If
        End If

        ' Rows are appended from index 1 onward, because index 0 was reserved by the ReDim above.
        While Not snp.EOF

            ReDim Preserve glfArrayVerbas(UBound6(glfArrayVerbas, 1) + 1)
            glfArrayVerbas(UBound6(glfArrayVerbas, 1)).cdVerbaSIAPC = snp("cdVerbaSIAPC").Value
            glfArrayVerbas(UBound6(glfArrayVerbas, 1)).cdVerbaGP = snp("cdVerbaGP").Value
            glfArrayVerbas(UBound6(glfArrayVerbas, 1)).dsVerba = snp("dsVerba").Value

            snp.MoveNext()
        End While
        ' Delete stays disabled unless at least one mapping exists and the user holds the "Exclui"
        ' permission.
        sbbButtonBar.Buttons("Exclui").Enabled = False
        If UBound6(glfArrayVerbas, 1) <> 0 And supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            sbbButtonBar.Buttons("Exclui").Enabled = True
        End If

        snp.Close()

        ' The base grid stays disabled until mappings are loaded. This prevents row changes from
        ' merging into an empty set.
        trgBases.Enabled = True

        If supAmbienteDesktop() Then
            CObj(trgBases).ExitMode = SUControls.SUGridSelectionExitMode.Fetch
        End If

        trgBases.RowIndex = 1
        trgBases.Refresh(0)
        trgVerbas.Enabled = True
        MostraVerbas()
        ' Date and type are locked while editing. Limpa_form unlocks them after a save, a clear or
        ' a failed write.
        mskDtCompetencia.Enabled = False
        cboTpCalculo.Enabled = False
        lbltpCalculo.Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = True

    End Sub

    ''' <summary>
    ''' Returns False and refocuses the field when the competence year is after 2017. An unparseable
    ''' date returns True, because the other checks deal with format. Example: "01/2018" gives year
    ''' 2018, so the result is False.
    ''' </summary>
    Private Function ValidaCompetencia2017() As Boolean

        ValidaCompetencia2017 = True

        If IsDate6("01/" & mskDtCompetencia.FormattedText) Then
            If Year(CDate("01/" & mskDtCompetencia.FormattedText)) > 2017 Then
                supSMsgBox("Esta parametrização somente é permitida até o ano de 2017", vbExclamation)
                supVoltaCampo(mskDtCompetencia)
                ValidaCompetencia2017 = False
                Exit Function
            End If
        End If

    End Function


#End Region

#Region "Eventos de Controles"
    ''' <summary>
    ''' Loads the mappings when focus leaves the type combo. Nothing happens when focus goes nowhere
    ''' or back to the date field, so the user can correct the date first.
    ''' </summary>
    Public Sub cboTpCalculo_Leave()
        Try

            If Me.Form.ActiveControl6 Is Nothing Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is mskDtCompetencia Then
                Exit Sub
            End If

            ' The combo text and glfTpCalculo are passed here. funLeituraVerbasGPxSIAPC then
            ' builds its queries from glfTpCalculo.
            cboTpCalculoApurarCodigo(cboTpCalculo.Text, glfTpCalculo)

            funLeituraVerbasGPxSIAPC()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup over existing date/type pairs in the mapping table. The chosen pair
    ''' is loaded directly, without going through the Leave handlers.
    ''' </summary>
    Public Sub mskDtCompetencia_ButtonClick()

        Try

            glbTituloConsulta = "Início de Validade"
            glbNomeTabela = "SelleBexVerbasSIAPCxVerbasGP"
            glbCampo = "dtCompetencia tpCalculo @dsTipoCalculo"
            glbNomeColunas = "[Início de Validade] [Tipo de Cálculo] [Descrição do Tipo de Cálculo]"
            glbTamanhoColunas = "16 14 20"
            glbRetorno = "dtCompetencia tpCalculo dsTipoCalculo "

            glbSQL = "SELECT DISTINCT dtCompetencia, tpCalculo, dsTipoCalculo " & vbNewLine
            glbSQL = glbSQL & "                        FROM SelleBexVerbasSIAPCxVerbasGP, TipoCalculo" & vbNewLine
            glbSQL = glbSQL & "                       WHERE SelleBexVerbasSIAPCxVerbasGP.tpCalculo = TipoCalculo.cdTipoCalculo" & vbNewLine
            glbSQL = glbSQL & "                    ORDER BY dtCompetencia, tpCalculo"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' supRetiraRetorno is read three times, in the order set in glbRetorno: date, type
                ' code, type description. Reordering these calls would put values in the wrong
                ' fields.
                mskDtCompetencia.Text = Format6(supRetiraRetorno(), "mmyyyy", 0, 0)
                glfTpCalculo = supRetiraRetorno()

                cboTpCalculo.ListIndex = Procura_listindex(cboTpCalculo, supRetiraRetorno())

                glbItemSelect = Null6

                ' A competence picked from the lookup is still subject to the 2017 limit before
                ' loading.
                If Not ValidaCompetencia2017() Then Exit Sub

                funLeituraVerbasGPxSIAPC()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' An empty field is pre-filled with the reference month/year. Unlike Form_Load and Limpa_form,
    ''' this default is not capped at 12/2017.
    ''' </summary>
    Public Sub mskDtCompetencia_Enter()

        Try

            If mskDtCompetencia.Text = "" Then
                mskDtCompetencia.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskDtCompetencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            Select Case KeyCode

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the competence. It then removes mappings for that date, under any calculation
    ''' type, whose SIAPC code is no longer present in VerbaSIAPC.
    ''' </summary>
    Public Sub mskDtCompetencia_Leave()

        Try

            If Not supValidaCampo(mskDtCompetencia) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtCompetencia) Then
                Exit Sub
            End If

            ' The chain stops at the first failing check, so the DELETE below runs only for a
            ' filled, valid date no later than 2017.
            If Not ValidaData_Suplementar(mskDtCompetencia, "Competência", True) Then Exit Sub

            If Not ValidaCompetencia2017() Then Exit Sub

            Dim flSQL As String

            ' Skipped when the list is empty, since the statement would otherwise contain an empty
            ' NOT IN list.
            If Not glfListaVerbasSIAPC = "" Then
                flSQL = "DELETE FROM SelleBexVerbasSIAPCxVerbasGP " & vbNewLine
                flSQL = flSQL & "                                     WHERE dtCompetencia     = #" & Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine
                flSQL = flSQL & "                                       AND cdVerbaSIAPC NOT IN (" & glfListaVerbasSIAPC & ")"

                If Not supCreateRecordset(flSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecute, glbPlataforma) Then
                    Exit Sub
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Eventos do Button Bar"

    ''' <summary>
    ''' Deletes every mapping for the current competence and calculation type inside a transaction,
    ''' then clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If mskDtCompetencia.Text <> "" Then
                If Not IsDate6("01/" & mskDtCompetencia.FormattedText) Then
                    supSMsgBox("Data inválida " & mskDtCompetencia.FormattedText, vbExclamation)
                    supVoltaCampo(mskDtCompetencia)
                    Exit Sub
                End If
            Else
                supSMsgBox("Informe a Data", vbExclamation)
                supVoltaCampo(mskDtCompetencia)
                Exit Sub
            End If

            ' Confirmation comes before the permission check, so an unauthorised user is still
            ' asked to confirm.
            If Not supConfirmaExclusao() Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            Dim flSQL As String

            ' The inner block rolls back on any exception and rethrows it, so the outer handler
            ' reports the error only after the transaction is undone.
            Try

                supBeginTrans()

                flSQL = "DELETE * FROM SelleBexVerbasSIAPCxVerbasGP " & vbNewLine
                flSQL = flSQL & "                                       WHERE dtCompetencia = #" & Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine
                flSQL = flSQL & "                                         AND tpCalculo     = " & glfTpCalculo

                ' On a reported failure the transaction is rolled back and the form cleared. The
                ' user then has to choose date and type again.
                If Not supCreateRecordset(flSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecute, glbPlataforma) Then
                    supRollback()
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If

                supLogAtualizacao("Exclui", "EXC Parâmetros Verbas SIAPC, competência: " & mskDtCompetencia.FormattedText)

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' Reached only after the commit, which returns the screen to its initial unlocked
            ' state.
            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Saves by replacing the whole date/type set. All existing rows are deleted, then each
    ''' in-memory mapping with a payroll code above zero is inserted, all in one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            ' Pending edits in trgVerbas are merged and the same row is shown again before saving.
            ' Otherwise changes to the selected SIAPC verba would not reach glfArrayVerbas.
            AtualizaArrayVerbas()

            glfIndex = trgBases.RowIndex

            MostraVerbas()

            If mskDtCompetencia.Text <> "" Then
                If Not IsDate6("01/" & mskDtCompetencia.FormattedText) Then
                    supSMsgBox("Data inválida " & mskDtCompetencia.FormattedText, vbExclamation)
                    supVoltaCampo(mskDtCompetencia)
                    Exit Sub
                End If
            Else
                supSMsgBox("Informe a Data", vbExclamation)
                supVoltaCampo(mskDtCompetencia)
                Exit Sub
            End If

            ' The hourglass is restored in the Finally block, including on the early permission
            ' exit just below.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim flSQL As String

            Try

                supBeginTrans()

                ' The DELETE is needed because inserts alone would duplicate rows that already
                ' exist for this date and type.
                flSQL = "DELETE * FROM SelleBexVerbasSIAPCxVerbasGP " & vbNewLine
                flSQL = flSQL & "                                       WHERE dtCompetencia = #" & Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine
                flSQL = flSQL & "                                         AND tpCalculo     =  " & glfTpCalculo

                If Not supCreateRecordset(flSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecute, glbPlataforma) Then
                    supRollback()
                    Limpa_form()
                    Exit Sub
                End If


                Dim flCont As Short

                ' Iterates from index 1 because slot 0 is the unused placeholder.
                For flCont = 1 To UBound6(glfArrayVerbas, 1)

                    ' Rows mapped to code 0, either cleared in the grid or never filled in, are
                    ' dropped here. That is how a mapping is removed on save.
                    If Val(glfArrayVerbas(flCont).cdVerbaGP) > 0 Then

                        flSQL = "INSERT INTO SelleBexVerbasSIAPCxVerbasGP " & vbNewLine
                        flSQL = flSQL & "                                        (dtCompetencia, tpCalculo, cdVerbaSIAPC, cdVerbaGP) " & vbNewLine
                        flSQL = flSQL & "                                   VALUES " & vbNewLine
                        flSQL = flSQL & "                                        (" & vbNewLine
                        flSQL = flSQL & "                                           #" & Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine
                        flSQL = flSQL & "                                          , " & Val(glfTpCalculo) & vbNewLine
                        flSQL = flSQL & "                                          , " & glfArrayVerbas(flCont).cdVerbaSIAPC & vbNewLine
                        flSQL = flSQL & "                                          , " & glfArrayVerbas(flCont).cdVerbaGP & vbNewLine
                        flSQL = flSQL & "                                        )"

                        If Not supCreateRecordset(flSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecute, glbPlataforma) Then
                            supRollback()
                            Limpa_form()
                            Exit Sub
                        End If
                    End If
                Next flCont

                ' The log entry is written inside the transaction, before the commit.
                supLogAtualizacao("Grava", "INC Parâmetros SIAPC Verbas: " & mskDtCompetencia.FormattedText & " TipoCalculo:" & glfTpCalculo)

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            Limpa_form()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Disables both buttons before clearing, then returns focus to the competence field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Limpa_form()

            supVoltaCampo(mskDtCompetencia)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Makes sure VerbaSIAPC is up to date before it is read. It does this in the current company's
    ''' database when that database has grouping rows. Otherwise it uses the first company, from
    ''' RolEmpresas, whose EmpresaAgrupadaSIAPC names glbCdEmpresa. If none does, it falls back to
    ''' the current company.
    ''' </summary>
    Public Sub AtualizaVerbasGP_SIAPC()

        Try

            Dim flGerou As Boolean

            flGerou = False

            ' The result of this check is read from glbSnapShot on the next line.
            If Not supCreateRecordset("SELECT * FROM EmpresaAgrupadaSIAPC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            ' The current company has its own grouping rows, so its database is updated directly.
            If Not glbSnapShot.EOF Then
                Call Atualiza()
            Else

                Dim snpBusca As DAORecordset

                ' RolEmpresas is read from the general database, not a company one, so each
                ' company can be opened in turn.
                If Not supCreateRecordset("SELECT * FROM RolEmpresas ", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, snpBusca) Then
                    Exit Sub
                End If

                flGerou = True
                While Not snpBusca.EOF

                    AbreDatabaseEmpresa(snpBusca("cdEmpresa").Value)

                    ' After switching databases, this looks for a grouping row that names
                    ' glbCdEmpresa.
                    If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                              "                                FROM EmpresaAgrupadaSIAPC " & vbNewLine & _
                                              "                               WHERE cdEmpresaAgrupada = " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    ' A grouping company was found. Atualiza runs while that company's database is
                    ' still open, and flGerou is cleared so the fallback call at the end is
                    ' skipped.
                    If Not snpWork.EOF Then
                        Call Atualiza()
                        flGerou = False
                        Exit While
                    End If

                    snpBusca.MoveNext()
                End While
                ' Reopens glbCdEmpresa's database after the loop has switched through the others.
                AbreDatabaseEmpresa(glbCdEmpresa)
                snpBusca.Close()
            End If

            ' Fallback when no company groups this one: the update runs on the current company's
            ' database, which was just reopened.
            If flGerou Then Call Atualiza()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Adds to VerbaSIAPC every Verba row whose category is not 'F' and that is not there yet,
    ''' copying code, description and category. Rows already present are left unchanged.
    ''' </summary>
    Private Sub Atualiza()

        Dim snp As DAORecordset
        Dim vntVet() As Object
        Dim flSQL As String

        supBeginTrans()

        ' UNION also drops duplicate rows. It needs VerbaSIAPC to have the same three columns in
        ' this order, because its side is SELECT *.
        If Not supCreateRecordset("SELECT cdVerba, dsVerba, tpCategoria " & vbNewLine & _
                                  "                        FROM Verba " & vbNewLine & _
                                  "                       WHERE tpCategoria <> 'F' " & vbNewLine & _
                                  "                       UNION " & vbNewLine & _
                                  "                      SELECT * " & vbNewLine & _
                                  "                        FROM VerbaSIAPC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ReDim vntVet(0)

        ' Runs one lookup per candidate code to decide whether an insert is needed.
        While Not snpWork.EOF
            flSQL = "SELECT * " & vbNewLine & _
                    "                        FROM VerbaSIAPC" & vbNewLine & _
                    "                       WHERE cdVerba = " & snpWork("cdVerba").Value

            If Not supCreateRecordset(flSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, snp) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Only codes missing from VerbaSIAPC are inserted, so running this repeatedly adds
            ' nothing new.
            If snp.EOF Then

                ' The description is trimmed and delimited with double quotes. supDuplicaAspas is
                ' applied to it, so embedded quotes survive in the string literal.
                flSQL = "INSERT INTO VerbaSIAPC " & vbNewLine & _
                        "                                (cdVerba, dsVerba, tpCategoria) " & vbNewLine & _
                        "                           VALUES " & vbNewLine & _
                        "                                (" & vbNewLine & _
                        "                                   " & snpWork("cdVerba").Value & vbNewLine & _
                        "                                   ,""" & supDuplicaAspas(Trim(snpWork("dsVerba").Value)) & """ " & vbNewLine & _
                        "                                   ,'" & snpWork("TpCategoria").Value & "'" & vbNewLine & _
                        "                                )"

                If Not supCreateRecordset(flSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecute, glbPlataforma, snpWork) Then
                    supRollback()
                    Exit Sub
                End If

            End If

            snpWork.MoveNext()
        End While


        ' All inserts become visible together at the commit.
        supCommitTrans()

    End Sub


#Region "Eventos de Form"
    Public Sub Form_KeyPress(ByRef KeyAscii As Short)

        Try

            ' ASCII 27 is the Escape key, which closes the form.
            If KeyAscii = 27 Then
                supFechaForm()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets up the screen. It defaults the competence, loads the type combo, resets all state,
    ''' refreshes VerbaSIAPC and reads the SIAPC list from the right company database. The screen
    ''' closes if that list is empty.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Dim snpBusca As DAORecordset

            ' New competences are capped at 12/2017, in line with the ValidaCompetencia2017 limit.
            If Year(CDate(glbDtRef)) > 2017 Then
                mskDtCompetencia.Text = "12/2017"
            Else
                mskDtCompetencia.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            End If

            Call cboTpCalculoCarregarTabela(cboTpCalculo, glfTpCalculo, 0, True)
            cboTpCalculo.ListIndex = -1

            glfIndex = 0
            ReDim glfArrayMostra(0)
            ReDim glfArrayVerbas(0)
            ReDim glfArrayBases(0)
            glfQtdVerbas = 0
            glfListaVerbasSIAPC = ""
            glfAgrupada = False

            ' Must run before the list is read below, so newly added verbas appear in trgBases and
            ' in glfListaVerbasSIAPC.
            Call AtualizaVerbasGP_SIAPC()

            If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                      "                            FROM EmpresaAgrupadaSIAPC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            ' The same company search as AtualizaVerbasGP_SIAPC decides which database supplies
            ' the SIAPC list.
            If Not glbSnapShot.EOF Then
                glfListaVerbasSIAPC = funLeituraVerbasSIAPC()
            Else

                If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                          "                            FROM RolEmpresas ", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, snpBusca) Then
                    Exit Sub
                End If

                While Not snpBusca.EOF

                    AbreDatabaseEmpresa(snpBusca("cdEmpresa").Value)

                    If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                              "                                FROM EmpresaAgrupadaSIAPC " & vbNewLine & _
                                              "                               WHERE cdEmpresaAgrupada = " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    ' Found a company that groups this one. Its list is read while its database is
                    ' open, and glfAgrupada switches seeding to description matching.
                    If Not snpWork.EOF Then
                        glfListaVerbasSIAPC = funLeituraVerbasSIAPC()
                        glfAgrupada = True
                        Exit While
                    End If

                    snpBusca.MoveNext()
                End While
                AbreDatabaseEmpresa(glbCdEmpresa)
                snpBusca.Close()
            End If

            ' No grouping company was found, so the list comes from the current company's
            ' database, reopened after the loop.
            If glfQtdVerbas = 0 And Not glfAgrupada Then
                glfListaVerbasSIAPC = funLeituraVerbasSIAPC()
            End If

            ' No SIAPC verbas exist, so there is nothing to map. A message is shown and Ctrl+F4 is
            ' sent to close the child form.
            If glfQtdVerbas = 0 Then
                supSMsgBox("Não é possível configurar as verbas pois nenhuma Verba do SIAPC foi cadastrada.", vbExclamation)
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            trgVerbas.Refresh(0)

            trgBases.Enabled = False

            trgVerbas.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Fills glfArrayBases from VerbaSIAPC in the currently open database, counts the rows into
    ''' glfQtdVerbas and returns their codes joined by ", ". An empty table returns "".
    ''' </summary>
    Private Function funLeituraVerbasSIAPC() As String

        ReDim glfArrayBases(0)
        glfQtdVerbas = 0


        funLeituraVerbasSIAPC = ""

        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                  "                        FROM VerbaSIAPC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then
            Exit Function
        End If

        While Not snpWork.EOF
            ' Each SIAPC verba gets cdVerbaGP 0. Only its code and description are used from this
            ' array.
            ReDim Preserve glfArrayBases(UBound6(glfArrayBases, 1) + 1)
            glfArrayBases(UBound6(glfArrayBases, 1)).cdVerbaSIAPC = snpWork("cdVerba").Value
            glfArrayBases(UBound6(glfArrayBases, 1)).cdVerbaGP = 0
            glfArrayBases(UBound6(glfArrayBases, 1)).dsVerba = snpWork("dsVerba").Value

            glfQtdVerbas += 1

            ' A separator is added before every code except the first. For example, codes 10 then
            ' 20 give "10, 20".
            If funLeituraVerbasSIAPC <> "" Then
                funLeituraVerbasSIAPC &= ", "
            End If

            funLeituraVerbasSIAPC &= snpWork("cdVerba").Value
            snpWork.MoveNext()
        End While

        snpWork.Close()

        ' Sizes the base grid to the row count, because slot 0 is not displayed.
        trgBases.Rows = UBound6(glfArrayBases, 1)
        trgBases.Refresh(0)

    End Function


    ''' <summary>
    ''' Returns the screen to choosing a competence and type. Loaded mappings are emptied and the
    ''' selection index is reset. The SIAPC list in glfArrayBases is left as it is.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' The date is filled in only when the field is empty, so the user's last competence is
            ' kept after a save or delete.
            If mskDtCompetencia.Text = "" Then
                If Year(CDate(glbDtRef)) > 2017 Then
                    mskDtCompetencia.Text = "12/2017"
                Else
                    mskDtCompetencia.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
                End If
            End If

            Dim vntTpCalculo As Short

            Call cboTpCalculoCarregarTabela(cboTpCalculo, glfTpCalculo, vntTpCalculo, True)
            cboTpCalculo.ListIndex = -1

            ' Emptying glfArrayVerbas and setting glfIndex to 0 means the next row change has
            ' nothing to merge.
            ReDim glfArrayVerbas(0)

            trgVerbas.Rows = UBound6(glfArrayVerbas, 1)
            trgVerbas.Refresh(0)

            glfIndex = 0
            trgBases.RowIndex = 0
            If supAmbienteDesktop() Then
                CObj(trgBases).ExitMode = SUControls.SUGridSelectionExitMode.FetchAll
            End If
            trgBases.Refresh(0)

            mskDtCompetencia.Enabled = True
            cboTpCalculo.Enabled = True
            lbltpCalculo.Enabled = True

            trgBases.Enabled = False

            trgVerbas.Enabled = False

            Call supVoltaCampo(mskDtCompetencia)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Eventos de Grid de Verba Base"

    ''' <summary>
    ''' Supplies cell text for the base grid: column 1 is the SIAPC code and column 2 its
    ''' description. Row is used directly as the array index.
    ''' </summary>
    Public Sub trgBases_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgBases.Fetch

        Try

            Select Case col
                Case 1 : Value = Trim(glfArrayBases(Row).cdVerbaSIAPC)
                Case 2 : Value = Trim(glfArrayBases(Row).dsVerba)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Switching base rows follows a required order. Merge the edits for the old row, record the
    ''' new row, then filter its mappings into view.
    ''' </summary>
    Public Sub trgBases_RowChange() Handles trgBases.RowChange

        Try

            AtualizaArrayVerbas()

            glfIndex = trgBases.RowIndex

            MostraVerbas()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Eventos de Grid de Verba GP"

    Public Sub trgVerbas_CellChange()

        Try

            supTGCellChange(trgVerbas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup over Verba, ordered by description. The chosen code is put into the
    ''' current trgVerbas cell.
    ''' </summary>
    Public Sub trgVerbas_ButtonClick()

        Try

            glbTituloConsulta = "Consulta de Verba por Código"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"

            glbSQL = "SELECT Verba.cdVerba,dsVerba" & vbNewLine
            glbSQL = glbSQL & "                        FROM Verba" & vbNewLine
            glbSQL = glbSQL & "                    ORDER BY dsVerba"

            ' Platform 1 passes the database name, and any other platform passes the ODBC connect
            ' string. The unused one is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            ' After placing the value, a Tab keystroke moves focus out of the cell.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgVerbas)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the current trgVerbas row from glfArrayMostra only. The database changes at the next
    ''' save, after the merge.
    ''' </summary>
    Public Sub trgVerbas_RowDelete(ByVal Row As Integer)

        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            If trgVerbas.RowIndex > 0 Then
                Dim flCont As Short
                ' Shifts later rows down by one. Example: with 3 rows, deleting row 2 copies row 3
                ' into slot 2, and the array is then cut to 2 rows.
                For flCont = (trgVerbas.RowIndex + 1) To trgVerbas.Rows
                    glfArrayMostra(flCont - 1) = glfArrayMostra(flCont)
                Next flCont
                ReDim Preserve glfArrayMostra(UBound6(glfArrayMostra, 1) - 1)
                trgVerbas.Rows = UBound6(glfArrayMostra, 1)
                trgVerbas.Refresh(0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text for the mapping grid: column 1 is the payroll code and column 2 the
    ''' payroll description.
    ''' </summary>
    Public Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbas.Fetch

        Try

            Select Case col
                Case 1 : Value = Trim(glfArrayMostra(Row).cdVerbaGP)
                Case 2 : Value = Trim(glfArrayMostra(Row).dsVerba)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub trgVerbas_Enter()

        Try

            supTGGotFocus(trgVerbas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Appends an empty slot with both codes 0. It becomes a real mapping only once CellValidate
    ''' stamps the SIAPC code, otherwise the merge drops it.
    ''' </summary>
    Public Sub trgVerbas_RowInsert(ByVal Row As Integer)

        Try

            ReDim Preserve glfArrayMostra(UBound6(glfArrayMostra, 1) + 1)

            trgVerbas.Rows = UBound6(glfArrayMostra, 1)
            trgVerbas.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates a payroll code typed into column 1 and rejects it in three cases. It may not
    ''' repeat within the selected SIAPC verba. It may not already map to a different SIAPC verba.
    ''' It must exist in Verba, except for 0. On success the row is stamped with the selected SIAPC
    ''' code and fills in its description.
    ''' </summary>
    Public Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate

        Try

            If Not supValidaCampo(trgVerbas) Then
                Exit Sub
            End If

            Dim snp As DAORecordset
            Dim flCont As Short
            Dim flContVerbas As Short

            Select Case col
                Case 1

                    If Trim(Value) <> "" Then

                        ' Every other row of the current selection is compared, so the row being
                        ' edited can keep its own value.
                        For flCont = 1 To UBound6(glfArrayMostra, 1)
                            If flCont <> Row Then
                                If glfArrayMostra(flCont).cdVerbaGP = Value Then
                                    supSMsgBox("Verba já informada.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next flCont

                        ' glfArrayVerbas still holds the selected verba's pre-edit rows. Those are
                        ' excluded by the equal SIAPC code test, so only other SIAPC verbas count
                        ' as conflicts.
                        For flContVerbas = 1 To UBound6(glfArrayVerbas, 1)
                            If glfArrayVerbas(flContVerbas).cdVerbaGP = Value And Not (glfArrayVerbas(flContVerbas).cdVerbaSIAPC = glfArrayMostra(Row).cdVerbaSIAPC) Then
                                supSMsgBox("Verba já está selecionada para outra Verba SIAPC.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next flContVerbas

                        ' A non-zero code must exist in Verba, and its description is copied for
                        ' display.
                        If CShort(Value) <> 0 Then
                            If Not supCreateRecordset("SELECT dsVerba " & vbNewLine & _
                                                      "                                            FROM Verba" & vbNewLine & _
                                                      "                                           WHERE Verba.cdVerba = " & Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, snp) Then
                                Exit Sub
                            End If

                            If Not snp.EOF Then
                                glfArrayMostra(Row).dsVerba = snp("dsVerba").Value
                                snp.Close()
                            Else
                                snp.Close()
                                supSMsgBox("Verba não cadastrada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            ' A code of 0 clears the description. The row is kept in memory but
                            ' skipped at save time.
                            glfArrayMostra(Row).dsVerba = ""
                        End If
                    End If

                    ' The SIAPC code comes from the selected base row. This is what lets
                    ' AtualizaArrayVerbas keep rows added through RowInsert.
                    glfArrayMostra(Row).cdVerbaSIAPC = glfArrayBases(glfIndex).cdVerbaSIAPC
                    glfArrayMostra(Row).cdVerbaGP = CShort(Value)

            End Select

            trgVerbas.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region


End Class
