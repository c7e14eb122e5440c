' Validates the fields of a date-range form: an organ/unit pair checked against lookups and
' permissions, and start and end dates entered by typing or through a modal calendar. Values move
' through shared globals: the unit lookup returns its pick in glbItemSelect, and the calendar
' reads and writes glbDtCalendario. Both date Leave handlers update the two private date fields
' and compare them, so the end date is never accepted before the start date.
Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Last start date kept by the Leave handlers; it seeds the calendar and is the first DateDiff
    ''' operand.
    ''' </summary>
    Private locdtInicial As Object
    Private locdtFinal As Object

    Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick

        If supCampoPreenchido(mskcdOrgao) Then
            ' The organ code in glbWhere filters the unit lookup, so lookup runs only when the
            ' organ is filled.
            glbWhere = mskcdOrgao.Text
            'Modificação para códigos de execução
            Call funConsultaTabela("Unidade", True)
            If glbItemSelect <> "" Then

                mskcdUnidade.Text = glbItemSelect
                ' Clearing the shared selection stops a later lookup from reusing this pick.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                ' Tabbing out fires mskCdUnidade_Leave, so the picked unit is validated like a
                ' typed one.
                SendKeys("{TAB}", False)
            End If

            ' Any other SISTEMA_ENTRADA value leaves glbNomeDatabase unchanged.
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\" & "CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\" & "CPT.MDB"
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\" & "CPO.MDB"
            End If

        End If

    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave
        If supCampoPreenchido(mskcdOrgao) Then

            ' Val normalizes the text, e.g. "007" becomes 7 and non-numeric text becomes 0.
            mskcdUnidade.Text = Val(mskcdUnidade.Text)

            If supValidaCampo(mskcdUnidade) Then

                If supCampoPreenchido(mskcdUnidade) Then

                    'Verifica permissao negada para o usuario na Unidade
                    If funVerificaPermissaoNegadaUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text)) Then
                        supVoltaCampo(mskcdUnidade)
                        Exit Sub
                    End If

                    'Carrega Unidade
                    If Val(mskcdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999) Then
                        mskcdUnidade.Description = "Todas"
                    Else
                        mskcdUnidade.Description = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdUG.Text), False)
                        ' An empty description from the lookup means the unit does not exist for
                        ' this organ and UG.
                        If mskcdUnidade.Description = "" Then
                            supSMsgBox("M1302 - Unidade não cadastrada!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                            supVoltaCampo(mskcdUnidade)
                            Exit Sub
                        End If
                    End If

                End If

            End If
        End If
    End Sub

    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick

        glbDtCalendario = locdtFinal
        glbTopCalendario = mskdtFinal.Top + Me.Top + 1260
        glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
        frmCalendario.Show(1, Nothing)
        ' The field changes only if the calendar left a valid date; cancelling keeps the old text.
        If VBLibrary.VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtFinal.Text = glbDtCalendario
        End If

    End Sub
    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave

        If supValidaCampo(mskdtFinal) Then
            ' On invalid input the field falls back to the movement date and focus returns to it.
            If Not supValidaData(mskdtFinal, locdtFinal) Then
                mskdtFinal.Text = glbDtMovimento
                supVoltaCampo(mskdtFinal)
                Exit Sub
            End If
            If mskdtFinal.Text <> "" Then
                locdtFinal = mskdtFinal.Text
            Else
                ' An empty end date defaults to glbDtMovimento.
                locdtFinal = glbDtMovimento
                mskdtFinal.Text = glbDtMovimento
            End If
            ' Same-day ranges give 0 and pass; start 10/05 and end 09/05 give -1 and are rejected.
            If DateDiff("d", locdtInicial, locdtFinal) < 0 Then
                Call supSMsgBox("M1590 - Data Final não pode ser menor que data inicial!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                mskdtFinal.Text = glbDtMovimento
                supVoltaCampo(mskdtFinal)
                Exit Sub
            End If
        End If

    End Sub
    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick

        glbDtCalendario = locdtInicial
        glbTopCalendario = mskdtInicial.Top + Me.Top + 1260
        glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
        frmCalendario.Show(1, Nothing)
        If VBLibrary.VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtInicial.Text = glbDtCalendario
        End If

    End Sub
    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave

        If supValidaCampo(mskdtInicial) Then
            If Not supValidaData(mskdtInicial, locdtInicial) Then
                mskdtInicial.Text = glbDtMovimento
                supVoltaCampo(mskdtInicial)
                Exit Sub
            End If
            ' The end field is reread so the check uses its current text, not the last value kept.
            If mskdtFinal.Text <> "" Then
                locdtFinal = mskdtFinal.Text
            Else
                locdtFinal = glbDtMovimento
                mskdtFinal.Text = glbDtMovimento
            End If
            ' On conflict the end date, not the start, is reset and refocused.
            If DateDiff("d", locdtInicial, locdtFinal) < 0 Then
                Call supSMsgBox("M1625 - Data Final Inválida!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                mskdtFinal.Text = glbDtMovimento
                supVoltaCampo(mskdtFinal)
                Exit Sub
            End If
        End If

    End Sub
    Private Sub optCategoriaEmpenho_Click(ByVal Index As Short)

        locIndice = Index

    End Sub

    Private Sub optQuebra_Leave(ByRef Index As Short)

        If optQuebra(3).Value = True Then
            ' Choosing option 3 discards the retention summary, leaving a single element at index
            ' 0.
            ReDim locResumoRetencao(0)
        End If

    End Sub

End Class
