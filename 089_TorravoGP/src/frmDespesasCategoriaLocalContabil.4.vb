' Lets the user map accounting codes to each accounting local for a chosen period, verba and
' reference, then save them to ICLotacao, print them, or reset the screen. Grid rows come from the
' locLocal array, and each editable grid column is a campo slot of a row. Saving walks those rows
' and columns inside one transaction: a positive value is inserted and falls back to an update,
' while certain zero values delete the stored rows. The Limpa handler resets the shared arrays and
' header fields and reloads the open period, and the Enter handler stops grid editing until the
' period and verba are filled in.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmDespesasCategoriaLocalContabil
    Inherits frmBase

    ''' <summary>
    ''' Writes every local-by-column value of the grid to ICLotacao in one transaction, keyed by the
    ''' period of snpTipoIntegracao, locTipoDespesa, the reference, the verba, the local and the
    ''' column number. Both a completed save and a failed statement end at Err_Renamed, so the form
    ''' is cleared either way.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo Err_TrataErro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' An unauthorized user leaves here before any transaction is opened.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        Dim intContador As Short
        Dim intContador1 As Short
        ' Slot 0 is never filled; the loops below start at index 1, so icolVis(1..n) holds the
        ' campo numbers to save.
        Dim icolVis(0) As Short
        Dim icol As Short
        For icol = 1 To locColsVar
            ' Grid column locColsIni + icol shows campo(icol). Campo 5 is always taken even when
            ' its column is hidden, because it carries cdInformado.
            If tgrnrCampo.ColumnVisible(icol + locColsIni) Or icol = 5 Then
                ReDim Preserve icolVis(UBound6(icolVis, 1) + 1)
                icolVis(UBound6(icolVis, 1)) = icol
            End If
        Next icol


        ' Every statement below runs inside this transaction. The first failure rolls back the
        ' work for all rows.
        Call supBeginTrans()

        For intContador = 1 To UBound6(locLocal, 1)
            For intContador1 = 1 To UBound6(icolVis, 1)
                ' A value is saved when it is numerically positive, or for campo 5 when
                ' cdInformado is nonzero. For example, a campo of "0" goes to the delete checks,
                ' while "123" is saved.
                If Val(locLocal(intContador).campo(icolVis(intContador1))) > 0 Or (icolVis(intContador1) = 5 And Val(locLocal(intContador).cdInformado) <> 0) Then

                    glbSQL = "INSERT INTO ICLotacao ("

                    glbSQL = glbSQL & "cdTipoIntegracao,"
                    glbSQL = glbSQL & "cdNivelEstruturaLancamento, "
                    glbSQL = glbSQL & "cdCodigoContabil, "
                    glbSQL = glbSQL & "cdTpRegistro, "
                    glbSQL = glbSQL & "nrAnoExercicio, "
                    glbSQL = glbSQL & "nrMesExercicio, "
                    glbSQL = glbSQL & "cdReferencia, "
                    glbSQL = glbSQL & "cdVerba, "
                    glbSQL = glbSQL & "cdLocalContabil, "
                    glbSQL = glbSQL & "dtValidade, "
                    glbSQL = glbSQL & "cdCodigoInformado "
                    glbSQL = glbSQL & ") VALUES ("
                    ' cdTipoIntegracao is always written as 1. The campo number becomes
                    ' cdNivelEstruturaLancamento.
                    glbSQL = glbSQL & "1,"

                    glbSQL = glbSQL & Val(icolVis(intContador1)) & ", "
                    ' Single quotes are doubled so the code can sit inside an SQL string literal.
                    glbSQL = glbSQL & "'" & Replace(Trim(locLocal(intContador).campo(icolVis(intContador1))), "'", "''") & "', "
                    glbSQL = glbSQL & locTipoDespesa & ", "
                    glbSQL = glbSQL & snpTipoIntegracao("nrAnoExercicio").Value & ", "
                    glbSQL = glbSQL & snpTipoIntegracao("nrMesExercicio").Value & ", "
                    glbSQL = glbSQL & Val(mskcdReferencia.FormattedText) & ", "
                    glbSQL = glbSQL & Val(mskcdVerba.FormattedText) & ", "
                    glbSQL = glbSQL & locLocal(intContador).cdLocalContabil & ", "
                    ' dtValidade holds month and year only. A blank value stores Null; otherwise
                    ' "01/" is put in front and the result is formatted as an Access-style
                    ' #MM/DD/YYYY# literal.
                    If Trim(locLocal(intContador).dtValidade) = "" Then
                        glbSQL = glbSQL & " Null, "
                    Else
                        glbSQL = glbSQL & "#" & Format6("01/" & locLocal(intContador).dtValidade, "MM/DD/YYYY", 0, 0) & "#, "
                    End If
                    ' Only campo 5 stores cdCodigoInformado; every other level stores Null.
                    If icolVis(intContador1) = 5 Then
                        glbSQL = glbSQL & Val(locLocal(intContador).cdInformado) & ")"
                    Else
                        glbSQL = glbSQL & " Null) "
                    End If

                    ' A failed insert is taken to mean the key already exists, so the same values
                    ' are written with an UPDATE on the full key instead.
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                        glbSQL = "UPDATE ICLotacao SET cdCodigoContabil = '" & Replace(Trim(locLocal(intContador).campo(icolVis(intContador1))), "'", "''") & "'"
                        ' IsDate6 decides here, where the insert checked for blank. A non-date
                        ' month/year text therefore clears dtValidade in the update.
                        If IsDate6("01/" & locLocal(intContador).dtValidade) Then
                            glbSQL = glbSQL & ", dtValidade = #" & Format6("01/" & locLocal(intContador).dtValidade, "MM/DD/YYYY", 0, 0) & "#"
                        Else
                            glbSQL = glbSQL & ", dtValidade = null"
                        End If
                        If icolVis(intContador1) = 5 Then
                            glbSQL = glbSQL & ", cdCodigoInformado = " & locLocal(intContador).cdInformado
                        End If
                        glbSQL = glbSQL & " WHERE nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
                        glbSQL = glbSQL & "   AND nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
                        glbSQL = glbSQL & "   AND cdNivelEstruturaLancamento = " & icolVis(intContador1)
                        glbSQL = glbSQL & "   AND cdTpRegistro = " & locTipoDespesa
                        glbSQL = glbSQL & "   AND cdLocalContabil = " & locLocal(intContador).cdLocalContabil
                        glbSQL = glbSQL & "   AND cdReferencia = " & Val(mskcdReferencia.FormattedText)
                        glbSQL = glbSQL & "   AND cdVerba = " & Val(mskcdVerba.FormattedText)
                        ' If the update also fails, the whole save is rolled back and the form is
                        ' cleared without committing.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                            Call supRollback()
                            GoTo Err_Renamed
                        End If
                    End If
                ElseIf (locLocal(intContador).cdInformado = 0 And icolVis(intContador1) = 5 _
                    And (locTipoDespesa = 1 Or locTipoDespesa = 2)) _
                    Or (locLocal(intContador).campo(icolVis(intContador1)) IsNot Nothing _
                        And locLocal(intContador).campo(icolVis(intContador1)) = "0" _
                        And icolVis(intContador1) = 4 _
                        And locTipoDespesa = 4 _
                        And (Trim(locLocal(intContador).campo(10)) = "0" And locTipoDespesa = 4) _
                        And (Trim(locLocal(intContador).campo(15)) = "0" And locTipoDespesa = 4)) _
                    Or (icolVis(intContador1) = 21 And Val(locLocal(intContador).campo(icolVis(intContador1))) = 0) _
                    Or (locLocal(intContador).campo(icolVis(intContador1)) = "0" _
                        And icolVis(intContador1) = 15 _
                        And Val(locLocal(intContador).cdInformado) = "0" And locTipoDespesa = 4) Then

                    ' Deletion keys on period, type, local, reference and verba. Only levels 21
                    ' and 15 with a zero value narrow it to their own level. The other delete
                    ' cases (campo 5 for types 1 or 2, and campo 4 for type 4) remove every level
                    ' stored for that local under these keys.
                    glbSQL = "DELETE FROM ICLotacao "
                    glbSQL = glbSQL & " WHERE nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
                    glbSQL = glbSQL & "   AND nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
                    glbSQL = glbSQL & "   AND cdTpRegistro = " & locTipoDespesa
                    glbSQL = glbSQL & "   AND cdLocalContabil = " & locLocal(intContador).cdLocalContabil
                    glbSQL = glbSQL & "   AND cdReferencia = " & Val(mskcdReferencia.FormattedText)
                    glbSQL = glbSQL & "   AND cdVerba = " & Val(mskcdVerba.FormattedText)
                    If (icolVis(intContador1) = 21 And Val(locLocal(intContador).campo(icolVis(intContador1))) = 0) Then
                        glbSQL = glbSQL & "   AND cdNivelEstruturaLancamento = 21 "
                    End If
                    If (icolVis(intContador1) = 15 And Val(locLocal(intContador).campo(icolVis(intContador1))) = 0) Then
                        glbSQL = glbSQL & "   AND cdNivelEstruturaLancamento = 15 "
                    End If
                    ' A failed delete rolls back everything written so far in this save.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Err_Renamed
                    End If


                ElseIf ((locLocal(intContador).cdInformado > 0 _
                    And (locTipoDespesa = 1 Or locTipoDespesa = 2) _
                    And locLocal(intContador).campo(icolVis(intContador1)) = "0" _
                    And icolVis(intContador1) = 16)) Then
                    ' This branch handles campo 16 holding "0" on a type 1 or 2 row that has an
                    ' informed code. It only updates a row that already exists and never inserts.
                    Dim intCdDespesa As Integer
                    Dim strDsDespesa As Integer
                    Dim intCdVerba As Integer
                    Dim intCdReferencia As Integer

                    If locLocal(intContador).cdDespesa > 0 Then
                        intCdDespesa = locLocal(intContador).cdDespesa
                        ' A row with no cdDespesa (zero or less) skips this lookup and is left
                        ' unchanged.
                        Call BuscaDadosDespesa(intCdDespesa, strDsDespesa, intCdVerba, intCdReferencia)

                        ' The update runs only when the grid value differs from the intCdVerba
                        ' value that BuscaDadosDespesa leaves. A zero that matches it changes
                        ' nothing.
                        If Val6(locLocal(intContador).campo(icolVis(intContador1))) <> intCdVerba Then
                            glbSQL = "UPDATE ICLotacao SET cdCodigoContabil = '" & Replace(Trim(locLocal(intContador).campo(icolVis(intContador1))), "'", "''") & "'"
                            If IsDate6("01/" & locLocal(intContador).dtValidade) Then
                                glbSQL = glbSQL & ", dtValidade = #" & Format6("01/" & locLocal(intContador).dtValidade, "MM/DD/YYYY", 0, 0) & "#"
                            Else
                                glbSQL = glbSQL & ", dtValidade = null"
                            End If
                            glbSQL = glbSQL & " WHERE nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
                            glbSQL = glbSQL & "   AND nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
                            glbSQL = glbSQL & "   AND cdNivelEstruturaLancamento = " & icolVis(intContador1)
                            glbSQL = glbSQL & "   AND cdTpRegistro = " & locTipoDespesa
                            glbSQL = glbSQL & "   AND cdLocalContabil = " & locLocal(intContador).cdLocalContabil
                            glbSQL = glbSQL & "   AND cdReferencia = " & Val(mskcdReferencia.FormattedText)
                            glbSQL = glbSQL & "   AND cdVerba = " & Val(mskcdVerba.FormattedText)
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                                Call supRollback()
                                GoTo Err_Renamed
                            End If
                        End If
                    End If
                End If
            Next
        Next

        ' The commit happens only when every row and column was processed without a failed
        ' statement. The code then falls through to the clearing below.
        Call supCommitTrans()

' This label is reached both after a commit and after a rollback. Both paths clear the form and
' restore the cursor.
Err_Renamed:
        Call sbbButtonBar_Limpa()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Err_Grava:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select

Err_TrataErro:
        ' Run-time errors anywhere in the save arrive here through the On Error set at the top.
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Prints the report for the period typed in msknrAnoExercicio.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Try
            Dim obj As clsRelDespesaCatLocContabil

            obj = New clsRelDespesaCatLocContabil

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The period field holds MM/YYYY text. Format6 pulls out the year and the month as the
            ' two report arguments.
            Call obj.EmitirRelatorio(Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0), Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0))

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            ' An exception is passed on through Err to the common error routine.
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Puts the screen back to its starting state: no rows and no period data loaded, header fields
    ''' cleared, grid and lists disabled, and focus on the period field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo Err_TrataErro

        Picture1.Visible = False
        Label1.Visible = False
        ' locLocal is shrunk to bounds 0 to 0, so the save loop, which starts at 1, has no rows to
        ' process.
        Call Redim6(locLocal, 0, 0)
        ' locSplit is given indices 0 to 5.
        ReDim locSplit(5)
        tgrnrCampo.Rows = 0
        Call tgrnrCampo.Refresh(0)
        Call lstLotaCB.Clear()


        Me.mskcdVerba.Enabled = True
        Me.mskcdVerba.Text = ""
        Me.lblDescVerba.Caption = ""
        Me.lblTipoDespesa.Caption = ""
        Me.mskcdCategoria.Text = ""
        Me.mskcdCategoria.Description = ""
        Me.mskcdCategoria.Enabled = False
        Me.btnCategoria2.Enabled = True
        Me.msknrAnoExercicio.Enabled = True
        Me.mskcdReferencia.Text = ""
        Me.mskcdReferencia.Description = ""
        Me.mskcdReferencia.Enabled = False
        Me.loccdVerbaAnt = 0

        Me.tgrnrCampo.Enabled = False
        Me.lstLotaCB.Enabled = False
        Me.tgrDespesa.Enabled = False

        sbbButtonBar.ButtonEnabled("Imprime") = False

        ' The period recordset is queried again only when it has no current record. Otherwise the
        ' record already open is reused.
        If snpTipoIntegracao.EOF Then
            ' Only records with situation 'A' or 'F' are read. Sorting by inSituacao puts 'A'
            ' records first, so the first record is an 'A' period when one exists.
            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F') order by inSituacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpTipoIntegracao) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If
        ' Builds the period text from the current record. For example, month 3 and year 2024 give
        ' "03/2024".
        msknrAnoExercicio.Text = Format6(Format6(snpTipoIntegracao("nrMesExercicio").Value, "00", 0, 0) & "/" & Format6(snpTipoIntegracao("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)


        sbbButtonBar.ButtonEnabled("Grava") = False
        Me.msknrAnoExercicio.Enabled = True
        ' Saving stays off until data is loaded again, and the cursor goes back to the period
        ' field.
        Call supVoltaCampo(Me.msknrAnoExercicio)
        Exit Sub

Err_TrataErro:

        Call supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Supplies cell text for the virtual grid straight from locLocal(Row), so the grid shows no
    ''' data of its own beyond the array.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try

            Select Case Col
                Case Is = 1
                    Value = locLocal(Row).cdLocalContabil & " - " & locLocal(Row).dsLocalContabil
                Case Is = 2
                    Value = locLocal(Row).cdDespesa
                Case Is = 3
                    Value = locLocal(Row).cdInformado
                Case Is = 4
                    Value = locLocal(Row).cdUG
                Case Is = 5
                    Value = locLocal(Row).inDestaca
                ' The last grid column always shows the validity month and year.
                Case Is = tgrnrCampo.Columns - 1
                    Value = locLocal(Row).dtValidade
            End Select

            ' Editable columns are offset by locColsIni. For example, if locColsIni were 5, grid
            ' column 8 would show campo(3). This check runs after the Select and overrides any
            ' value set there.
            If Col > locColsIni And Col <= locColsIni + locColsVar Then
                Value = locLocal(Row).campo(Col - locColsIni)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Colours every cell of a row whose fifth column reads "1".
    ''' </summary>
    Private Sub tgrnrCampo_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles tgrnrCampo.FetchAttributes
        On Error GoTo Err_TrataErro

        ' ReferenceRow must point at the row being painted so ColumnText reads that row's value
        ' and not the current row's.
        tgrnrCampo.ReferenceRow = Row

        If tgrnrCampo.ColumnText(5) = "1" Then
            FgColor = &H0S
            BgColor = &H80FFFF
        End If


        Exit Sub
Err_TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Blocks grid editing until a period and a verba are filled in, sending focus back to
    ''' whichever one is empty.
    ''' </summary>
    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        Try

            If Trim(msknrAnoExercicio.Text) = "" Then
                msknrAnoExercicio.Enabled = True
                Call supVoltaCampo(Me.msknrAnoExercicio)
                Exit Sub
            End If

            If Trim(mskcdVerba.Text) = "" Then
                Me.mskcdVerba.Enabled = True
                Me.lblDescVerba.Enabled = True
                Me.btnCategoria2.Enabled = True
                ' Focus is moved only when verba is not already the active control.
                If Me.mskcdVerba IsNot Me.ActiveControl6 Then
                    Call supVoltaCampo(Me.mskcdVerba)
                End If
                Exit Sub
            Else
                ' Once a verba exists, the header fields are locked so the values used as save
                ' keys cannot change while the grid is edited.
                Me.mskcdVerba.Enabled = False
                Me.lblDescVerba.Enabled = False
                Me.mskcdCategoria.Enabled = False
                Me.btnCategoria2.Enabled = False
                Me.mskcdReferencia.Enabled = False
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Reloads the side lists for the newly selected row. When the grid is empty there is no row to
    ''' load, so nothing is called.
    ''' </summary>
    Private Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange

        Try

            If tgrnrCampo.Rows > 0 Then
                Call CarregaListas(tgrnrCampo.RowIndex)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
