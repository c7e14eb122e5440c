' Handles user events of the clrMovimentacaoPessoal controller: double-clicking a filter list
' toggles selection of all its items, Leave handlers check paired month/year range fields, option
' buttons enable or disable dependent controls, and one function adds 13th-salary installment rows
' to the movement list. All list toggles share the single flag locTodos, so each double-click acts
' on whatever the last toggle on any list left it at. The range checks treat each masked field as
' month and year and turn it into the first day of that month before comparing. Seleciona13Salario
' expects LocDataInicio, LocDataFim and the current snpRelato record to be set before it is
' called, and it grows locMovimentos.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SUControls.ExtensionMethods
Imports SULibrary
Imports GP.Comum
Imports GP.Comum.modComum
Imports GP.Comum.ExtensionMethods
Imports System
Imports System.Linq
Imports VBLibrary.VB6PredefinedExtensionMethods

Partial Public Class clrMovimentacaoPessoal
    Inherits SUControlador

    'RHHVERBAS

    'RHHVERBAS
    'Verbas Principal
    'Verbas Auxiliar

    'controle de selecao de todos os itens das listas

    Public Sub lstFaixaTempo_DblClick()
        Try
            'selecionar todas as faixas de aniversário das pessoas
            'inclui automaticamente todas as opções da lista
            If locTodos = -1 Then
                'desmacar todos
                locTodos = 0
                ' Loops over indexes 0 to ListCount - 1, so an empty list makes no pass but
                ' locTodos still flips.
                For x = 0 To Me.lstFaixaTempo.ListCount - 1
                    lstFaixaTempo.Selected(x) = False
                Next
            Else
                locTodos = -1
                For x = 0 To Me.lstFaixaTempo.ListCount - 1
                    lstFaixaTempo.Selected(x) = True
                Next
            End If
        Catch ex As Exception
            ' Any error in the handler goes to supTrataErro instead of escaping the event.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the control's events can be bound to this class's handlers.
    ''' </summary>
    Public WithEvents lstFaltas As ISUListBox
    Public Sub lstFaltas_DblClick()

        Try

            ' Uses the same shared locTodos as the other lists; after a select-all on another
            ' list, the first double-click here clears rather than selects.
            If locTodos = -1 Then
                'desmacar todos
                locTodos = 0
                For x = 0 To Me.lstFaltas.ListCount - 1
                    lstFaltas.Selected(x) = False
                Next
            Else
                locTodos = -1
                For x = 0 To Me.lstFaltas.ListCount - 1
                    lstFaltas.Selected(x) = True
                Next
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstMotivoAdmissao_DblClick()
        Try

            ' Same shared-flag toggle as the other lists, applied to lstMotivoAdmissao.
            If locTodos = -1 Then
                'desmacar todos
                locTodos = 0
                For x = 0 To Me.lstMotivoAdmissao.ListCount - 1
                    lstMotivoAdmissao.Selected(x) = False
                Next
            Else
                locTodos = -1
                For x = 0 To Me.lstMotivoAdmissao.ListCount - 1
                    lstMotivoAdmissao.Selected(x) = True
                Next
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstMotivoCedencia_DblClick()
        Try

            ' Same shared-flag toggle, applied to lstMotivoCedencia.
            If locTodos = -1 Then
                'desmacar todos
                locTodos = 0
                For x = 0 To Me.lstMotivoCedencia.ListCount - 1
                    lstMotivoCedencia.Selected(x) = False
                Next
            Else
                locTodos = -1
                For x = 0 To Me.lstMotivoCedencia.ListCount - 1
                    lstMotivoCedencia.Selected(x) = True
                Next
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstMotivoDemissao_DblClick()

        Try

            ' Same shared-flag toggle, applied to lstMotivoDemissao.
            If locTodos = -1 Then
                'desmacar todos
                locTodos = 0
                For x = 0 To Me.lstMotivoDemissao.ListCount - 1
                    lstMotivoDemissao.Selected(x) = False
                Next
            Else
                locTodos = -1
                For x = 0 To Me.lstMotivoDemissao.ListCount - 1
                    lstMotivoDemissao.Selected(x) = True
                Next
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub



    Public Sub mskdtAteAberto_Enter()
        'seleciona todos as empresas
        Try

            ' Entering this field selects every entity in lstEntidades each time, replacing any
            ' selection the user made earlier.
            For x = 0 To Me.lstEntidades.ListCount - 1
                lstEntidades.Selected(x) = True
            Next
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtAteAberto_Leave()

        Try

            ' If supValidaCampo rejects the field, no date checks are made.
            If Not supValidaCampo(mskdtAteAberto) Then
                Exit Sub
            End If

            ' An empty field is accepted and skips the range check, leaving that end of the range
            ' open.
            If mskdtAteAberto.Text = "" Then
                Exit Sub
            Else
                ' The field holds month and year; prefixing "01/" makes the first day of that
                ' month, e.g. 03/2021 becomes 01/03/2021. Text that is not a date, or a date
                ' before 01/01/1900, is rejected and focus returns to the field.
                If Not IsDate6("01/" & mskdtAteAberto.FormattedText) Or Not CDate6("01/" & mskdtAteAberto.FormattedText) >= CDate6("01/01/1900") Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskdtAteAberto)
                ElseIf mskdtDeAberto.Text <> "" Then
                    ' The comparison is strict, so equal months pass: De 05/2020 and Até 05/2020
                    ' are accepted, while Até 04/2020 is rejected.
                    If CDate6("01/" & mskdtAteAberto.FormattedText) < CDate6("01/" & mskdtDeAberto.FormattedText) Then
                        Call supSMsgBox("A data Aberto (Até) não pode ser menor que a data Aberto (De).", vbExclamation + vbOKOnly)
                        Call supVoltaCampo(mskdtAteAberto)
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtAteFechado_Leave()
        Try

            If Not supValidaCampo(mskdtAteFechado) Then
                Exit Sub
            End If

            If mskdtAteFechado.Text = "" Then
                Exit Sub
            Else
                ' Same month/year validation as the Aberto range, for the Fechado pair.
                If Not IsDate6("01/" & mskdtAteFechado.FormattedText) Or Not CDate6("01/" & mskdtAteFechado.FormattedText) >= CDate6("01/01/1900") Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskdtAteFechado)
                ElseIf mskdtDeFechado.Text <> "" Then
                    If CDate6("01/" & mskdtAteFechado.FormattedText) < CDate6("01/" & mskdtDeFechado.FormattedText) Then
                        Call supSMsgBox("A data Fechamento (Até) não pode ser menor que a data Fechamento (De).", vbExclamation + vbOKOnly)
                        Call supVoltaCampo(mskdtAteFechado)
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtAtePagtoLiberado_Leave()
        Try

            If Not supValidaCampo(mskdtAtePagtoLiberado) Then
                Exit Sub
            End If

            ' Clearing this field disables cboPeriodosFaixa; nothing in this handler enables it
            ' again.
            If mskdtAtePagtoLiberado.Text = "" Then
                Me.cboPeriodosFaixa.Enabled = False
                Exit Sub
            Else
                ' Unlike the other Leave handlers, failures here exit at once, so DoEvents6 is
                ' reached only for an empty-free, valid and ordered value.
                If Not IsDate6("01/" & mskdtAtePagtoLiberado.FormattedText) Or Not CDate6("01/" & mskdtAtePagtoLiberado.FormattedText) >= CDate6("01/01/1900") Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskdtAtePagtoLiberado)
                    Exit Sub
                ElseIf mskdtDePagtoLiberado.Text <> "" Then
                    If CDate6("01/" & mskdtAtePagtoLiberado.FormattedText) < CDate6("01/" & mskdtDePagtoLiberado.FormattedText) Then
                        Call supSMsgBox("A data Pagamento (Até) não pode ser menor que a data Pagamento (De).", vbExclamation + vbOKOnly)
                        Call supVoltaCampo(mskdtAtePagtoLiberado)
                        Exit Sub
                    End If
                End If
            End If

            ' Lets pending UI messages run once the field has been accepted.
            DoEvents6()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtAteSuspenso_Leave()
        Try

            If Not supValidaCampo(mskdtAteSuspenso) Then
                Exit Sub
            End If

            If mskdtAteSuspenso.Text = "" Then
                Exit Sub
            Else
                ' Same month/year validation, for the Suspenso pair.
                If Not IsDate6("01/" & mskdtAteSuspenso.FormattedText) Or Not CDate6("01/" & mskdtAteSuspenso.FormattedText) >= CDate6("01/01/1900") Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskdtAteSuspenso)
                ElseIf mskdtDeSuspenso.Text <> "" Then
                    If CDate6("01/" & mskdtAteSuspenso.FormattedText) < CDate6("01/" & mskdtDeSuspenso.FormattedText) Then
                        Call supSMsgBox("A data Suspensão (Até) não pode ser menor que a data Suspensão (De).", vbExclamation + vbOKOnly)
                        Call supVoltaCampo(mskdtAteSuspenso)
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskdtDeAberto_Leave()
        Try

            If Not supValidaCampo(mskdtDeAberto) Then
                Exit Sub
            End If

            If mskdtDeAberto.Text = "" Then
                Exit Sub
            Else
                ' Validating the De side uses the same test as the Até side with the roles
                ' reversed, so the order error can be raised from whichever field is left last.
                If Not IsDate6("01/" & mskdtDeAberto.FormattedText) Or Not CDate6("01/" & mskdtDeAberto.FormattedText) >= CDate6("01/01/1900") Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskdtDeAberto)
                ElseIf mskdtAteAberto.Text <> "" Then
                    ' Fires when Até is earlier than De, e.g. De 06/2020 and Até 02/2020.
                    If CDate6("01/" & mskdtAteAberto.FormattedText) < CDate6("01/" & mskdtDeAberto.FormattedText) Then
                        Call supSMsgBox("A data Aberto (De) não pode ser maior que a data Aberto(Até).", vbExclamation + vbOKOnly)
                        Call supVoltaCampo(mskdtDeAberto)
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtDeFechado_Leave()
        Try

            If Not supValidaCampo(mskdtDeFechado) Then
                Exit Sub
            End If

            If mskdtDeFechado.Text = "" Then
                Exit Sub
            Else
                ' Same De-side check as the Aberto range, for the Fechado pair.
                If Not IsDate6("01/" & mskdtDeFechado.FormattedText) Or Not CDate6("01/" & mskdtDeFechado.FormattedText) >= CDate6("01/01/1900") Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskdtDeFechado)
                ElseIf mskdtAteFechado.Text <> "" Then
                    If CDate6("01/" & mskdtAteFechado.FormattedText) < CDate6("01/" & mskdtDeFechado.FormattedText) Then
                        Call supSMsgBox("A data Fechamento (De) não pode ser maior que a data Fechamento (Até).", vbExclamation + vbOKOnly)
                        Call supVoltaCampo(mskdtDeFechado)
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub mskdtDePagtoLiberado_Leave()
        Try

            If Not supValidaCampo(mskdtDePagtoLiberado) Then
                Exit Sub
            End If

            If mskdtDePagtoLiberado.Text = "" Then
                Exit Sub
            Else
                ' Same De-side check, for the PagtoLiberado pair; this side does not touch
                ' cboPeriodosFaixa.
                If Not IsDate6("01/" & mskdtDePagtoLiberado.FormattedText) Or Not CDate6("01/" & mskdtDePagtoLiberado.FormattedText) >= CDate6("01/01/1900") Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskdtDePagtoLiberado)
                ElseIf mskdtAtePagtoLiberado.Text <> "" Then
                    If CDate6("01/" & mskdtAtePagtoLiberado.FormattedText) < CDate6("01/" & mskdtDePagtoLiberado.FormattedText) Then
                        Call supSMsgBox("A data Pagamento (De) não pode ser maior que a data Pagamento (Até).", vbExclamation + vbOKOnly)
                        Call supVoltaCampo(mskdtDePagtoLiberado)
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtDeSuspenso_Leave()
        Try

            If Not supValidaCampo(mskdtDeSuspenso) Then
                Exit Sub
            End If

            If mskdtDeSuspenso.Text = "" Then
                Exit Sub
            Else
                ' Same De-side check, for the Suspenso pair.
                If Not IsDate6("01/" & mskdtDeSuspenso.FormattedText) Or Not CDate6("01/" & mskdtDeSuspenso.FormattedText) >= CDate6("01/01/1900") Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskdtDeSuspenso)
                ElseIf mskdtAteSuspenso.Text <> "" Then
                    If CDate6("01/" & mskdtAteSuspenso.FormattedText) < CDate6("01/" & mskdtDeSuspenso.FormattedText) Then
                        Call supSMsgBox("A data Suspensão (De) não pode ser maior que a data Suspensão (Até).", vbExclamation + vbOKOnly)
                        Call supVoltaCampo(mskdtDeSuspenso)
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optDtAfastamento_Leave()

        Try

            ' Runs on Leave rather than Click; the two check boxes are enabled only when
            ' afastamento is chosen and lançamento is not.
            If (optDtAfastamento.Value = True) And (optDtLancamento.Value = False) Then
                chkSemRetorno.Enabled = True
                chkAfastInicio.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optDtLancamento_Leave()

        Try

            ' The reverse of optDtAfastamento_Leave: choosing lançamento disables both check
            ' boxes. Neither handler changes their checked state.
            If (optDtLancamento.Value = True) And (optDtAfastamento.Value = False) Then
                chkSemRetorno.Enabled = False
                chkAfastInicio.Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optSeleciona_Click()
        Try

            ' Choosing to select specific verbas enables the main grid so items can be entered.
            trgVerbas.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optSeleciona1_Click()
        Try

            ' Same as optSeleciona_Click, for the auxiliary grid and its array.
            trgVerbas1.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optTodas_Click()
        Try

            ' ReDim without Preserve discards every chosen verba and leaves a single element at
            ' index 0 before IncluiNovaLinha is called.
            ReDim LocVerbas(0)
            Call IncluiNovaLinha()
            ' The grid is disabled so no verbas can be picked while "all" is in effect.
            trgVerbas.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optTodas1_Click()
        Try

            ' Same reset as optTodas_Click, applied to LocVerbas1 and the auxiliary grid.
            ReDim LocVerbas1(0)
            Call IncluiNovaLinha1()
            trgVerbas1.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'Function para verificar se em alguma das datas dos movimentos
    ' o funcionario era elegivel ao 13o. Salario
    Private Function Seleciona13Salario(PMatricula, PContrato) As Short

        ' Returns 0 when no installment falls in the period, and -1 (the VB True value) once at
        ' least one row has been added.
        Seleciona13Salario = 0

        ' The matricula and contract values are concatenated directly into the SQL text, so they
        ' must be numeric for the query to be valid.
        glbSQL = "Select * from Periodo13SParcelas"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & " and sqContrato =" & PContrato

        ' The period bounds are written as #mm/dd/yyyy# date literals, and Between includes both
        ' ends. For example, LocDataInicio 1 March 2021 becomes #03/01/2021#.
        glbSQL = glbSQL & " AND (dtParcela Between #" & Format6(LocDataInicio, "mm/dd/yyyy") & "# And #" & Format6(LocDataFim, "mm/dd/yyyy") & "#)"


        ' For integers, Not x equals 0 only when x is -1, so this branch runs only when
        ' supCreateRecordset returns -1 (True).
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWk)) = 0 Then ' ta OK 
            Do While Not snpWk.EOF

                ' Each installment found grows locMovimentos by one element. The new row is always
                ' the one at UBound6.
                ReDim Preserve locMovimentos(UBound6(locMovimentos, 1) + 1)

                ' Only campo1 to campo10 are set here; campo11 to campo21 keep whatever value the
                ' new element starts with.
                locMovimentos(UBound6(locMovimentos, 1)).campo1 = "13"
                ' The matricula and contract come from snpRelato, the caller's current record, not
                ' from snpWk. Format "@@@@@@-@" puts a hyphen before the last character, so
                ' matricula 1234567 with contract 2 gives "123456-7/2".
                locMovimentos(UBound6(locMovimentos, 1)).campo2 = Format6(snpRelato("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelato("sqContrato").Value
                locMovimentos(UBound6(locMovimentos, 1)).campo3 = CStr(snpWk("dtParcela").Value)
                locMovimentos(UBound6(locMovimentos, 1)).campo4 = ""
                locMovimentos(UBound6(locMovimentos, 1)).campo5 = ""
                locMovimentos(UBound6(locMovimentos, 1)).campo6 = ""
                locMovimentos(UBound6(locMovimentos, 1)).campo7 = ""
                locMovimentos(UBound6(locMovimentos, 1)).campo8 = "Prog. 13ºSlr"
                locMovimentos(UBound6(locMovimentos, 1)).campo9 = ""
                locMovimentos(UBound6(locMovimentos, 1)).campo10 = ""

                ' Each row is also written to the temporary table as soon as it is built, so the
                ' array and the table grow together.
                gravaMovimentosTabTemp(locMovimentos(UBound6(locMovimentos, 1)).campo1, locMovimentos(UBound6(locMovimentos, 1)).campo2, locMovimentos(UBound6(locMovimentos, 1)).campo3, locMovimentos(UBound6(locMovimentos, 1)).campo4, locMovimentos(UBound6(locMovimentos, 1)).campo5, locMovimentos(UBound6(locMovimentos, 1)).campo6, locMovimentos(UBound6(locMovimentos, 1)).campo7, locMovimentos(UBound6(locMovimentos, 1)).campo8, locMovimentos(UBound6(locMovimentos, 1)).campo9, locMovimentos(UBound6(locMovimentos, 1)).campo10, locMovimentos(UBound6(locMovimentos, 1)).campo11, locMovimentos(UBound6(locMovimentos, 1)).campo12, locMovimentos(UBound6(locMovimentos, 1)).campo13, locMovimentos(UBound6(locMovimentos, 1)).campo14, locMovimentos(UBound6(locMovimentos, 1)).campo15, locMovimentos(UBound6(locMovimentos, 1)).campo16, locMovimentos(UBound6(locMovimentos, 1)).campo17, locMovimentos(UBound6(locMovimentos, 1)).campo18, locMovimentos(UBound6(locMovimentos, 1)).campo19, locMovimentos(UBound6(locMovimentos, 1)).campo20, locMovimentos(UBound6(locMovimentos, 1)).campo21)

                ' Set on every pass, so any single installment in the period makes the result -1.
                Seleciona13Salario = -1

                snpWk.MoveNext()
            Loop
            ' The recordset is closed only on the path where it was opened.
            snpWk.Close()
        End If
    End Function

End Class
