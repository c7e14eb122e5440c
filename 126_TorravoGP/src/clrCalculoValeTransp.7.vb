' Handles focus-leave and click events for a calculation screen. Each checkbox is validated when
' focus leaves it. The chkInFeriado and chkInFerias handlers set their Apura counterparts from
' whichever of optDistinto, optApuracao and optEscala is selected at that moment. optDistinto
' switches which of two frames is visible, and on leave it checks the InstalacaoValeTranspDistinto
' parameter table. Button-bar events arrive as strings and are routed to the command handlers.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCalculoValeTransp
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Checkboxes are compared by Value against 0 or 1, while option buttons are compared against a
    ''' Boolean Value.
    ''' </summary>
    Public WithEvents chkInFeriado As SUControls.ISUCheckBox

    Public WithEvents chkInFerias As SUControls.ISUCheckBox

    Public WithEvents chkInAfastamento As SUControls.ISUCheckBox

    Public WithEvents chkInFalta As SUControls.ISUCheckBox

    Public WithEvents chkqtMensal As SUControls.ISUCheckBox

    Public WithEvents chkCritica As SUControls.ISUCheckBox

    Public WithEvents optDistinto As SUControls.ISUOptionButton

    ''' <summary>
    ''' Whenever these handlers disable this box they also reset it to 0, so a disabled Apura box is
    ''' never left checked.
    ''' </summary>
    Public WithEvents chkInFeriadoApura As SUControls.ISUCheckBox

    Public WithEvents optApuracao As SUControls.ISUOptionButton

    Public WithEvents optEscala As SUControls.ISUOptionButton

    Public WithEvents chkInFeriasApura As SUControls.ISUCheckBox

    Public WithEvents FraPelaDtApuracao As SUControls.ISUFrame

    Public WithEvents FraPeriodos As SUControls.ISUFrame

    Public Sub chkCritica_Leave()

        Try

            ' The result of supValidaCampo is ignored here, unlike in chkInFeriado_Leave, which
            ' stops on False.
            Call SULibrary.modSULIB.supValidaCampo(chkCritica)

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub chkInAfastamento_Leave()

        Try

            Call SULibrary.modSULIB.supValidaCampo(chkInAfastamento)

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub chkInFalta_Leave()

        Try

            Call SULibrary.modSULIB.supValidaCampo(chkInFalta)

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub chkInFeriado_Leave()

        Try

            ' On a failed validation the method exits before the optEscala check below, so the
            ' Apura box keeps its current state.
            If supValidaCampo(chkInFeriado) = False Then
                Exit Sub
            Else
                ' With chkInFeriado checked, optDistinto off and optApuracao off, the Apura box is
                ' enabled and focus is sent back to it. With optApuracao on, the box is forced to
                ' 1 and its Enabled state is left as it was.
                If chkInFeriado.Value = 1 Then
                    If optDistinto.Value = True Then
                        chkInFeriadoApura.Enabled = False
                        chkInFeriadoApura.Value = 0
                    Else
                        If optApuracao.Value = False Then
                            chkInFeriadoApura.Enabled = True
                            Call supVoltaCampo(chkInFeriadoApura)
                        Else
                            chkInFeriadoApura.Value = 1
                        End If
                    End If
                Else
                    chkInFeriadoApura.Enabled = False
                    chkInFeriadoApura.Value = 0
                End If
            End If

            ' This runs after the branches above and overrides them whenever optEscala is not
            ' selected. For example, optApuracao on with chkInFeriado checked first sets the Apura
            ' box to 1, and this block then clears it to 0 and disables it.
            If optEscala.Value = False Then
                chkInFeriadoApura.Enabled = False
                chkInFeriadoApura.Value = 0
            End If

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub chkInFeriadoApura_Leave()

        Try

            Call SULibrary.modSULIB.supValidaCampo(chkInFeriadoApura)

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub chkInFerias_Leave()

        Try

            ' Mirrors chkInFeriado_Leave step for step, driving chkInFeriasApura instead of
            ' chkInFeriadoApura.
            If supValidaCampo(chkInFerias) = False Then
                Exit Sub
            Else
                If chkInFerias.Value = 1 Then
                    If optDistinto.Value = True Then
                        chkInFeriasApura.Enabled = False
                        chkInFeriasApura.Value = 0
                    Else
                        If optApuracao.Value = False Then
                            chkInFeriasApura.Enabled = True
                            Call supVoltaCampo(chkInFeriasApura)
                        Else
                            chkInFeriasApura.Value = 1
                        End If
                    End If
                Else
                    chkInFeriasApura.Enabled = False
                    chkInFeriasApura.Value = 0
                End If
            End If

            ' Same final override as for holidays: outside optEscala the vacation Apura box always
            ' ends disabled and cleared.
            If optEscala.Value = False Then
                chkInFeriasApura.Enabled = False
                chkInFeriasApura.Value = 0
            End If

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub chkInFeriasApura_Leave()

        Try

            Call SULibrary.modSULIB.supValidaCampo(chkInFeriasApura)

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub chkqtMensal_Leave()

        Try

            Call SULibrary.modSULIB.supValidaCampo(chkqtMensal)

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            ' Cancel is a Short, so assigning True stores -1. That nonzero value keeps the form
            ' open while glfMantemFormAberto is set.
            If glfMantemFormAberto = True Then Cancel = True

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub optDistinto_Click()

        Try

            ' Selecting this option disables and clears both Apura boxes. Deselecting it
            ' re-enables nothing here; that is left to the leave handlers.
            If optDistinto.Value = True Then
                FraPelaDtApuracao.Enabled = False
                chkInFeriasApura.Enabled = False
                chkInFeriadoApura.Enabled = False

                chkInFeriasApura.Value = 0
                chkInFeriadoApura.Value = 0

            End If

            ' The two frames swap visibility, so exactly one of them shows after each click.
            If optDistinto.Value = False Then
                FraPeriodos.Visible = False
                FraPelaDtApuracao.Visible = True
            Else
                FraPeriodos.Visible = True
                FraPelaDtApuracao.Visible = False
            End If

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub optDistinto_Leave()

        Dim rdcInsValeTransp As DAORecordset

        Try

            ' Returns without checking the parameter table when the option fails field validation.
            If SULibrary.modSULIB.supValidaCampo(optDistinto) = False Then Exit Sub

            If optDistinto.Value = True Then

                ' Reads the parameter table as a snapshot. If the recordset cannot be created, the
                ' method exits without any message.
                If supCreateRecordset("SELECT * 
                                FROM InstalacaoValeTranspDistinto", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenSnapshot, glbPlataforma, rdcInsValeTransp) = False Then Exit Sub

                ' An empty parameter table produces no warning, so the option is accepted as it
                ' stands.
                If rdcInsValeTransp.EOF = False Then

                    ' A row without inDistinto set counts as missing configuration: the user is
                    ' warned and focus returns to the option.
                    If rdcInsValeTransp("inDistinto").Value <> True Then
                        Call SULibrary.modSULIB.supSMsgBox("Falta a Parametrização de Períodos Distintos.", 48)
                        rdcInsValeTransp.Close()
                        Call SULibrary.modSULIB.supVoltaCampo(optDistinto)
                        Exit Sub
                    Else
                        ' All four start days must fall between 1 and 31 inclusive. Val gives 0
                        ' for non-numeric text, so for example an empty NrDiaInicioFaltas fails
                        ' the test and raises the warning. Because And is used rather than
                        ' AndAlso, every field is read.
                        If (Val(rdcInsValeTransp("NrDiaInicioFerias").Value) > 0 And
                                Val(rdcInsValeTransp("NrDiaInicioFerias").Value) < 32) And
                        (Val(rdcInsValeTransp("NrDiaInicioFeriado").Value) > 0 And
                                Val(rdcInsValeTransp("NrDiaInicioFeriado").Value) < 32) And
                        (Val(rdcInsValeTransp("NrDiaInicioAfastamento").Value) > 0 And
                                Val(rdcInsValeTransp("NrDiaInicioAfastamento").Value) < 32) And
                        (Val(rdcInsValeTransp("NrDiaInicioFaltas").Value) > 0 And
                                Val(rdcInsValeTransp("NrDiaInicioFaltas").Value) < 32) Then
                        Else
                            Call SULibrary.modSULIB.supSMsgBox("Falta informar o dia de início na Parametrização de Períodos Distintos.", 48)
                            Call SULibrary.modSULIB.supVoltaCampo(optDistinto)
                        End If
                    End If
                End If

            End If

            Exit Sub

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
            Exit Sub
        Finally
            ' The Nothing check covers exits that happen before the recordset is assigned.
            If rdcInsValeTransp IsNot Nothing Then
                rdcInsValeTransp.Close()
            End If

        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            ' Event names other than these three fall through the Select and are ignored.
            Select Case parEvento
                Case "Cancela"
                    Call cmdCancela_Click()
                Case "Calcula"
                    Call cmdCalcula_Click()
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select

        Catch e As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
