' Handles field, grid and tab events for a form controller built on SUControlador, and holds text
' state for the class's other routines. Leave handlers call supValidaCampo first and stop when it
' fails. Only after that do they apply side effects, such as defaulting msknrVias or disabling the
' matricula grid in simulation mode. The grid reads its cells from locMatrizMatricula through
' trgMatricula_Fetch. It writes back only column 7, the S/N emission flag, through
' trgMatricula_CellValidate. Handlers catch exceptions and pass Err to supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Class clrEmite
    Inherits SUControlador

    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' These string buffers all start empty and are shared state across the class's routines;
    ''' SaltaPagina writes locContinuacao.
    ''' </summary>
    Private locDados As String = ""
    Private locLinha As String = ""
    Private locParte As String = ""
    Private locParte1 As String = ""
    Private locParte2 As String = ""
    Private locContinuacao As String = ""
    Private LocdsSetor As String = ""
    Private LocDsCargo As String = ""
    Private LocdsFuncao As String = ""
    Private locCbo As String = ""
    Private locsalto1 As String = ""
    Private locsalto2 As String = ""

    '    Local de Trabalho

    ' Variaveis endereco
    Private LocMascara As String = ""
    Private LocEndereco As String = ""
    Private locdsComplemento As String = ""
    Private locBairro As String = ""
    Private locCep As String = ""
    Private locUF As String = ""
    Private LocCidade As String = ""

    '    Variaveis Empresa
    Private locNmEmpresa As New VB6FixedString(82)
    Private LocCGC As New VB6FixedString(18)
    Private locInscricaoFilial As String = ""
    Private LocTabelaTemp As String = ""
    Private LocCGCLot As New VB6FixedString(18)
    Private LocCdFuncaoCargo As String = ""
    Private LocNrNIT As New VB6FixedString(14)
    Private locdstexto As String = ""

    ''' <summary>
    ''' WithEvents lets this class handle events raised by these picture boxes.
    ''' </summary>
    Public WithEvents picDados As SUControls.ISUPictureBox
    Public WithEvents picFaixa As SUControls.ISUPictureBox

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub msknrVias_Leave()

        Try

            ' Validation runs before the default, so a field that fails exits unchanged; only a
            ' blank field that passes becomes "2".
            If Not supValidaCampo(msknrVias) Then Exit Sub

            If msknrVias.Text = "" Then
                msknrVias.Text = "2"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optAtualiza_Leave()

        Try

            supValidaCampo(optAtualiza)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub optSimula_Leave()

        Try

            If Not supValidaCampo(optSimula) Then Exit Sub

            ' When simulation is selected, row selection in the matricula grid is switched off and
            ' focus goes straight to the button bar.
            If optSimula.Value Then
                trgmatricula.Enabled = False
                supVoltaCampo(sbbButtonBar)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub SaltaPagina()

        ' The continuation text is set before the starting frame is redrawn, so it is already in
        ' locContinuacao when ImprimeQuadroInicial runs.
        locContinuacao = "  Continuação..."
        ImprimeQuadroInicial()

    End Sub

    Sub trgMatricula_CellChange()

        Try

            supTGCellChange(trgmatricula)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgmatricula_Click()

        Try

            ' Any click moves the grid cursor to column 7, the S/N column, which is the only one
            ' CellValidate stores.
            trgmatricula.ColumnIndex = 7
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub TrgMatricula_ColumnChange()

    End Sub

    Public Sub trgMatricula_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try

            ' Row indexes locMatrizMatricula directly and each value is trimmed; a Col outside 1
            ' to 7 leaves Value as the grid passed it.
            Select Case Col
                Case 1
                    Value = Trim(locMatrizMatricula(Row).campo1)
                Case 2
                    Value = Trim(locMatrizMatricula(Row).campo2)
                Case 3
                    Value = Trim(locMatrizMatricula(Row).campo3)
                Case 4
                    Value = Trim(locMatrizMatricula(Row).campo4)
                Case 5
                    Value = Trim(locMatrizMatricula(Row).campo5)
                Case 6
                    Value = Trim(locMatrizMatricula(Row).campo6)
                Case 7
                    Value = Trim(locMatrizMatricula(Row).campo7)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgMatricula_Enter()

        Try

            supTGGotFocus(trgmatricula)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Sub trgMatricula_RowInsert(ByVal Row As Integer)

    End Sub

    Sub trgMatricula_RowDelete(ByVal Row As Integer)

    End Sub

    Sub trgMatricula_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            If Not supValidaCampo(trgmatricula) Then Exit Sub

            Select Case Col

                Case 7

                    ' Mid takes the first character before Trim, so "Sim" passes and is stored
                    ' whole as "SIM". By contrast, " s" yields an empty string and is rejected.
                    ' Cancel = True stops the grid from accepting the entry.
                    If Not (UCase(Trim(Mid(Value, 1, 1))) = "N" Or UCase(Trim(Mid(Value, 1, 1))) = "S") Then
                        Call supSMsgBox("Indicação emissão(S/N) inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        locMatrizMatricula(Row).campo7 = UCase(Value)
                        ' This redraws the grid's current RowIndex rather than the Row argument,
                        ' so the uppercased value shows on screen.
                        trgmatricula.Refresh(trgmatricula.RowIndex)

                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtDsObservacao_Leave()

        Try

            supValidaCampo(txtDsObservacao)
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try

            ' Setting Cancel keeps the current tab whenever ValidaTab reports the form invalid.
            If Not ValidaTab(Form, picTabs) Then
                Cancel = True
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
