' Edits and stores, per employment-link code, whether it is a scholarship holder and which
' contract regime it has. Leitura reads every VinculoEmpregaticio row into glfTabelaCampo, pairs
' it with its SigfisBolsistaVinculo row and sizes the grid. The grid then pulls its cells through
' tgrnrCampo_Fetch and pushes edits back through tgrnrCampo_CellValidate. Grava rewrites the whole
' SigfisBolsistaVinculo table from the array in one transaction. Exclui empties that table and
' reloads.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Comum

Public Class clrSigBolsista
    Inherits SUControlador
	
    ''' <summary>
    ''' Rows start at index 1, matching grid row numbers, and element 0 is left unused. Campo1 is
    ''' the link code and Campo2 its description. Campo3 is "S", "N" or blank. Campo4 is a regime
    ''' "1" to "5", "0" for any other stored code, or blank.
    ''' </summary>
    Private glfTabelaCampo() As typQualquer

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents tgrnrCampo As SUControls.ISUGrid

    Public Sub sbbButtonBar_Exclui()
        Dim Sql As String

        Try
            ' 36 is the Yes/No buttons plus the question icon, so only an explicit No cancels.
            If supFMsgBox("Confirma a exclusão ?", 36, 0) = DialogResult.No Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' There is no WHERE clause, so every link's setting is removed, not just the selected
            ' row; Leitura then shows all links back as "N" with no regime.
            Sql = "DELETE FROM SigfisBolsistaVinculo"

            supBeginTrans()

            Try
                If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            Catch
                supRollback()
                Throw
            End Try

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Dim Sql As String


        Try
            If Not supPermiteGravacao(Form, False, True) Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            supBeginTrans()

            Try
                ' With no links loaded, UBound is 0, and the commit runs with the table left
                ' untouched.
                If UBound(glfTabelaCampo, 1) > 0 Then

                    ' The table is cleared and rebuilt inside the same transaction, so any failed
                    ' insert rolls back to the previous contents rather than leaving a partial
                    ' set.
                    Sql = "DELETE * FROM  SigfisBolsistaVinculo"

                    If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    For x = 1 To UBound(glfTabelaCampo, 1)
                        ' Rows whose flag or regime is blank, such as those cleared by
                        ' tgrnrCampo_RowDelete, are simply not stored. A row marked "N" with a
                        ' regime is still saved.
                        If Trim(glfTabelaCampo(x).Campo3) <> "" AndAlso Trim(glfTabelaCampo(x).Campo4) <> "" Then

                            Sql = "INSERT INTO SigfisBolsistaVinculo ("
                            Sql &= "cdVinculoEmpregaticio, "
                            Sql &= "inBolsista, "
                            Sql &= "cdRegimeContrato) VALUES ("
                            Sql &= Val(glfTabelaCampo(x).Campo1) & ", "

                            ' "S" is stored as -1 (true in the database's boolean convention), and
                            ' anything else as 0. Leitura reads this back the same way.
                            If glfTabelaCampo(x).Campo3 = "S" Then
                                Sql &= "-1, "
                            Else
                                Sql &= "0, "
                            End If

                            ' Regime text "3", for example, becomes the literal 3 followed by the
                            ' closing parenthesis.
                            If glfTabelaCampo(x).Campo4 = "1" Then
                                Sql &= "1" & ")"
                            ElseIf glfTabelaCampo(x).Campo4 = "2" Then
                                Sql &= "2" & ")"
                            ElseIf glfTabelaCampo(x).Campo4 = "3" Then
                                Sql &= "3" & ")"
                            ElseIf glfTabelaCampo(x).Campo4 = "4" Then
                                Sql &= "4" & ")"
                            ElseIf glfTabelaCampo(x).Campo4 = "5" Then
                                Sql &= "5" & ")"
                            End If

                            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                        End If
                    Next
                End If

                supCommitTrans()

            Catch
                supRollback()
                Throw
            End Try

            ' After a successful save the button is disabled and the form is closed, so there is
            ' no reload here.
            sbbButtonBar.Buttons("Grava").Enabled = False
            supFechaForm()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_form()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Form)
            ' Without a valid payroll date, the user is warned and Ctrl+F4 is queued to close the
            ' form. The load still goes on with the code below.
            If Not VB6Methods.IsDate6(glbDtRef) Then
                supSMsgBox("Falta Data da Folha!", 16)
                modRotinas.SendKeys("^{F4}", False)
            End If
            VB6Methods.DoEvents6()

            ' Column 3 draws its choices from the value list that Leitura fills with S/Sim and
            ' N/Não.
            tgrnrCampo.VListColumn = 3
            tgrnrCampo.VListStyle = 17

            Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Leitura()
        Dim rsLeitura As DAORecordset
        Dim rsTemp As DAORecordset
        Dim Sql As String

        ' Shrinks the array to just the unused slot 0, which discards any rows from a previous
        ' read before the new ones are appended.
        ReDim Preserve glfTabelaCampo(0)

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        tgrnrCampo.Clear()

        tgrnrCampo.VListData(1) = "S" : tgrnrCampo.VListText(1) = "Sim"
        tgrnrCampo.VListData(2) = "N" : tgrnrCampo.VListText(2) = "Não"

        Sql = "SELECT * FROM VinculoEmpregaticio ORDER BY cdVinculoEmpregaticio"
        If (Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma, rsLeitura)) = 0 Then

            Try
                While Not rsLeitura.EOF

                    ' The array grows by one per link, so after three links UBound is 3, and that
                    ' becomes the grid's row count below.
                    ReDim Preserve glfTabelaCampo(UBound(glfTabelaCampo, 1) + 1)

                    glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo1 = rsLeitura("cdVinculoEmpregaticio").Value
                    glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo2 = rsLeitura("DsVinculoEmpregaticio").Value

                    ' Each link does its own lookup. If that query cannot be opened, the link
                    ' defaults to not holding a scholarship with no regime.
                    If Not supCreateRecordset("SELECT * FROM SigfisBolsistaVinculo WHERE cdVinculoEmpregaticio = " & rsLeitura("cdVinculoEmpregaticio").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma, rsTemp) Then
                        glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo3 = "N"
                        glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo4 = ""
                        GoTo [Continue]
                    End If

                    Try
                        With rsTemp
                            ' When no stored row exists, the same "N" and blank defaults apply.
                            ' The jump out of the Try still runs the Finally, which closes rsTemp.
                            If rsTemp.EOF Then
                                glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo3 = "N"
                                glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo4 = ""
                                GoTo [Continue]
                            End If

                            'Bolsista
                            If .Item("inBolsista").Value = -1 Then
                                glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo3 = "S"
                            Else
                                glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo3 = "N"
                            End If

                            'Regime
                            If .Item("cdRegimeContrato").Value = 1 Then
                                glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo4 = "1"
                                GoTo [Continue]
                            ElseIf .Item("cdRegimeContrato").Value = 2 Then
                                glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo4 = "2"
                                GoTo [Continue]
                            ElseIf .Item("cdRegimeContrato").Value = 3 Then
                                glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo4 = "3"
                                GoTo [Continue]
                            ElseIf .Item("cdRegimeContrato").Value = 4 Then
                                glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo4 = "4"
                                GoTo [Continue]
                            ElseIf .Item("cdRegimeContrato").Value = 5 Then
                                glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo4 = "5"
                                GoTo [Continue]
                            Else
                                glfTabelaCampo(UBound(glfTabelaCampo, 1)).Campo4 = "0"
                                GoTo [Continue]
                            End If
                        End With
                    Finally
                        rsTemp.Close()
                    End Try
[Continue]:

                    rsLeitura.MoveNext()


                End While
            Finally
                rsLeitura.Close()
            End Try

            tgrnrCampo.Rows = UBound(glfTabelaCampo, 1)

            ' Selects the first row only when at least one link was read.
            If tgrnrCampo.Rows > 0 Then tgrnrCampo.RowIndex = 1

            tgrnrCampo.Refresh(0)
        End If

    End Sub

    Private Sub Limpa_form()

        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try
            Select Case col
                ' The grid asks for each visible cell by row and column. Row indexes the array
                ' directly, which is why slot 0 stays unused.
                Case 1 : Value = Trim(glfTabelaCampo(Row).Campo1)
                Case 2 : Value = glfTabelaCampo(Row).Campo2
                Case 3 : Value = glfTabelaCampo(Row).Campo3
                Case 4 : Value = (glfTabelaCampo(Row).Campo4)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)

        Try
            ' Blanks the flag and regime of the grid's current row instead of removing the
            ' element, so the link stays listed but is left out on the next Grava.
            glfTabelaCampo(tgrnrCampo.RowIndex).Campo3 = ""
            glfTabelaCampo(tgrnrCampo.RowIndex).Campo4 = ""

            tgrnrCampo.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_Leave()

        Try
            supValidaCampo(tgrnrCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

	''' <summary>
	''' Grid edits reach glfTabelaCampo only through this handler. Setting Cancel keeps the invalid
	''' value in the cell and leaves the array unchanged.
	''' </summary>
	Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try
            If Not supValidaCampo(tgrnrCampo) Then Exit Sub
            Select Case col
                Case 3
                            ' Blank is accepted, so the flag can be cleared; Grava then skips that
                            ' row.
                            If Value <> "S" And Value <> "N" And Value <> "" Then
                                supSMsgBox("Informar Sim ou Não", 48)
                                Cancel = True
                                Exit Sub
                            Else
                                glfTabelaCampo(Row).Campo3 = Value
                            End If

                        Case 4
                            ' With Option Strict Off, the text is compared as a number, so "3"
                            ' passes and "6" or "0" is rejected.
                            If Trim(Value) < 1 Or Trim(Value) > 5 Then
                                supSMsgBox("Campo Tipo de Regime Obrigatório", 48)
                                Cancel = True
                                Exit Sub
                            Else
                                glfTabelaCampo(Row).Campo4 = Value
                            End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

	
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
