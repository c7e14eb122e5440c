' Loads a grid that pairs each evolution motive with a value chosen from a dropdown of
' enquadramento modalities, and saves those pairs to SigfisMotivoModalidadeDePara. Leitura fills
' the module array glfMotivoEvolucao, which is the grid's only data source: the Fetch event reads
' rows from it and CellValidate writes edits back into it. Grava clears the table and inserts
' every non-blank pairing in one transaction, while Exclui removes every pairing. Limpa_Form must
' run before Leitura so the array starts empty. Save and delete buttons are enabled from
' permission checks and from whether the table currently holds at least one row.
Option Strict Off

Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Public Class clrTCESigMotivoModalidadeDePara
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Slot 0 is a filler created by ReDim (0); motives are appended from index 1, so grid row
    ''' numbers are used directly as indices. campo1 holds the motive code, campo2 its description
    ''' and campo3 the chosen dropdown value, or blank when nothing is mapped.
    ''' </summary>
    Dim glfMotivoEvolucao() As typQualquer
    Public WithEvents trgDePara As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub Form_Load()
        Dim rdoMotivoEvolucao As DAORecordset
        Try
            Call ajustaPropriedadesPadrao(Form)

            ' Column 3 is the only column given the dropdown list that Leitura fills.
            trgDePara.VListColumn = 3
            trgDePara.VListStyle = 17

            Call Limpa_Form()
            Call Leitura()

            Call supCentralizaForm(Form)

            ' Exclui is enabled only when the table already holds a row; otherwise it keeps its
            ' default state.
            Call supCreateRecordset("SELECT TOP 1 * FROM SigfisMotivoModalidadeDePara ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rdoMotivoEvolucao)
            With rdoMotivoEvolucao
                Try
                    If Not .EOF Then
                        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    End If
                Finally
                    .Close()
                End Try
            End With

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            trgDePara.ColumnIndex = 3
            trgDePara.RowIndex = 1

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Leitura()
        Dim rdoModalidades As DAORecordset
        Dim rdoMotivoEvolucao As DAORecordset
        Dim rdoMotivoDePara As DAORecordset
        ' Resets the array to the filler slot alone, so a reload never keeps motives left over
        ' from a previous read.
        ReDim glfMotivoEvolucao(0)

        trgDePara.Clear()
        trgDePara.Refresh(0)

        If supCreateRecordset("SELECT * FROM SigfisModalidadeEnquadramento ORDER BY cdModalidade", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rdoModalidades) = 0 Then
            With rdoModalidades
                Try
                    Dim i As Short = 1
                    ' Entry 1 is a blank choice that lets the user clear a mapping; real
                    ' modalities start at entry 2. For example, two modalities fill entries 2 and
                    ' 3, each shown as "code-description".
                    trgDePara.VListData(i) = ""
                    trgDePara.VListText(i) = ""
                    i = 2
                    Do While Not .EOF
                        trgDePara.VListData(i) = .Fields("cdModalidade").Value
                        trgDePara.VListText(i) = .Fields("cdModalidade").Value & "-" & .Fields("dsModalidade").Value
                        i = i + 1
                        .MoveNext()
                    Loop
                Finally
                    .Close()
                End Try
            End With

            If supCreateRecordset("SELECT * FROM MotivoEvolucao ORDER BY cdMotivo ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rdoMotivoEvolucao) = 0 Then
                With rdoMotivoEvolucao
                    Try
                        Do While Not .EOF
                            ' Motives with a blank description are left out of the grid entirely.
                            If Trim(.Fields("dsMotivo").Value) = "" Then
                                GoTo TrataProximo
                            End If
                            ' Grows the array by one, so the new motive always sits at the current
                            ' upper bound, which the next lines address.
                            ReDim Preserve glfMotivoEvolucao(VB6ArrayMethods.UBound6(glfMotivoEvolucao, 1) + 1)

                            glfMotivoEvolucao(VB6ArrayMethods.UBound6(glfMotivoEvolucao, 1)).campo1 = .Fields("CdMotivo").Value
                            glfMotivoEvolucao(VB6ArrayMethods.UBound6(glfMotivoEvolucao, 1)).campo2 = .Fields("dsMotivo").Value

                            ' Looks up the saved pairing by putting the motive code into the
                            ' cdModalidade column, which matches how Grava inserts it. A failed
                            ' query leaves the mapping blank rather than aborting the read.
                            If supCreateRecordset("SELECT * FROM SigfisMotivoModalidadeDePara WHERE cdModalidade = " & .Fields("CdMotivo").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rdoMotivoDePara) <> 0 Then

                                glfMotivoEvolucao(VB6ArrayMethods.UBound6(glfMotivoEvolucao, 1)).campo3 = ""
                            Else
                                With rdoMotivoDePara
                                    Try
                                        If .EOF Then
                                            glfMotivoEvolucao(VB6ArrayMethods.UBound6(glfMotivoEvolucao, 1)).campo3 = ""
                                            ' Jumping to the label leaves the Try, so Finally
                                            ' still closes the lookup recordset before the next
                                            ' motive is read.
                                            GoTo TrataProximo
                                        End If
                                        ' The saved dropdown value is read from the cdMotivo
                                        ' column, which is where Grava writes campo3.
                                        glfMotivoEvolucao(VB6ArrayMethods.UBound6(glfMotivoEvolucao, 1)).campo3 = .Fields("CdMotivo").Value
                                    Finally
                                        .Close()
                                    End Try
                                End With
                            End If
TrataProximo:
                            .MoveNext()
                        Loop
                    Finally
                        .Close()
                    End Try
                End With
                ' The row count equals the upper bound because slot 0 is not shown. For example,
                ' three motives with descriptions give an upper bound of 3 and therefore 3 rows.
                trgDePara.Rows = VB6ArrayMethods.UBound6(glfMotivoEvolucao, 1)
                ' Stores the row index from before the reset as a trimmed string in Tag, and then
                ' moves back to the first row.
                trgDePara.Tag = Trim(VB6Methods.Str6(trgDePara.RowIndex))
                trgDePara.RowIndex = 1
                trgDePara.Refresh(0)
            End If
        End If
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Try
            Dim strSQL As String

            ' Deletes nothing unless the user confirms and the menu authorization passes.
            If supFMsgBox("Confirma a exclusão ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.No Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Excluir") Then Exit Sub

            ' The statement has no WHERE clause, so it removes every pairing, not just the current
            ' row.
            strSQL = "DELETE FROM SigfisMotivoModalidadeDePara"

            supBeginTrans()
            Try
                ' A non-zero return means the statement failed. In that case the transaction is
                ' rolled back and the grid is not reloaded.
                If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbExecute, glbPlataforma) <> 0 Then
                    supRollback()
                    Exit Sub
                End If
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' Reloads from the database, so every row now shows a blank mapping.
            Call Limpa_Form()
            Call Leitura()

            sbbButtonBar.Buttons("Grava").Enabled = False

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Dim intCont As Short
        Dim rdoMotivoDePara As DAORecordset
        Dim strSQL As String
        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Call supBeginTrans()
            Try
                ' Saving replaces the whole table. It deletes every row and then reinserts the
                ' array's pairings, all inside one transaction, so a failed insert rolls back the
                ' delete as well.
                strSQL = "DELETE from SigfisMotivoModalidadeDePara"
                If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbExecute, glbPlataforma) <> 0 Then
                    Call supRollback()
                    Exit Sub
                End If

                ' Starts at slot 0. The filler slot and motives with a blank campo3 are skipped by
                ' the blank check, so mappings cleared in the grid are simply not reinserted.
                For intCont = 0 To VB6ArrayMethods.UBound6(glfMotivoEvolucao, 1)
                    If Trim(glfMotivoEvolucao(intCont).campo3) <> "" Then
                        strSQL = "INSERT into SigfisMotivoModalidadeDePara (cdModalidade,cdMotivo) "
                        ' The motive code is inserted unquoted as a number into cdModalidade. The
                        ' chosen value goes into cdMotivo in double quotes, with any embedded
                        ' quotes doubled by supDuplicaAspas.
                        strSQL = strSQL & "Values (" & glfMotivoEvolucao(intCont).campo1 & ",""" & supDuplicaAspas(glfMotivoEvolucao(intCont).campo3) & """)"
                        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbExecute, glbPlataforma) <> 0 Then
                            Call supRollback()
                            Exit Sub
                        End If
                    End If
                Next

                Call supCommitTrans()

            Catch
                ' Any exception rolls back the transaction and is then rethrown to the outer
                ' handler, which reports it.
                Call supRollback()
                Throw
            End Try

            sbbButtonBar.Buttons("Grava").Enabled = False

            strSQL = "SELECT TOP 1 * FROM SigfisMotivoModalidadeDePara "
            ' After a save, Exclui is enabled only if at least one pairing was actually written.
            Call supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rdoMotivoDePara)
            With rdoMotivoDePara
                Try
                    If Not .EOF Then
                        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    End If
                Finally
                    .Close()
                End Try
            End With

            If trgDePara.RowIndex > 1 Then
                trgDePara.RowIndex -= 1
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Lets pending UI messages run before the grid is cleared and reloaded. The mouse
            ' pointer is then reset to the default.
            VB6Methods.DoEvents6()

            Call Limpa_Form()
            Call Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgDePara_Click()
        Try
            ' Keeps focus on the mapping column whenever the grid is clicked, since it is the only
            ' column the user edits.
            trgDePara.ColumnIndex = 3
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        Try

            Select Case col
                Case 1
                    ' Columns 1 and 2 show the motive code and description, and column 3 shows the
                    ' current mapping from the array. The grid requests values cell by cell
                    ' through this event instead of holding its own copy.
                    Value = Trim(glfMotivoEvolucao(Row).campo1)
                Case 2
                    Value = glfMotivoEvolucao(Row).campo2
                Case 3
                    Value = glfMotivoEvolucao(Row).campo3
            End Select

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub Limpa_Form()
        Try
            ' Clears data only; Leitura must be called after this to fill the grid again.
            ReDim glfMotivoEvolucao(0)
            trgDePara.Clear()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgDePara_Leave()
        Try
            ' Validation is skipped when focus moves to the button bar.
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If
            supValidaCampo(trgDePara)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDePara.CellValidate
        Dim rdoTipoAdmissao As DAORecordset
        Try
            Select Case col
                Case 3
                    ' Whenever column 3 is edited, the table is checked again so that Exclui
                    ' reflects whether any pairing is stored.
                    Call supCreateRecordset("SELECT TOP 1 * FROM SigfisMotivoModalidadeDePara ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rdoTipoAdmissao)
                    With rdoTipoAdmissao
                        Try
                            If Not .EOF Then
                                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                            End If
                        Finally
                            .Close()
                        End Try
                    End With

                    ' An unchanged value exits early, so Grava is not enabled and the grid is not
                    ' refreshed.
                    If glfMotivoEvolucao(Row).campo3 = Value Then Exit Sub

                    glfMotivoEvolucao(Row).campo3 = Value
                    ' Edits stay in the array only; nothing reaches the database until Grava runs.
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            End Select

            trgDePara.Refresh(0)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
