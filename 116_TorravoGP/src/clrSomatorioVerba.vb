' Edits and stores which verba codes belong to each of five summation groups, one tab and one
' virtual grid per group, through TceRoSomatorioVerbasDAO. Each group is a typQualquer array whose
' element 0 is unused: element n backs grid row n, the grid's Rows is kept equal to UBound, campo1
' holds the code, campo2 its description from Procuraverba and campo3 the value type. Loading
' (LeituraTCE) appends database records to these arrays, so they must be reset to 0 To 0 first.
' Inicializacao_de_Campos does that reset, and so does each Insere* routine after saving. Cell
' edits pass through the CellValidate handlers, which check codes across all five groups. Saving
' updates or inserts each row per group and then reloads.
Imports GP.DAO
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN.MousePointerConstants

''' <summary>
''' Controller for the form. The form instance is handed to the SUControlador base in New, and the
''' grids, tab strip and button bar are reached through the WithEvents fields declared at the end of
''' the class.
''' </summary>
Public Class clrSomatorioVerba
    Inherits SUControlador

    ''' <summary>
    ''' Rows of the Piso Salarial tab (tab 0). Element 0 is a placeholder, so element n is grid row
    ''' n. Every routine that grows or shrinks the array sets tgrPisoSalarialPELDEVEX.Rows to the
    ''' new UBound.
    ''' </summary>
    Private locPisoSalarial() As typQualquer
    ''' <summary>
    ''' Rows of the Gratificações tab (tab 1), with the same placeholder-at-0 layout as
    ''' locPisoSalarial.
    ''' </summary>
    Private locGratificacoes() As typQualquer
    ''' <summary>
    ''' Rows of the Gratificação de Função/Cargo Comissionado tab (tab 2), with the same
    ''' placeholder-at-0 layout.
    ''' </summary>
    Private locGratFuncaoCargoComis() As typQualquer
    ''' <summary>
    ''' Rows of the Auxílio/Indenizações tab (tab 3), with the same placeholder-at-0 layout.
    ''' </summary>
    Private locAuxilioIndenizacoes() As typQualquer
    ''' <summary>
    ''' Rows of the Outras Verbas tab (tab 4), with the same placeholder-at-0 layout.
    ''' </summary>
    Private locOutrasVerbas() As typQualquer
    ''' <summary>
    ''' Set to True just before code cancels an edit or changes SSTabVerbas.Tab itself. The next
    ''' SSTabVerbas_Click or CellValidate that sees it clears it and returns at once. Without it,
    ''' the forced tab change would append a blank row or re-run validation on the cell being
    ''' corrected.
    ''' </summary>
    Private locMudaForcado As Boolean

    ''' <summary>
    ''' Group identifiers sent to the DAO as the second argument of InserirDados and AtualizaVerba,
    ''' and to RetornaDados. They run 1 to 5 in the same order as tabs 0 to 4.
    ''' </summary>
    Enum EnumSomatorioVerbas
        enumPisoSalarial = 1
        enumGratificacoes = 2
        enumGratFuncaoCargoComissionado = 3
        enumAuxilioIndenizacao = 4
        enumOutrasVerbas = 5
    End Enum

    ''' <summary>
    ''' On activation, shows the first tab and places the cursor on the last row, column 1, of the
    ''' Piso Salarial grid.
    ''' </summary>
    Public Sub Form_Activate()
        Try
            SSTabVerbas.Tab = 0
            ' Rows equals UBound, so UBound is the last grid row. It is 0 when the group is empty,
            ' which points at the placeholder element.
            tgrPisoSalarialPELDEVEX.RowIndex = UBound(locPisoSalarial)
            tgrPisoSalarialPELDEVEX.ColumnIndex = 1
            supVoltaCampo(tgrPisoSalarialPELDEVEX)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the stored parameterization after the user confirms and the menu permits it, then
    ''' clears every grid and reloads from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        ' The DAO is created before the confirmation, so it exists even when the user answers No.
        Dim atualizaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)
        Try
            If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
                Screen6.MousePointer = vbHourglass
                ' The authorization check runs after the hourglass is shown, so the refusal path
                ' has to restore the default pointer itself before leaving.
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                ' Excluir is called with no code or group argument, unlike DeletarVerba, which
                ' takes a single code.
                atualizaSomarioVerbas.Excluir()
                ' Only the grids are cleared here. The arrays are rebuilt by LeituraTCE, and each
                ' Leitura* routine resets its array to 0 To 0 when RetornaDados returns no
                ' records.
                tgrPisoSalarialPELDEVEX.Clear()
                tgrGratificacoesPELDEVEX.Clear()
                tgrAuxilioIndenizacoesPELDEVEX.Clear()
                trgOutrasVerbasTCERO.Clear()
                tgrGratFuncaoCargoComissionadoPELDEVEX.Clear()

                LeituraTCE()
            End If
            ' Reached on both the Yes and the No answer, so the pointer is reset either way.
            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Save button. It checks permission, runs the five Verifica* checks, writes every group
    ''' through InserirDados and reloads the tabs from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim modificaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)

        Try
            ' Without "Grava" permission the routine leaves before any validation or database
            ' write.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            sbbButtonBar.Buttons.Item("Grava").Enabled = True

            ' A failed check shows the required-field message, switches to that group's tab and
            ' repaints its grid. The following checks and InserirDados still run.
            If VerificaPisoSalarial() = False Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                SSTabVerbas.Tab = 0
                tgrPisoSalarialPELDEVEX.Refresh()
            End If

            If VerificaGratificacoes() = False Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                SSTabVerbas.Tab = 1
                tgrGratificacoesPELDEVEX.Refresh()
            End If

            If VerificaGratFuncaocargoComissionado() = False Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                SSTabVerbas.Tab = 2
                tgrGratFuncaoCargoComissionadoPELDEVEX.Refresh()
            End If

            If VerificaAuxilioIndenizacoes() = False Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                SSTabVerbas.Tab = 3
                tgrAuxilioIndenizacoesPELDEVEX.Refresh()
            End If

            If VerificaOutrasVerbas() = False Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                SSTabVerbas.Tab = 4
                trgOutrasVerbasTCERO.Refresh()
            End If

            ' Writes all five groups. Each Insere* empties its own array and grid when it
            ' finishes.
            InserirDados()

            ' The arrays were reset to 0 To 0 by the Insere* routines, so this reload shows
            ' exactly what the database now holds, without duplicating rows.
            LeituraTCE()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the groups in tab order. The success message is shown after the fifth call returns;
    ''' each Insere* routine catches and reports its own errors.
    ''' </summary>
    Private Sub InserirDados()
        Try
            InserePisoSalarial()
            InsereGratificacoes()
            InsereGratFuncaoCargoComis()
            InsereAuxilioIndenizacao()
            InsereOutrasVerbas()

            supSMsgBox("Dados guardados com sucesso!", vbOKOnly)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when any row has a code without a type or a type without a code. For example,
    ''' campo1 "105" with campo3 "" fails; "105" with "VM" passes; a fully blank trailing row, with
    ''' both fields empty, also passes.
    ''' </summary>
    Private Function VerificaOutrasVerbas() As Boolean
        Try
            Dim registro As Integer
            For registro = 1 To UBound(locOutrasVerbas)
                ' The two halves form an exclusive-or: the row is flagged only when exactly one of
                ' campo1 and campo3 is empty.
                If (locOutrasVerbas(registro).campo1 = "" And locOutrasVerbas(registro).campo3 <> "") _
                   Or (locOutrasVerbas(registro).campo1 <> "" And locOutrasVerbas(registro).campo3 = "") Then

                    ' The one tolerated mismatch is row 1 holding code "0". Instead of failing,
                    ' the array is shortened by its last element.
                    If registro = 1 And locOutrasVerbas(registro).campo1 = "0" Then
                        ReDim Preserve locOutrasVerbas(0 To UBound(locOutrasVerbas) - 1)

                    Else
                        VerificaOutrasVerbas = False
                        Exit Function
                    End If
                End If
            Next
            ' Reached only when the loop finished without an early exit.
            VerificaOutrasVerbas = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            ' A runtime error is reported and treated as a failed check, so Grava shows the
            ' required-field message for this tab.
            VerificaOutrasVerbas = False
        End Try
    End Function

    ''' <summary>
    ''' Same mismatch rule as VerificaOutrasVerbas, applied to locAuxilioIndenizacoes. It is used by
    ''' Grava for tab 3.
    ''' </summary>
    Private Function VerificaAuxilioIndenizacoes() As Boolean
        Try
            Dim registro As Integer
            For registro = 1 To UBound(locAuxilioIndenizacoes)

                If (locAuxilioIndenizacoes(registro).campo1 = "" And locAuxilioIndenizacoes(registro).campo3 <> "") _
                  Or (locAuxilioIndenizacoes(registro).campo1 <> "" And locAuxilioIndenizacoes(registro).campo3 = "") Then

                    ' Row 1 with code "0" shrinks the array by one element instead of failing, as
                    ' in VerificaOutrasVerbas.
                    If registro = 1 And locAuxilioIndenizacoes(registro).campo1 = "0" Then
                        ReDim Preserve locAuxilioIndenizacoes(0 To UBound(locAuxilioIndenizacoes) - 1)

                    Else
                        VerificaAuxilioIndenizacoes = False
                        Exit Function
                    End If
                End If
            Next registro
            VerificaAuxilioIndenizacoes = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            VerificaAuxilioIndenizacoes = False
        End Try
    End Function

    ''' <summary>
    ''' Same mismatch rule as VerificaOutrasVerbas, applied to locGratFuncaoCargoComis for tab 2.
    ''' </summary>
    Private Function VerificaGratFuncaocargoComissionado() As Boolean
        Try
            Dim registro As Integer
            For registro = 1 To UBound(locGratFuncaoCargoComis)

                If (locGratFuncaoCargoComis(registro).campo1 = "" And locGratFuncaoCargoComis(registro).campo3 <> "") _
                   Or (locGratFuncaoCargoComis(registro).campo1 <> "" And locGratFuncaoCargoComis(registro).campo3 = "") Then

                    If registro = 1 And locGratFuncaoCargoComis(registro).campo1 = "0" Then
                        ReDim Preserve locGratFuncaoCargoComis(0 To UBound(locGratFuncaoCargoComis) - 1)

                    Else
                        VerificaGratFuncaocargoComissionado = False
                        Exit Function
                    End If

                End If
            Next registro
            VerificaGratFuncaocargoComissionado = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            VerificaGratFuncaocargoComissionado = False
        End Try
    End Function

    ''' <summary>
    ''' Same mismatch rule as VerificaOutrasVerbas, applied to locGratificacoes for tab 1.
    ''' </summary>
    Private Function VerificaGratificacoes() As Boolean
        Try
            Dim registro As Integer
            For registro = 1 To UBound(locGratificacoes)

                If (locGratificacoes(registro).campo1 = "" And locGratificacoes(registro).campo3 <> "") _
                Or (locGratificacoes(registro).campo1 <> "" And locGratificacoes(registro).campo3 = "") Then

                    If registro = 1 And locGratificacoes(registro).campo1 = "0" Then
                        ReDim Preserve locGratificacoes(0 To UBound(locGratificacoes) - 1)

                    Else
                        VerificaGratificacoes = False
                        Exit Function
                    End If
                End If
            Next registro
            VerificaGratificacoes = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            VerificaGratificacoes = False
        End Try
    End Function

    ''' <summary>
    ''' Same mismatch rule as VerificaOutrasVerbas, applied to locPisoSalarial for tab 0.
    ''' </summary>
    Private Function VerificaPisoSalarial() As Boolean
        Try
            Dim registro As Integer
            For registro = 1 To UBound(locPisoSalarial)
                If (locPisoSalarial(registro).campo1 = "" And locPisoSalarial(registro).campo3 <> "") _
                Or (locPisoSalarial(registro).campo1 <> "" And locPisoSalarial(registro).campo3 = "") Then

                    If registro = 1 And locPisoSalarial(registro).campo1 = "0" Then
                        ReDim Preserve locPisoSalarial(0 To UBound(locPisoSalarial) - 1)

                    Else
                        VerificaPisoSalarial = False
                        Exit Function
                    End If
                End If
            Next registro
            VerificaPisoSalarial = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            VerificaPisoSalarial = False
        End Try
    End Function

    ''' <summary>
    ''' Writes each Piso Salarial row in grid order, updating an existing parameterization or
    ''' inserting a new one. It logs each write, then empties the array and the grid.
    ''' </summary>
    Private Sub InserePisoSalarial()
        Dim x As Short

        ' One DAO instance serves every row of this group.
        Dim atualizaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)

        Try

            For x = 1 To UBound(locPisoSalarial)
                ' The loop stops at the first row whose code is missing, blank or "0", or whose
                ' type is missing. Rows after it are not written. For rows 1 "105", 2 "", 3 "210",
                ' only 105 is saved; the usual stop is the blank trailing row that
                ' SSTabVerbas_Click appends.
                If IsNothing(locPisoSalarial(x).campo1) _
                       Or IsNothing(locPisoSalarial(x).campo3) _
                       Or locPisoSalarial(x).campo1 = "0" _
                       Or IsNullOrEmptyOrSpace(locPisoSalarial(x).campo1) Then
                    Exit For

                End If


                ' Makes the save an upsert keyed on the code alone. A code already stored under
                ' any group is updated with this group's id, and an unknown code is inserted.
                If JaExisteParametrizacao(locPisoSalarial(x).campo1) Then

                    ' campo3 may hold either a short code loaded from the database or the display
                    ' text chosen in the grid. The conversion reduces both to the short code; for
                    ' example, "VB - Valor Base" becomes "VB".
                    atualizaSomarioVerbas.AtualizaVerba(locPisoSalarial(x).campo1, EnumSomatorioVerbas.enumPisoSalarial, RetornaTipoCampoFichaFinanceira(locPisoSalarial(x).campo3))
                Else
                    atualizaSomarioVerbas.InserirDados(locPisoSalarial(x).campo1, EnumSomatorioVerbas.enumPisoSalarial, RetornaTipoCampoFichaFinanceira(locPisoSalarial(x).campo3))
                End If

                ' One log entry is written per saved row, not one per group.
                supLogAtualizacao(sbbButtonBar.Menu, "ALTSomatorio Verbas - Piso Salarial PELDEVEX")

            Next x
            ' The reset is needed because LeituraTCE appends to the array. Without it, the reload
            ' after Grava would show every row twice.
            ReDim locPisoSalarial(0 To 0)
            tgrPisoSalarialPELDEVEX.Clear()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the DAO whether a code already has a parameterization, which decides between
    ''' AtualizaVerba and InserirDados. Callers pass campo1, a string, which is converted to Integer
    ''' at the call ("105" becomes 105).
    ''' </summary>
    Private Function JaExisteParametrizacao(ByVal cdVerba As Integer) As Boolean
        Dim consultaSomatorioVerba As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)

        Try
            If consultaSomatorioVerba.JaExisteVerbaParametrizada(cdVerba) Then
                Return True
            End If

            Return False
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            ' On a runtime error the answer is False, so the caller takes the insert path.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same write loop as InserePisoSalarial for locGratificacoes, sending group id 2 and its own
    ''' log text.
    ''' </summary>
    Private Sub InsereGratificacoes()
        Dim x As Short
        Dim modificaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)

        Try

            For x = 1 To UBound(locGratificacoes)

                ' Same stop rule as InserePisoSalarial: the first blank, missing or "0" code, or a
                ' missing type, ends the loop.
                If IsNothing(locGratificacoes(x).campo1) Or IsNothing(locGratificacoes(x).campo3) Or locGratificacoes(x).campo1 = "0" Or IsNullOrEmptyOrSpace(locGratificacoes(x).campo1) Then
                    Exit For
                End If
                If JaExisteParametrizacao(locGratificacoes(x).campo1) Then
                    modificaSomarioVerbas.AtualizaVerba(locGratificacoes(x).campo1, EnumSomatorioVerbas.enumGratificacoes, RetornaTipoCampoFichaFinanceira(locGratificacoes(x).campo3))
                Else
                    modificaSomarioVerbas.InserirDados(locGratificacoes(x).campo1, EnumSomatorioVerbas.enumGratificacoes, RetornaTipoCampoFichaFinanceira(locGratificacoes(x).campo3))
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "ALTSomatorio Verbas - Gratificacao PELDEVEX")
            Next x
            ' Resets the array so the reload in Grava does not append to stale rows.
            ReDim locGratificacoes(0 To 0)
            tgrGratificacoesPELDEVEX.Clear()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same write loop as InserePisoSalarial for locGratFuncaoCargoComis, sending group id 3.
    ''' </summary>
    Private Sub InsereGratFuncaoCargoComis()
        Dim x As Short
        Dim modificaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)
        Try

            For x = 1 To UBound(locGratFuncaoCargoComis)

                If IsNothing(locGratFuncaoCargoComis(x).campo1) Or IsNothing(locGratFuncaoCargoComis(x).campo3) Or locGratFuncaoCargoComis(x).campo1 = "0" Or IsNullOrEmptyOrSpace(locGratFuncaoCargoComis(x).campo1) Then
                    Exit For
                End If
                If JaExisteParametrizacao(locGratFuncaoCargoComis(x).campo1) Then
                    modificaSomarioVerbas.AtualizaVerba(locGratFuncaoCargoComis(x).campo1, EnumSomatorioVerbas.enumGratFuncaoCargoComissionado, RetornaTipoCampoFichaFinanceira(locGratFuncaoCargoComis(x).campo3))
                Else
                    modificaSomarioVerbas.InserirDados(locGratFuncaoCargoComis(x).campo1, EnumSomatorioVerbas.enumGratFuncaoCargoComissionado, RetornaTipoCampoFichaFinanceira(locGratFuncaoCargoComis(x).campo3))
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "ALTSomatorio Verbas - Grat. de função e Cargo Comissionado PELDEVEX")
            Next x
            ' Empties the array and grid for the same reason as InserePisoSalarial.
            ReDim locGratFuncaoCargoComis(0 To 0)
            tgrGratFuncaoCargoComissionadoPELDEVEX.Clear()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same write loop as InserePisoSalarial for locOutrasVerbas, sending group id 5.
    ''' </summary>
    Private Sub InsereOutrasVerbas()
        Dim x As Short
        Dim modificaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)
        Try

            For x = 1 To UBound(locOutrasVerbas)

                If IsNothing(locOutrasVerbas(x).campo1) Or IsNothing(locOutrasVerbas(x).campo3) Or locOutrasVerbas(x).campo1 = "0" Or IsNullOrEmptyOrSpace(locOutrasVerbas(x).campo1) Then
                    Exit For
                End If
                If JaExisteParametrizacao(locOutrasVerbas(x).campo1) Then
                    modificaSomarioVerbas.AtualizaVerba(locOutrasVerbas(x).campo1, EnumSomatorioVerbas.enumOutrasVerbas, RetornaTipoCampoFichaFinanceira(locOutrasVerbas(x).campo3))
                Else
                    modificaSomarioVerbas.InserirDados(locOutrasVerbas(x).campo1, EnumSomatorioVerbas.enumOutrasVerbas, RetornaTipoCampoFichaFinanceira(locOutrasVerbas(x).campo3))
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "ALTSomatorio Verbas -Outras Verbas PELDEVEX")
            Next x
            ' Empties the array and grid so LeituraTCE starts from the placeholder only.
            ReDim locOutrasVerbas(0 To 0)
            trgOutrasVerbasTCERO.Clear()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same write loop as InserePisoSalarial for locAuxilioIndenizacoes, sending group id 4.
    ''' InserirDados calls it before InsereOutrasVerbas.
    ''' </summary>
    Private Sub InsereAuxilioIndenizacao()
        Dim x As Short
        Dim modificaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)
        Try

            For x = 1 To UBound(locAuxilioIndenizacoes)

                If IsNothing(locAuxilioIndenizacoes(x).campo1) Or IsNothing(locAuxilioIndenizacoes(x).campo3) Or locAuxilioIndenizacoes(x).campo1 = "0" Or IsNullOrEmptyOrSpace(locAuxilioIndenizacoes(x).campo1) Then
                    Exit For
                End If
                If JaExisteParametrizacao(locAuxilioIndenizacoes(x).campo1) Then
                    modificaSomarioVerbas.AtualizaVerba(locAuxilioIndenizacoes(x).campo1, EnumSomatorioVerbas.enumAuxilioIndenizacao, RetornaTipoCampoFichaFinanceira(locAuxilioIndenizacoes(x).campo3))
                Else
                    modificaSomarioVerbas.InserirDados(locAuxilioIndenizacoes(x).campo1, EnumSomatorioVerbas.enumAuxilioIndenizacao, RetornaTipoCampoFichaFinanceira(locAuxilioIndenizacoes(x).campo3))
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "ALTSomatorio Verbas - Auxílio/Indenização PELDEVEX")
            Next x
            ' Empties the array and grid so LeituraTCE starts from the placeholder only.
            ReDim locAuxilioIndenizacoes(0 To 0)
            tgrAuxilioIndenizacoesPELDEVEX.Clear()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the grid's display text for the value type into the two-letter code stored by the DAO.
    ''' These are the same four texts the Fetch handlers show in column 3.
    ''' </summary>
    Private Function RetornaTipoCampoFichaFinanceira(ByVal campo As String) As String
        Try
            Select Case campo
                Case "VM - Valor Mensal"
                    Return "VM"
                Case "VB - Valor Base"
                    Return "VB"
                Case "VI - Valor Integral"
                    Return "VI"
                Case "VL - Valor Lançado"
                    Return "VL"
                Case Else
                    ' Anything else is returned unchanged. A value already short, such as "VM"
                    ' loaded from the database or set as the default in CellValidate, reaches the
                    ' DAO as is.
                    Return campo
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Function

    ''' <summary>
    ''' Clear button. It discards unsaved edits by rebuilding every array and grid from the
    ''' database, then puts the cursor back on the first grid.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            DoEvents6()
            ' The reset must come before LeituraTCE, because the loaders append to whatever the
            ' arrays already hold.
            Inicializacao_de_Campos()
            LeituraTCE()

            ' Drops any pending skip request so the next tab click or cell validation runs
            ' normally.
            locMudaForcado = False
            SSTabVerbas.Tab = 0
            supVoltaCampo(tgrPisoSalarialPELDEVEX)
            ' The cursor goes to the last row, column 1, of the Piso Salarial grid, as in
            ' Form_Activate.
            tgrPisoSalarialPELDEVEX.RowIndex = UBound(locPisoSalarial)
            tgrPisoSalarialPELDEVEX.ColumnIndex = 1
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row from the Piso Salarial group. The stored parameterization for
    ''' that code is deleted right away, and the array is closed up over the gap.
    ''' </summary>
    Private Sub ExcluiLinhaPisoSalarial()
        Dim registro As Short
        Dim registroAtual As Short
        Dim atualizaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)

        ' The row comes from the grid's RowIndex; the Row argument of the RowDelete event is not
        ' used.
        registroAtual = tgrPisoSalarialPELDEVEX.RowIndex
        Try
            ' Row 0 is the placeholder and is never removed.
            If tgrPisoSalarialPELDEVEX.RowIndex > 0 Then
                ' DeletarVerba runs at once, without waiting for Grava.
                If Not IsNullOrEmptyOrSpace(locPisoSalarial(registroAtual).campo1) Or Not IsNothing6(locPisoSalarial(registroAtual).campo1) Then

                    atualizaSomarioVerbas.DeletarVerba(locPisoSalarial(registroAtual).campo1)
                End If

                ' Shifts the later rows up by one. For example, with 3 rows and row 1 deleted, row
                ' 2 moves to 1 and row 3 to 2. The loop bound is the grid's Rows, which equals
                ' UBound by the array invariant.
                For registro = tgrPisoSalarialPELDEVEX.RowIndex + 1 To tgrPisoSalarialPELDEVEX.Rows
                    locPisoSalarial(registro - 1).campo1 = locPisoSalarial(registro).campo1
                    locPisoSalarial(registro - 1).campo2 = locPisoSalarial(registro).campo2
                    locPisoSalarial(registro - 1).campo3 = locPisoSalarial(registro).campo3
                Next registro
                ' Drops the now-duplicated last element, keeping Rows equal to UBound below.
                ReDim Preserve locPisoSalarial(0 To UBound(locPisoSalarial) - 1)
                ' When the last real row is gone, a blank row is appended so the grid still offers
                ' one row for input.
                If UBound(locPisoSalarial) = 0 Then
                    IncluiNovaLinhaPisoSalarial()
                Else
                    tgrPisoSalarialPELDEVEX.Rows = UBound(locPisoSalarial)
                    tgrPisoSalarialPELDEVEX.Refresh()
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ExcluiLinhaPisoSalarial on locGratificacoes and its grid.
    ''' </summary>
    Private Sub ExcluiLinhaGratificacoes()
        Dim registro As Short
        Dim registroAtual As Short
        Dim atualizaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)

        registroAtual = tgrGratificacoesPELDEVEX.RowIndex
        Try
            If tgrGratificacoesPELDEVEX.RowIndex > 0 Then
                ' Same DeletarVerba call as ExcluiLinhaPisoSalarial, made before the array shift.
                If Not IsNullOrEmptyOrSpace(locGratificacoes(registroAtual).campo1) Or Not IsNothing6(locGratificacoes(registroAtual).campo1) Then

                    atualizaSomarioVerbas.DeletarVerba(locGratificacoes(registroAtual).campo1)
                End If

                For registro = tgrGratificacoesPELDEVEX.RowIndex + 1 To tgrGratificacoesPELDEVEX.Rows
                    locGratificacoes(registro - 1).campo1 = locGratificacoes(registro).campo1
                    locGratificacoes(registro - 1).campo2 = locGratificacoes(registro).campo2
                    locGratificacoes(registro - 1).campo3 = locGratificacoes(registro).campo3
                Next registro
                ReDim Preserve locGratificacoes(0 To UBound(locGratificacoes) - 1)
                ' Replaces an emptied group with one blank input row, as in
                ' ExcluiLinhaPisoSalarial.
                If UBound(locGratificacoes) = 0 Then
                    IncluiNovaLinhaGratificacoes()
                Else
                    tgrGratificacoesPELDEVEX.Rows = UBound(locGratificacoes)
                    tgrGratificacoesPELDEVEX.Refresh()
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ExcluiLinhaPisoSalarial on locGratFuncaoCargoComis and its grid.
    ''' </summary>
    Private Sub ExcluiLinhaGratFuncaoCargoComis()
        Dim registro As Short
        Dim registroAtual As Short
        Dim atualizaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)

        registroAtual = tgrGratFuncaoCargoComissionadoPELDEVEX.RowIndex
        Try
            If tgrGratFuncaoCargoComissionadoPELDEVEX.RowIndex > 0 Then
                If Not IsNullOrEmptyOrSpace(locGratFuncaoCargoComis(registroAtual).campo1) Or Not IsNothing6(locGratFuncaoCargoComis(registroAtual).campo1) Then

                    atualizaSomarioVerbas.DeletarVerba(locGratFuncaoCargoComis(registroAtual).campo1)
                End If

                For registro = tgrGratFuncaoCargoComissionadoPELDEVEX.RowIndex + 1 To tgrGratFuncaoCargoComissionadoPELDEVEX.Rows
                    locGratFuncaoCargoComis(registro - 1).campo1 = locGratFuncaoCargoComis(registro).campo1
                    locGratFuncaoCargoComis(registro - 1).campo2 = locGratFuncaoCargoComis(registro).campo2
                    locGratFuncaoCargoComis(registro - 1).campo3 = locGratFuncaoCargoComis(registro).campo3
                Next registro
                ReDim Preserve locGratFuncaoCargoComis(0 To UBound(locGratFuncaoCargoComis) - 1)
                ' Replaces an emptied group with one blank input row.
                If UBound(locGratFuncaoCargoComis) = 0 Then
                    IncluiNovaLinhaGratFuncaoCargoComissionado()
                Else
                    tgrGratFuncaoCargoComissionadoPELDEVEX.Rows = UBound(locGratFuncaoCargoComis)
                    tgrGratFuncaoCargoComissionadoPELDEVEX.Refresh()
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ExcluiLinhaPisoSalarial on locAuxilioIndenizacoes and its grid.
    ''' </summary>
    Private Sub ExcluiLinhaAuxilioIndenizacoes()
        Dim registro As Short
        Dim registroAtual As Short
        Dim atualizaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)

        registroAtual = tgrAuxilioIndenizacoesPELDEVEX.RowIndex
        Try
            If tgrAuxilioIndenizacoesPELDEVEX.RowIndex > 0 Then
                If Not IsNullOrEmptyOrSpace(locAuxilioIndenizacoes(registroAtual).campo1) Or Not IsNothing6(locAuxilioIndenizacoes(registroAtual).campo1) Then

                    atualizaSomarioVerbas.DeletarVerba(locAuxilioIndenizacoes(registroAtual).campo1)
                End If

                For registro = tgrAuxilioIndenizacoesPELDEVEX.RowIndex + 1 To tgrAuxilioIndenizacoesPELDEVEX.Rows
                    locAuxilioIndenizacoes(registro - 1).campo1 = locAuxilioIndenizacoes(registro).campo1
                    locAuxilioIndenizacoes(registro - 1).campo2 = locAuxilioIndenizacoes(registro).campo2
                    locAuxilioIndenizacoes(registro - 1).campo3 = locAuxilioIndenizacoes(registro).campo3
                Next registro
                ReDim Preserve locAuxilioIndenizacoes(0 To UBound(locAuxilioIndenizacoes) - 1)
                ' Replaces an emptied group with one blank input row.
                If UBound(locAuxilioIndenizacoes) = 0 Then
                    IncluiNovaLinhaAuxilioIndenizacoes()
                Else
                    tgrAuxilioIndenizacoesPELDEVEX.Rows = UBound(locAuxilioIndenizacoes)
                    tgrAuxilioIndenizacoesPELDEVEX.Refresh()
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Same steps as ExcluiLinhaPisoSalarial on locOutrasVerbas and its grid.
    ''' </summary>
    Private Sub ExcluiLinhaOutrasVerbas()
        Dim registro As Short
        Dim registroAtual As Short
        Dim atualizaSomarioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)

        registroAtual = trgOutrasVerbasTCERO.RowIndex
        Try
            If trgOutrasVerbasTCERO.RowIndex > 0 Then
                If Not IsNullOrEmptyOrSpace(locOutrasVerbas(registroAtual).campo1) Or Not IsNothing6(locOutrasVerbas(registroAtual).campo1) Then

                    atualizaSomarioVerbas.DeletarVerba(locOutrasVerbas(registroAtual).campo1)
                End If

                For registro = trgOutrasVerbasTCERO.RowIndex + 1 To trgOutrasVerbasTCERO.Rows
                    locOutrasVerbas(registro - 1).campo1 = locOutrasVerbas(registro).campo1
                    locOutrasVerbas(registro - 1).campo2 = locOutrasVerbas(registro).campo2
                    locOutrasVerbas(registro - 1).campo3 = locOutrasVerbas(registro).campo3
                Next registro
                ReDim Preserve locOutrasVerbas(0 To UBound(locOutrasVerbas) - 1)
                ' Replaces an emptied group with one blank input row.
                If UBound(locOutrasVerbas) = 0 Then
                    IncluiNovaLinhaOutrasVerbas()
                Else
                    trgOutrasVerbasTCERO.Rows = UBound(locOutrasVerbas)
                    trgOutrasVerbasTCERO.Refresh()
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form, creates the five empty arrays and loads each group from the database,
    ''' showing the first tab.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)
            LimpaFormNovo(Form)

            ' Must run before LeituraTCE: the arrays start unallocated, and the loaders call
            ' UBound on them.
            Inicializacao_de_Campos()
            LeituraTCE()

            SSTabVerbas.Tab = 0

            ' Resets the pointer that loading may have left in another state.
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the shared glbSnapShot when the form unloads. Cancel is never set, so unloading is
    ''' not blocked.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        ' An error while closing is ignored, so unloading continues.
        On Error Resume Next
        Call glbSnapShot.Close
    End Sub

    ''' <summary>
    ''' Appends one blank element to the Piso Salarial array and grows the grid to match. The new
    ''' element's fields hold their default values until a CellValidate fills them.
    ''' </summary>
    Private Sub IncluiNovaLinhaPisoSalarial()
        Try
            ReDim Preserve locPisoSalarial(0 To UBound(locPisoSalarial) + 1)
            tgrPisoSalarialPELDEVEX.Rows = UBound(locPisoSalarial)
            tgrPisoSalarialPELDEVEX.Refresh()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank Gratificações row, as IncluiNovaLinhaPisoSalarial does.
    ''' </summary>
    Private Sub IncluiNovaLinhaGratificacoes()
        Try
            ReDim Preserve locGratificacoes(0 To UBound(locGratificacoes) + 1)
            tgrGratificacoesPELDEVEX.Rows = UBound(locGratificacoes)
            tgrGratificacoesPELDEVEX.Refresh()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank Gratificação de Função/Cargo Comissionado row.
    ''' </summary>
    Private Sub IncluiNovaLinhaGratFuncaoCargoComissionado()
        Try
            ReDim Preserve locGratFuncaoCargoComis(0 To UBound(locGratFuncaoCargoComis) + 1)
            tgrGratFuncaoCargoComissionadoPELDEVEX.Rows = UBound(locGratFuncaoCargoComis)
            tgrGratFuncaoCargoComissionadoPELDEVEX.Refresh()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank Auxílio/Indenizações row.
    ''' </summary>
    Private Sub IncluiNovaLinhaAuxilioIndenizacoes()
        Try
            ReDim Preserve locAuxilioIndenizacoes(0 To UBound(locAuxilioIndenizacoes) + 1)
            tgrAuxilioIndenizacoesPELDEVEX.Rows = UBound(locAuxilioIndenizacoes)
            tgrAuxilioIndenizacoesPELDEVEX.Refresh()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank Outras Verbas row.
    ''' </summary>
    Private Sub IncluiNovaLinhaOutrasVerbas()
        Try
            ReDim Preserve locOutrasVerbas(0 To UBound(locOutrasVerbas) + 1)
            trgOutrasVerbasTCERO.Rows = UBound(locOutrasVerbas)
            trgOutrasVerbasTCERO.Refresh()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Resets all five arrays to the single placeholder element and all five grids to zero rows.
    ''' The loaders, which append, depend on this starting state.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        ReDim locPisoSalarial(0 To 0)
        ReDim locGratificacoes(0 To 0)
        ReDim locGratFuncaoCargoComis(0 To 0)
        ReDim locAuxilioIndenizacoes(0 To 0)
        ReDim locOutrasVerbas(0 To 0)

        ' Clears any pending skip request so the next event after a reset is handled normally.
        locMudaForcado = False

        tgrPisoSalarialPELDEVEX.Clear()
        ' Zero rows matches UBound 0, keeping the Rows-equals-UBound invariant.
        tgrPisoSalarialPELDEVEX.Rows = 0
        tgrPisoSalarialPELDEVEX.Refresh()
        tgrGratificacoesPELDEVEX.Clear()
        tgrGratificacoesPELDEVEX.Rows = 0
        tgrGratificacoesPELDEVEX.Refresh()
        tgrGratFuncaoCargoComissionadoPELDEVEX.Clear()
        tgrGratFuncaoCargoComissionadoPELDEVEX.Rows = 0
        tgrGratFuncaoCargoComissionadoPELDEVEX.Refresh()
        tgrAuxilioIndenizacoesPELDEVEX.Clear()
        tgrAuxilioIndenizacoesPELDEVEX.Rows = 0
        tgrAuxilioIndenizacoesPELDEVEX.Refresh()
        trgOutrasVerbasTCERO.Clear()
        trgOutrasVerbasTCERO.Rows = 0
        trgOutrasVerbasTCERO.Refresh()
    End Sub

    ''' <summary>
    ''' Reloads all five groups and sets the save and delete buttons. Both buttons are disabled when
    ''' every group came back empty.
    ''' </summary>
    Private Sub LeituraTCE()
        Try

            ' The delete button follows supPermiteExclusao; the save button is enabled and may be
            ' turned off again below.
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = True

            ' Each loader appends to its array or resets it to 0 To 0 when nothing is stored, so
            ' callers reset the arrays first.
            LeituraPisoSalarial()
            LeituraGratificacao()
            LeituraGratFuncaoCargoComissionado()
            LeituraAuxilioIndenizacao()
            LeituraOutrasVerbas()

            ' All five UBound values are 0 only when no group has any stored code.
            If UBound(locPisoSalarial) = 0 And UBound(locGratificacoes) = 0 And UBound(locAuxilioIndenizacoes) = 0 And UBound(locGratFuncaoCargoComis) = 0 And UBound(locOutrasVerbas) = 0 Then
                sbbButtonBar.Buttons.Item("Grava").Enabled = False
                sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the Outras Verbas group from RetornaDados, one row per record, looking up each code's
    ''' description. It has no handler of its own, so errors reach LeituraTCE's Catch.
    ''' </summary>
    Private Sub LeituraOutrasVerbas()

        Dim consultaSomatorioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)
        Dim objOutrasVerbas As DAORecordset
        objOutrasVerbas = consultaSomatorioVerbas.RetornaDados(EnumSomatorioVerbas.enumOutrasVerbas)


        If Not objOutrasVerbas.EOF Then

            Do While Not objOutrasVerbas.EOF
                ' Each record grows the array by one, on top of whatever it held. The caller must
                ' have reset it to 0 To 0.
                ReDim Preserve locOutrasVerbas(0 To UBound(locOutrasVerbas) + 1)
                locOutrasVerbas(UBound(locOutrasVerbas)).campo1 = objOutrasVerbas.Item("cdverba").Value
                ' The description is fetched again from the code, not read from the recordset.
                locOutrasVerbas(UBound(locOutrasVerbas)).campo2 = Procuraverba(objOutrasVerbas.Item("cdverba").Value, " ")
                ' The stored value type is kept as it comes from the database, normally a short
                ' code that Fetch expands for display.
                locOutrasVerbas(UBound(locOutrasVerbas)).campo3 = objOutrasVerbas.Item("CampoFichaFinanceira").Value
                ' Rows is updated on every record, so Rows stays equal to UBound throughout the
                ' loop.
                trgOutrasVerbasTCERO.Rows = UBound(locOutrasVerbas)
                objOutrasVerbas.MoveNext()
            Loop
        Else
            ' No stored records: the array is reduced to the placeholder and the grid to zero
            ' rows.
            ReDim locOutrasVerbas(0 To 0)
            trgOutrasVerbasTCERO.Rows = UBound(locOutrasVerbas)
            trgOutrasVerbasTCERO.Refresh()
        End If

        ' Closed on both branches; an exception inside the loop skips this close.
        objOutrasVerbas.Close()

    End Sub

    ''' <summary>
    ''' Same loading steps as LeituraOutrasVerbas, using group id 4 and the Auxílio/Indenizações
    ''' grid.
    ''' </summary>
    Private Sub LeituraAuxilioIndenizacao()

        Dim consultaSomatorioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)
        Dim objAuxilioIndenizacao As DAORecordset
        objAuxilioIndenizacao = consultaSomatorioVerbas.RetornaDados(EnumSomatorioVerbas.enumAuxilioIndenizacao)


        If Not objAuxilioIndenizacao.EOF Then

            Do While Not objAuxilioIndenizacao.EOF
                ' Appends to the existing array, which LeituraTCE's callers reset first.
                ReDim Preserve locAuxilioIndenizacoes(0 To UBound(locAuxilioIndenizacoes) + 1)
                locAuxilioIndenizacoes(UBound(locAuxilioIndenizacoes)).campo1 = objAuxilioIndenizacao.Item("cdverba").Value
                locAuxilioIndenizacoes(UBound(locAuxilioIndenizacoes)).campo2 = Procuraverba(objAuxilioIndenizacao.Item("cdverba").Value, " ")
                locAuxilioIndenizacoes(UBound(locAuxilioIndenizacoes)).campo3 = objAuxilioIndenizacao.Item("CampoFichaFinanceira").Value
                tgrAuxilioIndenizacoesPELDEVEX.Rows = UBound(locAuxilioIndenizacoes)
                objAuxilioIndenizacao.MoveNext()
            Loop
        Else
            ReDim locAuxilioIndenizacoes(0 To 0)
            tgrAuxilioIndenizacoesPELDEVEX.Rows = UBound(locAuxilioIndenizacoes)
            tgrAuxilioIndenizacoesPELDEVEX.Refresh()
        End If

        objAuxilioIndenizacao.Close()

    End Sub


    ''' <summary>
    ''' Same loading steps as LeituraOutrasVerbas, using group id 3 and the Gratificação de
    ''' Função/Cargo Comissionado grid.
    ''' </summary>
    Private Sub LeituraGratFuncaoCargoComissionado()

        Dim consultaSomatorioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)
        Dim objGratFuncaoCargoComis As DAORecordset
        objGratFuncaoCargoComis = consultaSomatorioVerbas.RetornaDados(EnumSomatorioVerbas.enumGratFuncaoCargoComissionado)


        If Not objGratFuncaoCargoComis.EOF Then

            Do While Not objGratFuncaoCargoComis.EOF
                ' Appends to the existing array, so a prior reset is required.
                ReDim Preserve locGratFuncaoCargoComis(0 To UBound(locGratFuncaoCargoComis) + 1)
                locGratFuncaoCargoComis(UBound(locGratFuncaoCargoComis)).campo1 = objGratFuncaoCargoComis.Item("cdverba").Value
                locGratFuncaoCargoComis(UBound(locGratFuncaoCargoComis)).campo2 = Procuraverba(objGratFuncaoCargoComis.Item("cdverba").Value, " ")
                locGratFuncaoCargoComis(UBound(locGratFuncaoCargoComis)).campo3 = objGratFuncaoCargoComis.Item("CampoFichaFinanceira").Value
                tgrGratFuncaoCargoComissionadoPELDEVEX.Rows = UBound(locGratFuncaoCargoComis)
                objGratFuncaoCargoComis.MoveNext()
            Loop
        Else
            ReDim locGratFuncaoCargoComis(0 To 0)
            tgrGratFuncaoCargoComissionadoPELDEVEX.Rows = UBound(locGratFuncaoCargoComis)
            tgrGratFuncaoCargoComissionadoPELDEVEX.Refresh()
        End If

        objGratFuncaoCargoComis.Close()

    End Sub


    ''' <summary>
    ''' Same loading steps as LeituraOutrasVerbas, using group id 2 and the Gratificações grid.
    ''' </summary>
    Private Sub LeituraGratificacao()

        Dim consultaSomatorioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)
        Dim objGratificacoes As DAORecordset
        objGratificacoes = consultaSomatorioVerbas.RetornaDados(EnumSomatorioVerbas.enumGratificacoes)


        If Not objGratificacoes.EOF Then

            Do While Not objGratificacoes.EOF
                ' Appends to the existing array, so a prior reset is required.
                ReDim Preserve locGratificacoes(0 To UBound(locGratificacoes) + 1)
                locGratificacoes(UBound(locGratificacoes)).campo1 = objGratificacoes.Item("cdverba").Value
                locGratificacoes(UBound(locGratificacoes)).campo2 = Procuraverba(objGratificacoes.Item("cdverba").Value, " ")
                locGratificacoes(UBound(locGratificacoes)).campo3 = objGratificacoes.Item("CampoFichaFinanceira").Value
                tgrGratificacoesPELDEVEX.Rows = UBound(locGratificacoes)
                objGratificacoes.MoveNext()
            Loop
        Else
            ReDim locGratificacoes(0 To 0)
            tgrGratificacoesPELDEVEX.Rows = UBound(locGratificacoes)
            tgrGratificacoesPELDEVEX.Refresh()
        End If

        objGratificacoes.Close()

    End Sub

    ''' <summary>
    ''' Same loading steps as LeituraOutrasVerbas, using group id 1 and the Piso Salarial grid.
    ''' </summary>
    Private Sub LeituraPisoSalarial()

        Dim consultaSomatorioVerbas As New TceRoSomatorioVerbasDAO(glbDatabaseEmpresaODBC)
        Dim objPisoSalarial As DAORecordset
        objPisoSalarial = consultaSomatorioVerbas.RetornaDados(EnumSomatorioVerbas.enumPisoSalarial)


        If Not objPisoSalarial.EOF Then

            Do While Not objPisoSalarial.EOF
                ' Appends to the existing array, so a prior reset is required.
                ReDim Preserve locPisoSalarial(0 To UBound(locPisoSalarial) + 1)
                locPisoSalarial(UBound(locPisoSalarial)).campo1 = objPisoSalarial.Item("cdverba").Value
                locPisoSalarial(UBound(locPisoSalarial)).campo2 = Procuraverba(objPisoSalarial.Item("cdverba").Value, " ")
                locPisoSalarial(UBound(locPisoSalarial)).campo3 = objPisoSalarial.Item("CampoFichaFinanceira").Value
                tgrPisoSalarialPELDEVEX.Rows = UBound(locPisoSalarial)
                objPisoSalarial.MoveNext()
            Loop
        Else
            ReDim locPisoSalarial(0 To 0)
            tgrPisoSalarialPELDEVEX.Rows = UBound(locPisoSalarial)
            tgrPisoSalarialPELDEVEX.Refresh()
        End If

        objPisoSalarial.Close()

    End Sub


    ''' <summary>
    ''' On a tab switch made by the user, makes sure the selected group ends with a blank row and
    ''' places the cursor on its column 1. Tab indexes 0 to 4 follow the same group order as
    ''' EnumSomatorioVerbas 1 to 5.
    ''' </summary>
    Public Sub SSTabVerbas_Click(ByRef PreviousTab As Short)
        Try
            ' A switch made by code after a failed validation sets this flag first. Returning here
            ' keeps the cursor on the cell being corrected and adds no row.
            If locMudaForcado = True Then
                locMudaForcado = False
                Exit Sub
            End If

            If SSTabVerbas.Tab = 0 Then

                ' Looks at the last row: if it already holds a code, a blank row is added, so the
                ' user always has an empty row to type into. A last row that is already blank is
                ' reused.
                tgrPisoSalarialPELDEVEX.RowIndex = UBound(locPisoSalarial)
                If Trim(locPisoSalarial(tgrPisoSalarialPELDEVEX.RowIndex).campo1) <> "" Then
                    IncluiNovaLinhaPisoSalarial()
                End If
                ' Read again because IncluiNovaLinhaPisoSalarial may have raised UBound by one.
                tgrPisoSalarialPELDEVEX.RowIndex = UBound(locPisoSalarial)
                tgrPisoSalarialPELDEVEX.ColumnIndex = 1
                ' The cursor is only moved when the grid is visible on screen.
                if tgrPisoSalarialPELDEVEX.Visible = True then _
                   supVoltaCampo(tgrPisoSalarialPELDEVEX)

            ElseIf SSTabVerbas.Tab = 1 Then

                ' Same trailing-blank-row logic as tab 0, for the Gratificações grid.
                tgrGratificacoesPELDEVEX.RowIndex = UBound(locGratificacoes)
                If Trim(locGratificacoes(tgrGratificacoesPELDEVEX.RowIndex).campo1) <> "" Then
                    IncluiNovaLinhaGratificacoes()
                End If
                tgrGratificacoesPELDEVEX.RowIndex = UBound(locGratificacoes)
                tgrGratificacoesPELDEVEX.ColumnIndex = 1
                if tgrGratificacoesPELDEVEX.Visible = True then _
                   supVoltaCampo(tgrGratificacoesPELDEVEX)

            ElseIf SSTabVerbas.Tab = 2 Then

                ' Same trailing-blank-row logic as tab 0, for the Gratificação de Função/Cargo
                ' Comissionado grid.
                tgrGratFuncaoCargoComissionadoPELDEVEX.RowIndex = UBound(locGratFuncaoCargoComis)
                If Trim(locGratFuncaoCargoComis(tgrGratFuncaoCargoComissionadoPELDEVEX.RowIndex).campo1) <> "" Then
                    IncluiNovaLinhaGratFuncaoCargoComissionado()
                End If
                tgrGratFuncaoCargoComissionadoPELDEVEX.RowIndex = UBound(locGratFuncaoCargoComis)
                tgrGratFuncaoCargoComissionadoPELDEVEX.ColumnIndex = 1
                if tgrGratFuncaoCargoComissionadoPELDEVEX.Visible = True then _
                   supVoltaCampo(tgrGratFuncaoCargoComissionadoPELDEVEX)

            ElseIf SSTabVerbas.Tab = 3 Then
                ' Same trailing-blank-row logic as tab 0, for the Auxílio/Indenizações grid.
                tgrAuxilioIndenizacoesPELDEVEX.RowIndex = UBound(locAuxilioIndenizacoes)
                If Trim(locAuxilioIndenizacoes(tgrAuxilioIndenizacoesPELDEVEX.RowIndex).campo1) <> "" Then
                    IncluiNovaLinhaAuxilioIndenizacoes()
                End If
                tgrAuxilioIndenizacoesPELDEVEX.RowIndex = UBound(locAuxilioIndenizacoes)
                tgrAuxilioIndenizacoesPELDEVEX.ColumnIndex = 1
                if tgrAuxilioIndenizacoesPELDEVEX.Visible = True then _
                   supVoltaCampo(tgrAuxilioIndenizacoesPELDEVEX)

            ElseIf SSTabVerbas.Tab = 4 Then
                ' Same trailing-blank-row logic as tab 0, for the Outras Verbas grid.
                trgOutrasVerbasTCERO.RowIndex = UBound(locOutrasVerbas)
                If Trim(locOutrasVerbas(trgOutrasVerbasTCERO.RowIndex).campo1) <> "" Then
                    IncluiNovaLinhaOutrasVerbas()
                End If
                trgOutrasVerbasTCERO.RowIndex = UBound(locOutrasVerbas)
                trgOutrasVerbasTCERO.ColumnIndex = 1
                If trgOutrasVerbasTCERO.Visible = True then _
                   supVoltaCampo(trgOutrasVerbasTCERO)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the grid enables save and delete. The click stays where it landed only if the row
    ''' already has a description; otherwise the cursor is moved to column 1, so a code is entered
    ''' first.
    ''' </summary>
    Public Sub tgrPisoSalarialPELDEVEX_Click()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True

            ' campo2 is filled only after a code passes validation, so it marks a row holding a
            ' known code.
            If Not IsNullOrEmpty(locPisoSalarial(tgrPisoSalarialPELDEVEX.RowIndex).campo2) Then
                supVoltaCampo(tgrPisoSalarialPELDEVEX)
            Else
                tgrPisoSalarialPELDEVEX.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup button on the code cell. It opens the "Verba" lookup sorted by "Descrição" and, when
    ''' an item was chosen, writes it into the current cell and tabs on.
    ''' </summary>
    Public Sub tgrPisoSalarialPELDEVEX_ButtonClick()
        Try
            Screen6.MousePointer = vbHourglass
            glbParametro = "Descrição"
            Call ConsultaTabela("Verba", "")
            ' glbItemSelect is empty when the lookup was closed without a choice.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(tgrPisoSalarialPELDEVEX)
                ' The Tab keystroke moves on from the cell that now holds the chosen code.
                Call SendKeys("{TAB}")
                ' The global is cleared so a later lookup closed without a choice is not mistaken
                ' for a new selection.
                glbItemSelect = Null6
            End If
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Controls entry into columns. Column 1 accepts focus; column 3 (the type) is allowed only
    ''' once the row has a description, otherwise the cursor returns to column 1. Column 2 is not
    ''' handled.
    ''' </summary>
    Public Sub tgrPisoSalarialPELDEVEX_ColumnChange()
        Try
            Select Case tgrPisoSalarialPELDEVEX.ColumnIndex
                Case 1
                    supVoltaCampo(tgrPisoSalarialPELDEVEX)
                Case 3
                    If Not IsNullOrEmpty(locPisoSalarial(tgrPisoSalarialPELDEVEX.RowIndex).campo2) Then
                        supVoltaCampo(tgrPisoSalarialPELDEVEX)
                    Else
                        tgrPisoSalarialPELDEVEX.ColumnIndex = 1
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to ExcluiLinhaPisoSalarial, which deletes the grid's current RowIndex rather than
    ''' Row.
    ''' </summary>
    Public Sub tgrPisoSalarialPELDEVEX_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaPisoSalarial()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text to the virtual grid from the array: column 1 the code, 2 the description,
    ''' 3 the type expanded for display.
    ''' </summary>
    Public Sub tgrPisoSalarialPELDEVEX_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrPisoSalarialPELDEVEX.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locPisoSalarial(Row).campo1
                Case 2
                    Value = locPisoSalarial(Row).campo2
                Case 3
                    ' The first match wins, in the order VM, VB, VI, VL. Both "VB" from the
                    ' database and "VB - Valor Base" chosen earlier in the grid show as "VB -
                    ' Valor Base". Blank or unrecognised text shows as a single space.
                    If IsNullOrEmptyOrSpace(locPisoSalarial(Row).campo3) Then
                        Value = " "
                    ElseIf locPisoSalarial(Row).campo3.Contains("VM") Or locPisoSalarial(Row).campo3 = "Valor Mensal" Then
                        Value = "VM - Valor Mensal"
                    ElseIf locPisoSalarial(Row).campo3.Contains("VB") Or locPisoSalarial(Row).campo3 = "Valor Base" Then
                        Value = "VB - Valor Base"
                    ElseIf locPisoSalarial(Row).campo3.Contains("VI") Or locPisoSalarial(Row).campo3 = "Valor Integral" Then
                        Value = "VI - Valor Integral"
                    ElseIf locPisoSalarial(Row).campo3.Contains("VL") Or locPisoSalarial(Row).campo3 = "Valor Lançado" Then
                        Value = "VL - Valor Lançado"
                    Else
                        Value = " "
                        Value = " "
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' A grid row insert appends at the end of the array, whatever position Row names.
    ''' </summary>
    Public Sub tgrPisoSalarialPELDEVEX_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaPisoSalarial()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Keystrokes are passed to the shared grid key handler.
    ''' </summary>
    Public Sub tgrPisoSalarialPELDEVEX_keyPress(ByRef KeyAscii As Short)
        Try
            supTGKeyPress(tgrPisoSalarialPELDEVEX, KeyAscii)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a cell edit in the Piso Salarial grid. Column 1 checks the code; column 3 requires
    ''' a type when a code is present. Cancel = True keeps the user on the cell.
    ''' </summary>
    Public Sub tgrPisoSalarialPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPisoSalarialPELDEVEX.CellValidate
        Dim verbaJaGravada As String = ""
        Try
            ' Consumes a skip request set by a previous forced cancel or tab change, so the
            ' re-entry caused by that change is not validated again.
            If locMudaForcado = True Then
                locMudaForcado = False
                Exit Sub
            End If
            ' Leaves without checking when the shared field validation reports False.
            If supValidaCampo(tgrPisoSalarialPELDEVEX) = False Then Exit Sub

            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            Select Case col
                Case 1
                    ' "0" is refused on a row that already holds a code, description or type.
                    If Value = "0" AndAlso
                             (Trim(locPisoSalarial(Row).campo1) <> "" Or
                             Trim(locPisoSalarial(Row).campo2) <> "" Or
                             Trim(locPisoSalarial(Row).campo3) <> "") Then

                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        ' The Home keystroke goes to the focused control.
                        SendKeys("{HOME}")
                        Cancel = True
                        ' The flag makes the tab change just below, or the next validation, return
                        ' early once.
                        locMudaForcado = True
                        SSTabVerbas.Tab = 0
                        Exit Sub
                    End If

                    ' An empty code on any row but the last deletes that row. On the last row
                    ' nothing is changed and the edit is accepted, so the blank trailing row can
                    ' stay blank.
                    If Value = "" Then

                        If Row < UBound(locPisoSalarial) Then
                            Cancel = True
                            ' Cancel is set before the delete, so the grid does not commit the
                            ' empty value into a row that ExcluiLinhaPisoSalarial then shifts
                            ' away.
                            ExcluiLinhaPisoSalarial()
                            locMudaForcado = True
                            SSTabVerbas.Tab = 0
                            Exit Sub
                        End If
                    Else
                        ' The description is looked up first. An empty result means the code is
                        ' not registered; campo2 then stays empty, which also keeps column 3
                        ' locked by ColumnChange.
                        locPisoSalarial(Row).campo2 = Procuraverba(Val(Value), " ")
                        If locPisoSalarial(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            locMudaForcado = True
                            SSTabVerbas.Tab = 0
                            Exit Sub
                        End If

                        ' Rejects a code already used on another row of this grid. The comparison
                        ' goes through Val, so "010" and "10" count as the same code.
                        For x = 1 To UBound(locPisoSalarial)
                            If Val(locPisoSalarial(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba " & Value & " - " & locPisoSalarial(Row).campo2 & " já foi definida!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' Cross-tab check. A code found only in this tab, including the row's own
                        ' previous value, is allowed. For example, entering 105 here while
                        ' Gratificações holds 105 returns "Gratificações" and is refused.
                        verbaJaGravada = VerbaJaInformada(Val(Value))
                        If Not IsNullOrEmpty(verbaJaGravada) And (verbaJaGravada <> "Piso Salarial") Then
                            supSMsgBox("Verba " & Value & ": " & locPisoSalarial(Row).campo2 & " já foi denifida na aba " & verbaJaGravada, vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            Exit Sub
                        End If

                        ' The code is stored only after every check has passed.
                        locPisoSalarial(Row).campo1 = Value
                        ' A new row defaults to type "VM", which Fetch shows as "VM - Valor
                        ' Mensal".
                        If IsNullOrEmptyOrSpace(locPisoSalarial(Row).campo3) Then
                            locPisoSalarial(Row).campo3 = "VM"
                        End If
                        tgrPisoSalarialPELDEVEX.Refresh()
                    End If
                Case 3
                    ' An empty or "0" type is refused only when the row has a code; on a blank row
                    ' it is accepted.
                    If (Value = "" Or Value = "0" Or IsNull(Value)) AndAlso locPisoSalarial(Row).campo1 <> "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        locMudaForcado = True
                        SSTabVerbas.Tab = 0
                        ' Moves the cursor back to the type column after the forced tab change.
                        tgrPisoSalarialPELDEVEX.ColumnIndex = 3
                        Exit Sub
                    End If
                    ' The display text chosen in the grid is stored as is;
                    ' RetornaTipoCampoFichaFinanceira shortens it when saving.
                    locPisoSalarial(Row).campo3 = Value
                    tgrPisoSalarialPELDEVEX.Refresh()
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the tab label of the first group holding a code numerically equal to verba, or ""
    ''' when no group does. Groups are scanned in the order Gratificações, Piso Salarial,
    ''' Função/Cargo, Auxílio, Outras. The labels are compared literally by the CellValidate
    ''' handlers, so they must match the strings tested there.
    ''' </summary>
    Private Function VerbaJaInformada(ByVal verba As Double) As String
        For x = 1 To UBound(locGratificacoes)
            If Val(locGratificacoes(x).campo1) = verba Then Return "Gratificações"
        Next x

        For x = 1 To UBound(locPisoSalarial)
            If Val(locPisoSalarial(x).campo1) = verba Then
                Return "Piso Salarial"
            End If
        Next x

        For x = 1 To UBound(locGratFuncaoCargoComis)
            If Val(locGratFuncaoCargoComis(x).campo1) = verba Then Return "Gratificação de Função/Cargo Comissionado"
        Next x

        For x = 1 To UBound(locAuxilioIndenizacoes)
            If Val(locAuxilioIndenizacoes(x).campo1) = verba Then Return "Auxilio/Indenizações"
        Next x

        For x = 1 To UBound(locOutrasVerbas)
            If Val(locOutrasVerbas(x).campo1) = verba Then Return "Outras Verbas"
        Next x
        Return ""

    End Function

    ''' <summary>
    ''' Same behaviour as tgrPisoSalarialPELDEVEX_Click for the Gratificações grid.
    ''' </summary>
    Public Sub tgrGratificacoesPELDEVEX_Click()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True

            If Not IsNullOrEmpty(locGratificacoes(tgrGratificacoesPELDEVEX.RowIndex).campo2) Then
                supVoltaCampo(tgrGratificacoesPELDEVEX)
            Else
                tgrGratificacoesPELDEVEX.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow as tgrPisoSalarialPELDEVEX_ButtonClick for the Gratificações grid.
    ''' </summary>
    Public Sub tgrGratificacoesPELDEVEX_ButtonClick()
        Try
            Screen6.MousePointer = vbHourglass
            glbParametro = "Descrição"
            Call ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrGratificacoesPELDEVEX)
                Call SendKeys("{TAB}")
                glbItemSelect = Null6
            End If
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same column gating as tgrPisoSalarialPELDEVEX_ColumnChange: the type column is reachable
    ''' only after a valid code.
    ''' </summary>
    Public Sub tgrGratificacoesPELDEVEX_ColumnChange()
        Try
            Select Case tgrGratificacoesPELDEVEX.ColumnIndex
                Case 1
                    supVoltaCampo(tgrGratificacoesPELDEVEX)
                Case 3
                    If Not IsNullOrEmpty(locGratificacoes(tgrGratificacoesPELDEVEX.RowIndex).campo2) Then
                        supVoltaCampo(tgrGratificacoesPELDEVEX)
                    Else
                        tgrGratificacoesPELDEVEX.ColumnIndex = 1
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the grid's current RowIndex through ExcluiLinhaGratificacoes; Row is not used.
    ''' </summary>
    Public Sub tgrGratificacoesPELDEVEX_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaGratificacoes()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same display mapping as tgrPisoSalarialPELDEVEX_Fetch for the Gratificações array.
    ''' </summary>
    Public Sub tgrGratificacoesPELDEVEX_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrGratificacoesPELDEVEX.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locGratificacoes(Row).campo1
                Case 2
                    Value = locGratificacoes(Row).campo2
                Case 3
                    If IsNullOrEmptyOrSpace(locGratificacoes(Row).campo3) Then
                        Value = " "
                    ElseIf locGratificacoes(Row).campo3.Contains("VM") Or locGratificacoes(Row).campo3 = "Valor Mensal" Then
                        Value = "VM - Valor Mensal"
                    ElseIf locGratificacoes(Row).campo3.Contains("VB") Or locGratificacoes(Row).campo3 = "Valor Base" Then
                        Value = "VB - Valor Base"
                    ElseIf locGratificacoes(Row).campo3.Contains("VI") Or locGratificacoes(Row).campo3 = "Valor Integral" Then
                        Value = "VI - Valor Integral"
                    ElseIf locGratificacoes(Row).campo3.Contains("VL") Or locGratificacoes(Row).campo3 = "Valor Lançado" Then
                        Value = "VL - Valor Lançado"
                    Else
                        Value = " "
                        Value = " "
                    End If
                    End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank row at the end of locGratificacoes.
    ''' </summary>
    Public Sub tgrGratificacoesPELDEVEX_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaGratificacoes()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Passes keystrokes to the shared grid key handler.
    ''' </summary>
    Public Sub tgrGratificacoesPELDEVEX_keyPress(ByRef KeyAscii As Short)
        Try
            supTGKeyPress(tgrGratificacoesPELDEVEX, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same validation sequence as tgrPisoSalarialPELDEVEX_CellValidate for the Gratificações grid,
    ''' returning to tab 1 on errors.
    ''' </summary>
    Public Sub tgrGratificacoesPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrGratificacoesPELDEVEX.CellValidate
        Try
            ' Consumes a pending skip request left by a forced cancel or tab change.
            If locMudaForcado = True Then
                locMudaForcado = False
                Exit Sub
            End If
            If supValidaCampo(tgrGratificacoesPELDEVEX) = False Then Exit Sub

            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            Select Case col
                Case 1
                    If Value = "0" AndAlso
                        (Trim(locGratificacoes(Row).campo1) <> "" Or
                        Trim(locGratificacoes(Row).campo2) <> "" Or
                        Trim(locGratificacoes(Row).campo3) <> "") Then

                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        locMudaForcado = True
                        SSTabVerbas.Tab = 1
                        Exit Sub
                    End If

                    ' An empty code deletes the row unless it is the last one, which stays as the
                    ' blank input row.
                    If Value = "" Then

                        If Row < UBound(locGratificacoes) Then
                            Cancel = True
                            ExcluiLinhaGratificacoes()
                            locMudaForcado = True
                            SSTabVerbas.Tab = 1
                            Exit Sub
                        End If
                    Else
                        locGratificacoes(Row).campo2 = Procuraverba(Val(Value), " ")
                        If locGratificacoes(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            locMudaForcado = True
                            SSTabVerbas.Tab = 1
                            Exit Sub
                        End If

                        ' Rejects a code repeated on another row of this grid; the Val comparison
                        ' treats "010" and "10" alike.
                        For x = 1 To UBound(locGratificacoes)
                            If Val(locGratificacoes(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba " & Value & " - " & locGratificacoes(Row).campo2 & " já foi definida!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        Dim verbaJaGravada As String
                        verbaJaGravada = VerbaJaInformada(Val(Value))
                        ' The cross-tab check accepts the code only when it is absent elsewhere or
                        ' found under "Gratificações".
                        If Not IsNullOrEmpty(verbaJaGravada) And (verbaJaGravada <> "Gratificações") Then
                            supSMsgBox("Verba " & Value & " - " & locGratificacoes(Row).campo2 & " já foi definida na aba " & verbaJaGravada, vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            SSTabVerbas.Tab = 1
                            Exit Sub
                        End If

                        locGratificacoes(Row).campo1 = Value
                        ' New rows default to "VM".
                        If IsNullOrEmptyOrSpace(locGratificacoes(Row).campo3) Then
                            locGratificacoes(Row).campo3 = "VM"
                        End If

                        tgrGratificacoesPELDEVEX.Refresh()
                    End If
                Case 3
                    ' A code without a type is refused; the cursor returns to column 3 of tab 1.
                    If (Value = "" Or Value = "0" Or IsNull(Value)) AndAlso locGratificacoes(Row).campo1 <> "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        locMudaForcado = True
                        SSTabVerbas.Tab = 1
                        tgrGratificacoesPELDEVEX.ColumnIndex = 3
                        Exit Sub
                    End If
                    locGratificacoes(Row).campo3 = Value
                    tgrGratificacoesPELDEVEX.Refresh()
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same behaviour as tgrPisoSalarialPELDEVEX_Click for the Auxílio/Indenizações grid.
    ''' </summary>
    Public Sub tgrAuxilioIndenizacoesPELDEVEX_Click()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True

            If Not IsNullOrEmpty(locAuxilioIndenizacoes(tgrAuxilioIndenizacoesPELDEVEX.RowIndex).campo2) Then
                supVoltaCampo(tgrAuxilioIndenizacoesPELDEVEX)
            Else
                tgrAuxilioIndenizacoesPELDEVEX.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow as tgrPisoSalarialPELDEVEX_ButtonClick for the Auxílio/Indenizações grid.
    ''' </summary>
    Public Sub tgrAuxilioIndenizacoesPELDEVEX_ButtonClick()
        Try
            Screen6.MousePointer = vbHourglass
            glbParametro = "Descrição"
            Call ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrAuxilioIndenizacoesPELDEVEX)
                Call SendKeys("{TAB}")
                glbItemSelect = Null6
            End If
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same column gating as tgrPisoSalarialPELDEVEX_ColumnChange for the Auxílio/Indenizações
    ''' grid.
    ''' </summary>
    Public Sub tgrAuxilioIndenizacoesPELDEVEX_ColumnChange()
        Try
            Select Case tgrAuxilioIndenizacoesPELDEVEX.ColumnIndex
                Case 1
                    supVoltaCampo(tgrAuxilioIndenizacoesPELDEVEX)
                Case 3
                    If Not IsNullOrEmpty(locAuxilioIndenizacoes(tgrAuxilioIndenizacoesPELDEVEX.RowIndex).campo2) Then
                        supVoltaCampo(tgrAuxilioIndenizacoesPELDEVEX)
                    Else
                        tgrAuxilioIndenizacoesPELDEVEX.ColumnIndex = 1
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the grid's current RowIndex through ExcluiLinhaAuxilioIndenizacoes; Row is not used.
    ''' </summary>
    Public Sub tgrAuxilioIndenizacoesPELDEVEX_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaAuxilioIndenizacoes()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same display mapping as tgrPisoSalarialPELDEVEX_Fetch for the Auxílio/Indenizações array.
    ''' </summary>
    Public Sub tgrAuxilioIndenizacoesPELDEVEX_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrAuxilioIndenizacoesPELDEVEX.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locAuxilioIndenizacoes(Row).campo1
                Case 2
                    Value = locAuxilioIndenizacoes(Row).campo2
                Case 3
                    If IsNullOrEmptyOrSpace(locAuxilioIndenizacoes(Row).campo3) Then
                        Value = " "
                    ElseIf locAuxilioIndenizacoes(Row).campo3.Contains("VM") Or locAuxilioIndenizacoes(Row).campo3 = "Valor Mensal" Then
                        Value = "VM - Valor Mensal"
                    ElseIf locAuxilioIndenizacoes(Row).campo3.Contains("VB") Or locAuxilioIndenizacoes(Row).campo3 = "Valor Base" Then
                        Value = "VB - Valor Base"
                    ElseIf locAuxilioIndenizacoes(Row).campo3.Contains("VI") Or locAuxilioIndenizacoes(Row).campo3 = "Valor Integral" Then
                        Value = "VI - Valor Integral"
                    ElseIf locAuxilioIndenizacoes(Row).campo3.Contains("VL") Or locAuxilioIndenizacoes(Row).campo3 = "Valor Lançado" Then
                        Value = "VL - Valor Lançado"
                    Else
                        Value = " "
                        Value = " "
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank row at the end of locAuxilioIndenizacoes.
    ''' </summary>
    Public Sub tgrAuxilioIndenizacoesPELDEVEX_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaAuxilioIndenizacoes()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Passes keystrokes to the shared grid key handler.
    ''' </summary>
    Public Sub tgrAuxilioIndenizacoesPELDEVEX_keyPress(ByRef KeyAscii As Short)
        Try
            supTGKeyPress(tgrAuxilioIndenizacoesPELDEVEX, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' When focus has moved to a control outside this grid, checks the current row. A row with a
    ''' code but no type triggers the required-field message, and the cursor is sent back to column
    ''' 3 of tab 0.
    ''' </summary>
    Public Sub tgrPisoSalarialPELDEVEX_Leave()
        Try
            If supValidaCampo(tgrPisoSalarialPELDEVEX) = False Then Exit Sub

            ' Focus moving within the grid itself is ignored, so moving between its cells does not
            ' trigger the check.
            If (Me.Form.ActiveControl6 Is tgrPisoSalarialPELDEVEX) = False Then
                If Trim(locPisoSalarial(tgrPisoSalarialPELDEVEX.RowIndex).campo3) = "" And Trim(locPisoSalarial(tgrPisoSalarialPELDEVEX.RowIndex).campo1) <> "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    ' Set before the tab change so SSTabVerbas_Click does not append a row or move
                    ' the cursor to column 1.
                    locMudaForcado = True
                    SSTabVerbas.Tab = 0
                    tgrPisoSalarialPELDEVEX.ColumnIndex = 3
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same check as tgrPisoSalarialPELDEVEX_Leave for the bonuses grid.
    ''' </summary>
    Public Sub tgrGratificacoesPELDEVEX_Leave()
        Try
            ' Leaves without checking when the shared field validation reports False.
            If supValidaCampo(tgrGratificacoesPELDEVEX) = False Then Exit Sub

            If (Me.Form.ActiveControl6 Is tgrGratificacoesPELDEVEX) = False Then
                If Trim(locGratificacoes(tgrGratificacoesPELDEVEX.RowIndex).campo3) = "" And Trim(locGratificacoes(tgrGratificacoesPELDEVEX.RowIndex).campo1) <> "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    ' Prevents SSTabVerbas_Click from acting on this forced return to tab 1.
                    locMudaForcado = True
                    SSTabVerbas.Tab = 1
                    tgrGratificacoesPELDEVEX.ColumnIndex = 3
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same check as tgrPisoSalarialPELDEVEX_Leave for the commissioned-role bonuses grid.
    ''' </summary>
    Public Sub tgrGratFuncaoCargoComissionadoPELDEVEX_Leave()
        Try
            If supValidaCampo(tgrGratFuncaoCargoComissionadoPELDEVEX) = False Then Exit Sub

            ' Only a move to a control outside this grid triggers the check.
            If (Me.Form.ActiveControl6 Is tgrGratFuncaoCargoComissionadoPELDEVEX) = False Then
                If Trim(locGratFuncaoCargoComis(tgrGratFuncaoCargoComissionadoPELDEVEX.RowIndex).campo3) = "" And Trim(locGratFuncaoCargoComis(tgrGratFuncaoCargoComissionadoPELDEVEX.RowIndex).campo1) <> "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    ' Prevents SSTabVerbas_Click from acting on this forced return to tab 2.
                    locMudaForcado = True
                    SSTabVerbas.Tab = 2
                    tgrGratFuncaoCargoComissionadoPELDEVEX.ColumnIndex = 3
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same check as tgrPisoSalarialPELDEVEX_Leave for the allowances grid.
    ''' </summary>
    Public Sub tgrAuxilioIndenizacoesPELDEVEX_Leave()
        Try
            If supValidaCampo(tgrAuxilioIndenizacoesPELDEVEX) = False Then Exit Sub

            ' Only a move to a control outside this grid triggers the check.
            If (Me.Form.ActiveControl6 Is tgrAuxilioIndenizacoesPELDEVEX) = False Then
                If Trim(locAuxilioIndenizacoes(tgrAuxilioIndenizacoesPELDEVEX.RowIndex).campo3) = "" And Trim(locAuxilioIndenizacoes(tgrAuxilioIndenizacoesPELDEVEX.RowIndex).campo1) <> "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    ' Prevents SSTabVerbas_Click from acting on this forced return to tab 3.
                    locMudaForcado = True
                    SSTabVerbas.Tab = 3
                    tgrAuxilioIndenizacoesPELDEVEX.ColumnIndex = 3
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same validation sequence as tgrPisoSalarialPELDEVEX_CellValidate for the
    ''' Auxílio/Indenizações grid, returning to tab 3 on errors.
    ''' </summary>
    Public Sub tgrAuxilioIndenizacoesPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrAuxilioIndenizacoesPELDEVEX.CellValidate
        Try
            If locMudaForcado = True Then
                locMudaForcado = False
                Exit Sub
            End If
            If supValidaCampo(tgrAuxilioIndenizacoesPELDEVEX) = False Then Exit Sub
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            Select Case col
                Case 1
                    If Value = "0" AndAlso
                     (Trim(locAuxilioIndenizacoes(Row).campo1) <> "" Or
                     Trim(locAuxilioIndenizacoes(Row).campo2) <> "" Or
                     Trim(locAuxilioIndenizacoes(Row).campo3) <> "") Then

                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        ' The second argument asks SendKeys not to wait for the keystroke to be
                        ' processed; the other handlers use the default.
                        SendKeys("{HOME}", False)
                        Cancel = True
                        locMudaForcado = True
                        SSTabVerbas.Tab = 3
                        Exit Sub
                    End If

                    If Value = "" Then
                        ' An empty code deletes the row unless it is the last one.
                        If Row < UBound(locAuxilioIndenizacoes) Then
                            Cancel = True
                            ExcluiLinhaAuxilioIndenizacoes()
                            locMudaForcado = True
                            SSTabVerbas.Tab = 3
                            Exit Sub
                        End If
                    Else
                        locAuxilioIndenizacoes(Row).campo2 = Procuraverba(Val(Value), " ")
                        If locAuxilioIndenizacoes(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            locMudaForcado = True
                            SSTabVerbas.Tab = 3
                            Exit Sub
                        End If

                        ' Same in-grid duplicate check, by numeric value of the code.
                        For x = 1 To UBound(locAuxilioIndenizacoes)
                            If Val(locAuxilioIndenizacoes(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba " & Value & " - " & locAuxilioIndenizacoes(Row).campo2 & " já foi definida!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        Dim verbaJaGravada As String
                        verbaJaGravada = VerbaJaInformada(Val(Value))
                        ' The cross-tab check accepts the code only when it is absent elsewhere or
                        ' found under "Auxilio/Indenizações", spelled exactly as VerbaJaInformada
                        ' returns it.
                        If Not IsNullOrEmpty(verbaJaGravada) And (verbaJaGravada <> "Auxilio/Indenizações") Then
                            supSMsgBox("Verba " & Value & " - " & locAuxilioIndenizacoes(Row).campo2 & " já foi definida na aba " & verbaJaGravada, vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            SSTabVerbas.Tab = 3
                            Exit Sub
                        End If

                        locAuxilioIndenizacoes(Row).campo1 = Value
                        ' New rows default to "VM".
                        If IsNullOrEmptyOrSpace(locAuxilioIndenizacoes(Row).campo3) Then
                            locAuxilioIndenizacoes(Row).campo3 = "VM"
                        End If
                        tgrAuxilioIndenizacoesPELDEVEX.Refresh()
                    End If
                Case 3
                    ' A code without a type is refused; the cursor returns to column 3 of tab 3.
                    If (Value = "" Or Value = "0" Or IsNull(Value)) AndAlso locAuxilioIndenizacoes(Row).campo1 <> "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        locMudaForcado = True
                        SSTabVerbas.Tab = 3
                        tgrAuxilioIndenizacoesPELDEVEX.ColumnIndex = 3
                        Exit Sub
                    End If
                    locAuxilioIndenizacoes(Row).campo3 = Value
                    tgrAuxilioIndenizacoesPELDEVEX.Refresh()
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same behaviour as tgrPisoSalarialPELDEVEX_Click for the Gratificação de Função/Cargo
    ''' Comissionado grid.
    ''' </summary>
    Public Sub tgrGratFuncaoCargoComissionadoPELDEVEX_Click()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True

            If Not IsNullOrEmpty(locGratFuncaoCargoComis(tgrGratFuncaoCargoComissionadoPELDEVEX.RowIndex).campo2) Then
                supVoltaCampo(tgrGratFuncaoCargoComissionadoPELDEVEX)
            Else
                tgrGratFuncaoCargoComissionadoPELDEVEX.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow as tgrPisoSalarialPELDEVEX_ButtonClick for the Gratificação de Função/Cargo
    ''' Comissionado grid.
    ''' </summary>
    Public Sub tgrGratFuncaoCargoComissionadoPELDEVEX_ButtonClick()
        Try
            Screen6.MousePointer = vbHourglass
            glbParametro = "Descrição"
            Call ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrGratFuncaoCargoComissionadoPELDEVEX)
                Call SendKeys("{TAB}")
                glbItemSelect = Null6
            End If
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same column gating as tgrPisoSalarialPELDEVEX_ColumnChange for this grid.
    ''' </summary>
    Public Sub tgrGratFuncaoCargoComissionadoPELDEVEX_ColumnChange()
        Try
            Select Case tgrGratFuncaoCargoComissionadoPELDEVEX.ColumnIndex
                Case 1
                    supVoltaCampo(tgrGratFuncaoCargoComissionadoPELDEVEX)
                Case 3
                    If Not IsNullOrEmpty(locGratFuncaoCargoComis(tgrGratFuncaoCargoComissionadoPELDEVEX.RowIndex).campo2) Then
                        supVoltaCampo(tgrGratFuncaoCargoComissionadoPELDEVEX)
                    Else
                        tgrGratFuncaoCargoComissionadoPELDEVEX.ColumnIndex = 1
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the grid's current RowIndex through ExcluiLinhaGratFuncaoCargoComis; Row is not
    ''' used.
    ''' </summary>
    Public Sub tgrGratFuncaoCargoComissionadoPELDEVEX_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaGratFuncaoCargoComis()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same display mapping as tgrPisoSalarialPELDEVEX_Fetch for locGratFuncaoCargoComis.
    ''' </summary>
    Public Sub tgrGratFuncaoCargoComissionadoPELDEVEX_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrGratFuncaoCargoComissionadoPELDEVEX.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locGratFuncaoCargoComis(Row).campo1
                Case 2
                    Value = locGratFuncaoCargoComis(Row).campo2
                Case 3
                    If IsNullOrEmptyOrSpace(locGratFuncaoCargoComis(Row).campo3) Then
                        Value = " "
                    ElseIf locGratFuncaoCargoComis(Row).campo3.Contains("VM") Or locGratFuncaoCargoComis(Row).campo3 = "Valor Mensal" Then
                        Value = "VM - Valor Mensal"
                    ElseIf locGratFuncaoCargoComis(Row).campo3.Contains("VB") Or locGratFuncaoCargoComis(Row).campo3 = "Valor Base" Then
                        Value = "VB - Valor Base"
                    ElseIf locGratFuncaoCargoComis(Row).campo3.Contains("VI") Or locGratFuncaoCargoComis(Row).campo3 = "Valor Integral" Then
                        Value = "VI - Valor Integral"
                    ElseIf locGratFuncaoCargoComis(Row).campo3.Contains("VL") Or locGratFuncaoCargoComis(Row).campo3 = "Valor Lançado" Then
                        Value = "VL - Valor Lançado"
                    Else
                        Value = " "
                        Value = " "
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank row at the end of locGratFuncaoCargoComis.
    ''' </summary>
    Public Sub tgrGratFuncaoCargoComissionadoPELDEVEX_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaGratFuncaoCargoComissionado()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Passes keystrokes to the shared grid key handler.
    ''' </summary>
    Public Sub tgrGratFuncaoCargoComissionadoPELDEVEX_keyPress(ByRef KeyAscii As Short)
        Try
            supTGKeyPress(tgrGratFuncaoCargoComissionadoPELDEVEX, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same validation sequence as tgrPisoSalarialPELDEVEX_CellValidate for the Gratificação de
    ''' Função/Cargo Comissionado grid, returning to tab 2 on errors.
    ''' </summary>
    Public Sub tgrGratFuncaoCargoComissionadoPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrGratFuncaoCargoComissionadoPELDEVEX.CellValidate
        Try
            If locMudaForcado = True Then
                locMudaForcado = False
                Exit Sub
            End If

            If supValidaCampo(tgrGratFuncaoCargoComissionadoPELDEVEX) = False Then Exit Sub

            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            Select Case col
                Case 1
                    If Value = "0" AndAlso
                     (Trim(locGratFuncaoCargoComis(Row).campo1) <> "" Or
                     Trim(locGratFuncaoCargoComis(Row).campo2) <> "" Or
                     Trim(locGratFuncaoCargoComis(Row).campo3) <> "") Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        locMudaForcado = True
                        SSTabVerbas.Tab = 2
                        Exit Sub
                    End If

                    If Value = "" Then

                        ' An empty code deletes the row unless it is the last one.
                        If Row < UBound(locGratFuncaoCargoComis) Then
                            Cancel = True
                            ExcluiLinhaGratFuncaoCargoComis()
                            locMudaForcado = True
                            SSTabVerbas.Tab = 2
                            Exit Sub
                        End If
                    Else
                        locGratFuncaoCargoComis(Row).campo2 = Procuraverba(Val(Value), " ")
                        If locGratFuncaoCargoComis(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            locMudaForcado = True
                            SSTabVerbas.Tab = 2
                            Exit Sub
                        End If

                        For x = 1 To UBound(locGratFuncaoCargoComis)
                            If Val(locGratFuncaoCargoComis(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba " & Value & " - " & locGratFuncaoCargoComis(Row).campo2 & " já foi definida!", vbExclamation)
                                Cancel = True
                                ' Unlike the other grids' duplicate branch, this one also sets the
                                ' skip flag. With no tab change following, the next CellValidate
                                ' or tab click returns early once.
                                locMudaForcado = True
                                Exit Sub
                            End If
                        Next

                        Dim verbaJaGravada As String
                        verbaJaGravada = VerbaJaInformada(Val(Value))
                        ' The cross-tab check accepts the code only when it is absent elsewhere or
                        ' found under this group's label.
                        If Not IsNullOrEmpty(verbaJaGravada) And (verbaJaGravada <> "Gratificação de Função/Cargo Comissionado") Then
                            supSMsgBox("Verba " & Value & " - " & locGratFuncaoCargoComis(Row).campo2 & " já foi definida na aba " & verbaJaGravada, vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            SSTabVerbas.Tab = 2
                            tgrGratFuncaoCargoComissionadoPELDEVEX.Refresh
                            Exit Sub
                        End If

                        locGratFuncaoCargoComis(Row).campo1 = Value
                        ' New rows default to "VM".
                        If IsNullOrEmptyOrSpace(locGratFuncaoCargoComis(Row).campo3) Then
                            locGratFuncaoCargoComis(Row).campo3 = "VM"
                        End If
                        tgrGratFuncaoCargoComissionadoPELDEVEX.Refresh()
                    End If
                Case 3
                    ' A code without a type is refused; the cursor returns to column 3 of tab 2.
                    If (Value = "" Or Value = "0" Or IsNull(Value)) AndAlso locGratFuncaoCargoComis(Row).campo1 <> "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        locMudaForcado = True
                        SSTabVerbas.Tab = 2
                        tgrGratFuncaoCargoComissionadoPELDEVEX.ColumnIndex = 3
                        Exit Sub
                    End If
                    locGratFuncaoCargoComis(Row).campo3 = Value
                    tgrGratFuncaoCargoComissionadoPELDEVEX.Refresh()
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Enables save and delete like the other Click handlers. Here the cursor is moved only when
    ''' the row already has a description: focus returns to the grid and goes to column 1. A row
    ''' without a description is left as clicked.
    ''' </summary>
    Public Sub trgOutrasVerbasTCERO_Click()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True

            If Not IsNullOrEmpty(locOutrasVerbas(trgOutrasVerbasTCERO.RowIndex).campo2) Then
                supVoltaCampo(trgOutrasVerbasTCERO)
                trgOutrasVerbasTCERO.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow as tgrPisoSalarialPELDEVEX_ButtonClick for the Outras Verbas grid.
    ''' </summary>
    Public Sub trgOutrasVerbasTCERO_ButtonClick()
        Try
            Screen6.MousePointer = vbHourglass
            glbParametro = "Descrição"
            Call ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                supTGItemSelect(trgOutrasVerbasTCERO)
                Call SendKeys("{TAB}")
                glbItemSelect = Null6
            End If
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the grid's current RowIndex through ExcluiLinhaOutrasVerbas; Row is not used.
    ''' </summary>
    Public Sub trgOutrasVerbasTCERO_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaOutrasVerbas()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same display mapping as tgrPisoSalarialPELDEVEX_Fetch for locOutrasVerbas.
    ''' </summary>
    Public Sub trgOutrasVerbasTCERO_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgOutrasVerbasTCERO.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locOutrasVerbas(Row).campo1
                Case 2
                    Value = locOutrasVerbas(Row).campo2
                Case 3
                    If IsNullOrEmptyOrSpace(locOutrasVerbas(Row).campo3) Then
                        Value = " "
                    ElseIf locOutrasVerbas(Row).campo3.Contains("VM") Or locOutrasVerbas(Row).campo3 = "Valor Mensal" Then
                        Value = "VM - Valor Mensal"
                    ElseIf locOutrasVerbas(Row).campo3.Contains("VB") Or locOutrasVerbas(Row).campo3 = "Valor Base" Then
                        Value = "VB - Valor Base"
                    ElseIf locOutrasVerbas(Row).campo3.Contains("VI") Or locOutrasVerbas(Row).campo3 = "Valor Integral" Then
                        Value = "VI - Valor Integral"
                    ElseIf locOutrasVerbas(Row).campo3.Contains("VL") Or locOutrasVerbas(Row).campo3 = "Valor Lançado" Then
                        Value = "VL - Valor Lançado"
                    Else
                        Value = " "
                        Value = " "
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank row at the end of locOutrasVerbas.
    ''' </summary>
    Public Sub trgOutrasVerbasTCERO_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaOutrasVerbas()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Passes keystrokes to the shared grid key handler.
    ''' </summary>
    Public Sub trgOutrasVerbasTCERO_keyPress(ByRef KeyAscii As Short)
        Try
            supTGKeyPress(trgOutrasVerbasTCERO, KeyAscii)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same check as tgrPisoSalarialPELDEVEX_Leave for the other items grid.
    ''' </summary>
    Public Sub trgOutrasVerbasTCERO_Leave()
        Try
            ' Leaves without checking when the shared field validation reports False.
            If supValidaCampo(trgOutrasVerbasTCERO) = False Then Exit Sub

            If (Me.Form.ActiveControl6 Is trgOutrasVerbasTCERO) = False Then
                If Trim(locOutrasVerbas(trgOutrasVerbasTCERO.RowIndex).campo3) = "" And Trim(locOutrasVerbas(trgOutrasVerbasTCERO.RowIndex).campo1) <> "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    ' Prevents SSTabVerbas_Click from acting on this forced return to tab 4.
                    locMudaForcado = True
                    SSTabVerbas.Tab = 4
                    trgOutrasVerbasTCERO.ColumnIndex = 3
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same validation sequence as tgrPisoSalarialPELDEVEX_CellValidate for the Outras Verbas grid,
    ''' returning to tab 4 on errors.
    ''' </summary>
    Public Sub trgOutrasVerbasTCERO_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgOutrasVerbasTCERO.CellValidate
        Try
            If locMudaForcado = True Then
                locMudaForcado = False
                Exit Sub
            End If
            If supValidaCampo(trgOutrasVerbasTCERO) = False Then Exit Sub
            sbbButtonBar.Buttons.Item("Grava").Enabled = True

            Select Case col
                Case 1
                    If Value = "0" AndAlso
                        (Trim(locOutrasVerbas(Row).campo1) <> "" Or
                        Trim(locOutrasVerbas(Row).campo2) <> "" Or
                        Trim(locOutrasVerbas(Row).campo3) <> "") Then

                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        locMudaForcado = True
                        SSTabVerbas.Tab = 4
                        Exit Sub
                    End If

                    If Value = "" Then

                        ' An empty code deletes the row unless it is the last one.
                        If Row < UBound(locOutrasVerbas) Then
                            Cancel = True
                            ExcluiLinhaOutrasVerbas()
                            locMudaForcado = True
                            SSTabVerbas.Tab = 4
                            Exit Sub
                        End If
                    Else
                        locOutrasVerbas(Row).campo2 = Procuraverba(Val(Value), " ")
                        If locOutrasVerbas(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            locMudaForcado = True
                            SSTabVerbas.Tab = 4
                            Exit Sub
                        End If

                        ' Same in-grid duplicate check, by numeric value of the code.
                        For x = 1 To UBound(locOutrasVerbas)
                            If Val(locOutrasVerbas(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba " & Value & " - " & locOutrasVerbas(Row).campo2 & " já foi definida", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        Dim verbaJaGravada As String
                        verbaJaGravada = VerbaJaInformada(Val(Value))
                        ' The cross-tab check accepts the code only when it is absent elsewhere or
                        ' found under "Outras Verbas".
                        If Not IsNullOrEmpty(verbaJaGravada) And (verbaJaGravada <> "Outras Verbas") Then
                            supSMsgBox("Verba " & Value & " - " & locOutrasVerbas(Row).campo2 & " já foi definida na aba " & verbaJaGravada, vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            SSTabVerbas.Tab = 4
                            ' After refusing a code used in another tab, the grid is repainted and
                            ' the cursor is put back on the code column.
                            trgOutrasVerbasTCERO.Refresh
                            trgOutrasVerbasTCERO.ColumnIndex = 1
                            Exit Sub
                        End If

                        locOutrasVerbas(Row).campo1 = Value
                        ' New rows default to "VM".
                        If IsNullOrEmptyOrSpace(locOutrasVerbas(Row).campo3) Then
                            locOutrasVerbas(Row).campo3 = "VM"
                        End If
                        trgOutrasVerbasTCERO.Refresh()
                    End If
                Case 3
                    ' A code without a type is refused; the cursor returns to column 3 of tab 4.
                    If (Value = "" Or Value = "0" Or IsNull(Value)) AndAlso locOutrasVerbas(Row).campo1 <> "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        locMudaForcado = True
                        SSTabVerbas.Tab = 4
                        trgOutrasVerbasTCERO.ColumnIndex = 3
                        Exit Sub
                    End If
                    locOutrasVerbas(Row).campo3 = Value
                    trgOutrasVerbasTCERO.Refresh()
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same column gating as tgrPisoSalarialPELDEVEX_ColumnChange: column 3 opens only after a
    ''' valid code has filled the description.
    ''' </summary>
    Public Sub trgOutrasVerbasTCERO_ColumnChange()
        Try
            Select Case trgOutrasVerbasTCERO.ColumnIndex
                Case 1
                    supVoltaCampo(trgOutrasVerbasTCERO)
                Case 3
                    If Not IsNullOrEmpty(locOutrasVerbas(trgOutrasVerbasTCERO.RowIndex).campo2) Then
                        supVoltaCampo(trgOutrasVerbasTCERO)
                    Else
                        trgOutrasVerbasTCERO.ColumnIndex = 1
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to the SUControlador base constructor; no other setup is done here.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Control references used throughout the class. WithEvents is what allows the Handles clauses
    ''' on the Fetch and CellValidate methods to bind to these grids.
    ''' </summary>
    Public WithEvents SSTabVerbas As SUControls.ISUSSTab
    Public WithEvents tgrPisoSalarialPELDEVEX As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents tgrGratificacoesPELDEVEX As SUControls.ISUGrid
    Public WithEvents tgrAuxilioIndenizacoesPELDEVEX As SUControls.ISUGrid
    Public WithEvents trgOutrasVerbasTCERO As SUControls.ISUGrid
    Public WithEvents tgrGratFuncaoCargoComissionadoPELDEVEX As SUControls.ISUGrid
End Class
