' Edits per-contract-situation evaluation settings in a grid and saves them to
' AV_SituacaoContrato. Leitura reads every contract situation, joined with its saved settings,
' into a 1-based in-memory array, and sizes the grid to match. The grid pulls cell text through
' the Fetch handler and writes edits back through CellValidate, which normalizes the S/N flags and
' keeps the probation-day value within the cycle length. Saving replaces the whole table in one
' transaction: it deletes all rows, then inserts one row per array entry. Deleting empties the
' table, and both save and delete clear the form afterwards.
Imports System.Globalization
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Public Class clrAvaliacaoSituacao
    Inherits SUControlador

    ''' <summary>
    ''' One row of the grid. The in* fields hold "S" or "N", and numeric fields default to 0 when
    ''' the database has no value.
    ''' </summary>
    Friend Structure typSituacao
        Dim cdSituacaoContrato As Short
        Dim dsSituacaoContrato As String
        Dim nrDiasCiclo As Short
        Dim nrCiclos As Short
        Dim inSomaFaltas As String
        Dim inEstagioProbatorio As String
        Dim inAvalia As String
        Dim nrDiasFaltasAnula As Short
        Dim nrNotaMinima As Double
        Dim cdAvaliacao As Short
        Dim nrDiasEPfinal As Short
    End Structure

    ''' <summary>
    ''' Index 0 is a placeholder created by ReDim(0), so contract situation n sits at index n,
    ''' matching grid row n. UBound gives the row count.
    ''' </summary>
    Private locArraySituacao() As typSituacao

    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Its Fetch, RowChange and CellValidate events read from and write to locArraySituacao.
    ''' </summary>
    Public WithEvents trgSequencia As ISUGrid

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Removes every row of AV_SituacaoContrato after permission, confirmation and
    ''' menu-authorization checks. The contract situations themselves stay.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        If supPermiteGravacao(Me.Form, False, True) Then

            If supConfirmaExclusao() Then

                Try

                    Screen6.MousePointer = MousePointerConstants.vbHourglass

                    ' Exit Sub here still runs the Finally block, so the cursor is restored and
                    ' both buttons are disabled.
                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                        Exit Sub
                    End If

                    'Apaga Registro  (Tabela) ************************************************
                    Try
                        Call supBeginTrans()

                        ' The statement has no WHERE clause, so the evaluation settings of all
                        ' contract situations are removed at once.
                        If Not supCreateRecordset( _
                           "DELETE FROM AV_SituacaoContrato ", _
                            0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbrOpenSnapshot, _
                            glbPlataforma) Then
                            ' A failed delete undoes the transaction and clears the form, without
                            ' raising an error.
                            Call supRollback()

                            Call supLimpaForm(Me.Form)

                            Exit Sub

                        End If

                        Call supCommitTrans()

                    Catch ex As Exception
                        ' Rolls back before rethrowing, so the outer Catch reports the error with
                        ' no transaction left open.
                        Call supRollback()

                        Throw

                    End Try
                    '*************************************************************************

                    Call supLimpaForm(Me.Form)

                Catch ex As Exception

                    Call supTrataErro(Err, Nothing)

                Finally
                    ' Grava and Exclui stay disabled until Leitura runs again and re-enables them
                    ' according to permissions.
                    Screen6.MousePointer = MousePointerConstants.vbDefault

                    sbbButtonBar.Buttons("Grava").Enabled = False
                    sbbButtonBar.Buttons("Exclui").Enabled = False

                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the whole grid by replacing the table contents. Rows that were never edited are
    ''' written too, with the defaults Leitura gave them.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locSQLIns As String


        If (supPermiteGravacao(Me.Form, False, True)) Then

            Try

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                    Exit Sub
                End If

                Try
                    Call supBeginTrans()

                    ' Every existing setting is removed first, so the inserts below become the
                    ' complete new contents of the table.
                    If Not supCreateRecordset( _
                       "DELETE * FROM AV_SituacaoContrato ", _
                        0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TipoRecordset.dbrOpenSnapshot, _
                        glbPlataforma) Then
                        ' A failed delete ends the save before any insert runs.
                        Call supRollback()

                        Call supLimpaForm(Me.Form)

                        Exit Sub

                    End If


                    ' Starts at 1 to skip the placeholder slot 0. With no contract situations,
                    ' UBound is 0, the loop body never runs and the table is left empty.
                    For locLoop As Short = 1 To UBound6(locArraySituacao, 1)

                        ' InvariantCulture makes nrNotaMinima use a dot separator, e.g. 7.5 is
                        ' written as 7.5 and not 7,5. Only the three S/N flags are quoted.
                        ' dsSituacaoContrato is not inserted, because it comes from
                        ' SituacaoContrato when Leitura reads.
                        locSQLIns = String.Format(CultureInfo.InvariantCulture, "INSERT INTO AV_SituacaoContrato 
                                  ( 
                                     cdSituacaoContrato
                                     ,nrDiasCiclo
                                     ,nrCiclos
                                     ,inSomaFaltas
                                     ,inEstagioProbatorio
                                     ,inAvalia
                                     ,nrDiasFaltasAnula
                                     ,nrNotaMinima
                                     ,cdAvaliacao
                                     ,nrDiasEPfinal
                                  ) 
                              VALUES 
                                  (
                                     {0} 
                                     ,{1} 
                                     ,{2} 
                                     ,'{3}'
                                     ,'{4}' 
                                     ,'{5}' 
                                     ,{6} 
                                     ,{7} 
                                     ,{8} 
                                     ,{9}
                                  )",
                                      locArraySituacao(locLoop).cdSituacaoContrato,
                                      locArraySituacao(locLoop).nrDiasCiclo,
                                      locArraySituacao(locLoop).nrCiclos,
                                      locArraySituacao(locLoop).inSomaFaltas,
                                      locArraySituacao(locLoop).inEstagioProbatorio,
                                      locArraySituacao(locLoop).inAvalia,
                                      locArraySituacao(locLoop).nrDiasFaltasAnula,
                                      locArraySituacao(locLoop).nrNotaMinima,
                                      locArraySituacao(locLoop).cdAvaliacao,
                                      locArraySituacao(locLoop).nrDiasEPfinal)

                        If Not supCreateRecordset( _
                            locSQLIns, _
                            0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbrOpenSnapshot, _
                            glbPlataforma) Then

                            ' One failed insert rolls back the earlier delete as well, leaving the
                            ' table as it was before the save.
                            Call supRollback()

                            Call supLimpaForm(Me.Form)

                            Exit Sub
                        End If

                    Next locLoop


                    Call supCommitTrans()

                    ' Clearing the form reloads the grid from the database, so it shows what was
                    ' actually committed.
                    Call supLimpaForm(Me.Form)

                Catch ex As Exception

                    Call supRollback()

                    Throw

                End Try

            Catch ex As Exception

                Call supTrataErro(Err, Nothing)

            Finally
                Screen6.MousePointer = MousePointerConstants.vbDefault

                'Não mexe no botão cancel
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False

            End Try
        End If


    End Sub


    ''' <summary>
    ''' Resets the grid and reloads it from the database, which discards any unsaved edits.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Dim glbCampos(6, 0) As Object

            ' Empties the grid before the reread, so Fetch is not called for rows that may no
            ' longer exist.
            trgSequencia.Rows = 0

            trgSequencia.Refresh(0)

            Call Leitura()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Applies the standard form settings, then fills the grid with the first read.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Call Leitura()

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds locArraySituacao from the database and refreshes the grid and button states. It
    ''' runs on load, on clear, and through supLimpaForm after save and delete.
    ''' </summary>
    Private Sub Leitura()
        Dim rsRecordset As DAORecordset

        'Leitura de Registro
        If (Not supCreateRecordset( _
            "SELECT SituacaoContrato.*
                         ,AV_SituacaoContrato.*
                         ,SituacaoContrato.cdSituacaoContrato AS cdSituacao  
                    FROM SituacaoContrato 
                                          LEFT JOIN AV_SituacaoContrato 
                                                                     ON SituacaoContrato.cdSituacaoContrato = AV_SituacaoContrato.cdSituacaoContrato", _
            0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.dbrOpenDynaset, _
            glbPlataforma, _
            rsRecordset)) = 0 Then

            ' Discards the previous contents and leaves only the placeholder slot 0.
            ReDim locArraySituacao(0)

            While Not rsRecordset.EOF
                ' Grows the array one slot per record, so each record is written at the new upper
                ' bound.
                ReDim Preserve locArraySituacao(UBound6(locArraySituacao, 1) + 1)

                locArraySituacao(UBound6(locArraySituacao, 1)).cdSituacaoContrato = rsRecordset("cdSituacao").Value
                locArraySituacao(UBound6(locArraySituacao, 1)).dsSituacaoContrato = rsRecordset("dsSituacaoContrato").Value
                ' Nulls from the left join become 0 for numbers and "N" for flags, so an
                ' unconfigured situation appears as cycle 0, probation off, not evaluated.
                locArraySituacao(UBound6(locArraySituacao, 1)).nrDiasCiclo = If(IsNull(rsRecordset("nrDiasCiclo").Value), 0, rsRecordset("nrDiasCiclo").Value)
                locArraySituacao(UBound6(locArraySituacao, 1)).nrCiclos = If(IsNull(rsRecordset("nrCiclos").Value), 0, rsRecordset("nrCiclos").Value)
                locArraySituacao(UBound6(locArraySituacao, 1)).inSomaFaltas = If(IsNull(rsRecordset("inSomaFaltas").Value), "N", rsRecordset("inSomaFaltas").Value)
                locArraySituacao(UBound6(locArraySituacao, 1)).inEstagioProbatorio = If(IsNull(rsRecordset("inEstagioProbatorio").Value), "N", rsRecordset("inEstagioProbatorio").Value)
                locArraySituacao(UBound6(locArraySituacao, 1)).inAvalia = If(IsNull(rsRecordset("inAvalia").Value), "N", rsRecordset("inAvalia").Value)
                locArraySituacao(UBound6(locArraySituacao, 1)).nrDiasFaltasAnula = If(IsNull(rsRecordset("nrDiasFaltasAnula").Value), 0, rsRecordset("nrDiasFaltasAnula").Value)
                locArraySituacao(UBound6(locArraySituacao, 1)).nrNotaMinima = If(IsNull(rsRecordset("nrNotaMinima").Value), 0, rsRecordset("nrNotaMinima").Value)
                locArraySituacao(UBound6(locArraySituacao, 1)).cdAvaliacao = If(IsNull(rsRecordset("cdAvaliacao").Value), 0, rsRecordset("cdAvaliacao").Value)
                locArraySituacao(UBound6(locArraySituacao, 1)).nrDiasEPfinal = If(IsNull(rsRecordset("nrDiasEPfinal").Value), 0, rsRecordset("nrDiasEPfinal").Value)

                rsRecordset.MoveNext()
            End While

            rsRecordset.Close()

            ' The grid row count equals the number of records, because slot 0 is not counted.
            trgSequencia.Rows = UBound6(locArraySituacao, 1)
            If trgSequencia.Rows > 0 Then
                trgSequencia.RowIndex = 1
            End If

            trgSequencia.Refresh(0)

            ' Button state follows the permission checks, here called with a last argument of
            ' False, unlike the True used in Exclui and Grava.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        End If
    End Sub

    ''' <summary>
    ''' Only column 10, the evaluation code, fills in the lookup settings, which list AV_Avaliacao
    ''' ordered by code. supConsultaTabela is called for any column.
    ''' </summary>
    Public Sub trgSequencia_ButtonClick()
        Dim locCol As Integer

        Try
            locCol = trgSequencia.ColumnIndex

            If locCol = 10 Then
                glbTituloConsulta = "Avaliação de Desempenho"
                glbNomeTabela = "AV_Avaliacao"
                glbCampo = "[cdAvaliacao] [dsAvaliacao]"
                glbNomeColunas = "[Código][Descrição]"
                glbTamanhoColunas = "6 30"
                glbRetorno = "cdAvaliacao"
                glbSQL = "SELECT * 
                                FROM AV_Avaliacao  
                               ORDER BY cdAvaliacao"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            ' A non-empty selection is copied into the current grid cell, and TAB moves the focus
            ' out of the cell.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgSequencia)

                SendKeys("{TAB}", False)

                ' Clearing the selection stops a later button click from reusing this value.
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the display text for each cell. Row is the 1-based array index and col the grid
    ''' column. The grid order differs from the structure's: column 6 is nrDiasFaltasAnula and 7 is
    ''' inEstagioProbatorio.
    ''' </summary>
    Public Sub trgSequencia_Fetch(
         ByRef Row As Integer,
         ByRef col As Short,
         ByRef Value As String) Handles trgSequencia.Fetch

        Try
            Select Case col

                Case 1 'cdSituacaoContrato
                    Value = locArraySituacao(Row).cdSituacaoContrato

                Case 2 'dsSituacaoContrato
                    Value = locArraySituacao(Row).dsSituacaoContrato

                Case 3 'nrDiasCiclo
                    Value = locArraySituacao(Row).nrDiasCiclo

                Case 4 'nrCiclos
                    Value = locArraySituacao(Row).nrCiclos

                Case 5 'inSomaFaltas
                    Value = locArraySituacao(Row).inSomaFaltas

                Case 6 'nrDiasFaltasAnula
                    Value = locArraySituacao(Row).nrDiasFaltasAnula

                Case 7 'inEstagioProbatorio
                    Value = locArraySituacao(Row).inEstagioProbatorio

                Case 8 'nrNotaMinima
                    Value = locArraySituacao(Row).nrNotaMinima

                Case 9 'inAvalia
                    Value = locArraySituacao(Row).inAvalia
                Case 10 'cdAvaliacao
                    Value = locArraySituacao(Row).cdAvaliacao

                Case 11 'nrDiasEPfinal
                    Value = locArraySituacao(Row).nrDiasEPfinal

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Column 11 (nrDiasEPfinal) can be edited only when the current row's probation flag is "S".
    ''' </summary>
    Public Sub trgSequencia_RowChange() Handles trgSequencia.RowChange
        Try
            ' An empty array holds only the placeholder, so there is no row to check.
            If UBound6(locArraySituacao, 1) = 0 Then
                Exit Sub
            End If

            If locArraySituacao(trgSequencia.RowIndex).inEstagioProbatorio <> "S" Then
                trgSequencia.Column(11).Editable = False
            Else
                trgSequencia.Column(11).Editable = True
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Stores an edited cell into locArraySituacao after supValidaCampo accepts it. Setting Cancel
    ''' to True keeps the edit from being accepted and leaves the user in the cell.
    ''' </summary>
    Public Sub trgSequencia_CellValidate(
       ByRef Row As Integer,
       ByRef col As Short,
       ByRef Value As String,
       ByRef Cancel As Boolean) Handles trgSequencia.CellValidate

        Try

            If supValidaCampo(trgSequencia) = False Then
                Exit Sub
            End If

            Select Case col

                Case 3  'nrDiasCiclo
                    ' A shorter cycle resets a larger probation-day value: with nrDiasEPfinal 40,
                    ' setting the cycle to 30 makes it 0.
                    locArraySituacao(Row).nrDiasCiclo = Value
                    If locArraySituacao(Row).nrDiasEPfinal > locArraySituacao(Row).nrDiasCiclo Then
                        locArraySituacao(Row).nrDiasEPfinal = 0
                    End If
                    trgSequencia.Refresh(trgSequencia.RowIndex)

                Case 4  'nrCiclos
                    ' Val reads only the leading number, so "12abc" stores 12 and "abc" stores 0.
                    locArraySituacao(Row).nrCiclos = Val(Value)
                    trgSequencia.Refresh(trgSequencia.RowIndex)

                Case 5  'inSomaFaltas
                    ' Any answer other than s or S becomes "N": "x" is stored as "N" and "s" as
                    ' "S".
                    If UCase(Value) <> "S" Then
                        Value = "N"
                    End If
                    locArraySituacao(Row).inSomaFaltas = UCase(Value)
                    trgSequencia.Refresh(trgSequencia.RowIndex)

                Case 6  'nrDiasFaltasAnula
                    locArraySituacao(Row).nrDiasFaltasAnula = Value
                    trgSequencia.Refresh(trgSequencia.RowIndex)

                Case 7  'inEstagioProbatorio
                    If UCase(Value) <> "S" Then
                        Value = "N"
                    End If
                    locArraySituacao(Row).inEstagioProbatorio = UCase(Value)
                    ' Turning probation off clears the days value, and calling RowChange locks or
                    ' unlocks column 11 right away, without waiting for a row move.
                    If locArraySituacao(Row).inEstagioProbatorio = "N" Then
                        locArraySituacao(Row).nrDiasEPfinal = 0
                    End If
                    trgSequencia.Refresh(trgSequencia.RowIndex)
                    Call trgSequencia_RowChange()

                Case 8  'nrNotaMinima
                    locArraySituacao(Row).nrNotaMinima = Value
                    trgSequencia.Refresh(trgSequencia.RowIndex)

                Case 9  'inAvalia
                    If UCase(Value) <> "S" Then
                        Value = "N"
                    End If
                    locArraySituacao(Row).inAvalia = UCase(Value)
                    trgSequencia.Refresh(trgSequencia.RowIndex)

                Case 10  'cdAvaliacao
                    ' "0" means no evaluation, so it skips the lookup. Any other code must have a
                    ' description in AV_Avaliacao.
                    If Value <> "0" Then
                        If BuscaDescricao("AV_Avaliacao", Value, "cdAvaliacao", "dsAvaliacao", "") = "" Then
                            Call supSMsgBox("Código de Avaliação não cadastrado.", 48)

                            ' HOME moves the cursor to the start of the rejected text, and Cancel
                            ' keeps the user in the cell.
                            SendKeys("{HOME}", False)

                            Cancel = True

                            Exit Sub
                        End If
                    End If

                    locArraySituacao(Row).cdAvaliacao = Value
                    trgSequencia.Refresh(trgSequencia.RowIndex)

                Case 11  'nrDiasEPfinal

                    ' An emptied cell is stored as 0.
                    If Value = "" Then
                        Value = "0"
                    End If

                    locArraySituacao(Row).nrDiasEPfinal = Value
                    ' With probation off, any typed value is replaced by 0.
                    If locArraySituacao(Row).inEstagioProbatorio = "N" Then
                        locArraySituacao(Row).nrDiasEPfinal = 0
                    End If

                    ' Compared with the stored cycle days: with a cycle of 30, entering 45 shows
                    ' the warning and cancels the edit, while 30 is accepted.
                    If locArraySituacao(Row).nrDiasEPfinal > locArraySituacao(Row).nrDiasCiclo Then
                        Call supSMsgBox("Número de dias de Aviso do EP, não deve ser maior que o número de dias do ciclo.", 48)

                        SendKeys("{HOME}", False)

                        Cancel = True

                        Exit Sub
                    End If

                    trgSequencia.Refresh(trgSequencia.RowIndex)


            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
