' Dialog that collects print options (suspended-only report, card ordering, card check) plus an
' optional month/year range, and hands them back through the shared GlbSelecaoImpresso record.
' Form_Load clears inOk, so the caller sees True only when OK succeeds. The range is typed as
' mmyyyy and checked by prefixing "01/" to form the first day of the month. It is validated when
' each field is left and again on OK. Every way out re-enables the locked controls on
' frmFuncionarioLinha before unloading.
Option Strict Off
Option Explicit On

Imports SUFW
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports GP.Comum.GP
Imports Torravo.ValeTran.ValeTran.Forms

Partial Public Class frmSelecaoImpressao
    Inherits frmBase
    ''' <summary>
    ''' Supplies the default month/year (its dtAte) written into an empty date field when that field
    ''' gains focus.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona
    Dim locTeste As String
    Dim locInUsaCartao As Short
    Dim locInQuebraVale As Short


    Private Sub chkCriticaCartao_Leave() Handles chkCriticaCartao.Leave

        Try

            If Not supValidaCampo(chkCriticaCartao) Then Exit Sub

            supVoltaCampo(cmdOK)

        Catch

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub chkinOrdemCartao_Leave() Handles chkinOrdemCartao.Leave

        Try

            If Not supValidaCampo(chkinOrdemCartao) Then Exit Sub

        Catch

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Sub chkRelSuspenso_Leave() Handles chkRelSuspenso.Leave

        Try

            If Not supValidaCampo(chkRelSuspenso) Then Exit Sub

            ' Turning the suspended-report option off also empties the range and disables its
            ' panel. This keeps a stale range from reaching GlbSelecaoImpresso.
            If chkRelSuspenso.Value <> 1 Then
                mskdtInicio.Text = ""
                mskDtFim.Text = ""
                panFiltro.Enabled = False
                supVoltaCampo(chkinOrdemCartao)
            Else
                panFiltro.Enabled = True
                supVoltaCampo(mskdtInicio)

            End If
        Catch

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Try
            ' Style 36 is the Yes/No question box. Any answer but Yes keeps the dialog open with
            ' nothing changed.
            If supFMsgBox("M0001 - Confirma o cancelamento?", 36, 0) <> vbYes Then Exit Sub


            ' The parent form's search and entry controls are re-enabled here so it is usable
            ' again after cancelling.
            frmFuncionarioLinha.sbbButtonBar.Enabled = True
            frmFuncionarioLinha.CmdBotaoConsultaEspecifica.Enabled = True
            frmFuncionarioLinha.txtNmFuncionario.Enabled = True

            frmFuncionarioLinha.txtCdMatricula.Enabled = True
            frmFuncionarioLinha.txtnrCartao.Enabled = True

            Unload6(Me)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click

        Try

            ' The range is only checked when the suspended report is chosen. Otherwise the fields
            ' are ignored and cleared below.
            If chkRelSuspenso.Value = 1 Then
                If Not VB6Methods.IsDate6("01/" & Format6(mskdtInicio.FormattedText, "mm/yyyy")) Then
                    supSMsgBox("Intervalo data inválido.", 48)

                    supVoltaCampo(mskdtInicio)
                    Exit Sub
                End If
                If Not VB6Methods.IsDate6("01/" & Format6(mskDtFim.FormattedText, "mm/yyyy")) Then
                    supSMsgBox("Intervalo data inválido.", 48)

                    supVoltaCampo(mskDtFim)
                    Exit Sub
                End If

                If VB6Methods.IsDate6("01/" & Format6(mskdtInicio.FormattedText, "mm/yyyy")) Then
                    ' Both fields become first-of-month dates before comparing. For example, start
                    ' 06/2024 and end 03/2024 give 01/03/2024 < 01/06/2024, so OK is refused and
                    ' focus returns to the end field.
                    If VB6Methods.CDate6("01/" & mskDtFim.FormattedText) < VB6Methods.CDate6("01/" & mskdtInicio.FormattedText) Then
                        supSMsgBox("Fim (" & mskDtFim.FormattedText & ") não pode ser menor que Início (" & mskdtInicio.FormattedText & ") para o campo Intervalo da Data de Suspensão.", MsgBoxStyle.Exclamation)

                        supVoltaCampo(mskDtFim)
                        Exit Sub
                    End If
                End If

            End If

            ' inOk is set only after every check has passed. Each Exit Sub above leaves it False
            ' from Form_Load.
            GlbSelecaoImpresso.inOk = True
            ' Each checkbox is stored as a Boolean, True only when its Value is 1 (checked).
            GlbSelecaoImpresso.RelSuspenso = chkRelSuspenso.Value = 1
            GlbSelecaoImpresso.inOrdemCartao = chkinOrdemCartao.Value = 1
            GlbSelecaoImpresso.CriticaCartao = chkCriticaCartao.Value = 1


            ' With the option off the fields are emptied first, so dtDe and dtAte are stored as
            ' the masks' empty text.
            If chkRelSuspenso.Value <> 1 Then
                mskdtInicio.Text = ""
                mskDtFim.Text = ""
                supVoltaCampo(chkinOrdemCartao)
            Else
                supVoltaCampo(mskdtInicio)
            End If

            GlbSelecaoImpresso.dtDe = mskdtInicio.FormattedText
            GlbSelecaoImpresso.dtAte = mskDtFim.FormattedText

            Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()

        Try

            supCentralizaForm(Me)


            ' Starts as False so that closing the dialog any way other than a successful OK reads
            ' as a cancel.
            GlbSelecaoImpresso.inOk = False

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Repeats the cancel path's re-enabling, so the parent is also restored when the
            ' window is closed directly.
            frmFuncionarioLinha.sbbButtonBar.Enabled = True
            frmFuncionarioLinha.CmdBotaoConsultaEspecifica.Enabled = True
            frmFuncionarioLinha.txtNmFuncionario.Enabled = True

            frmFuncionarioLinha.txtCdMatricula.Enabled = True
            frmFuncionarioLinha.txtnrCartao.Enabled = True
            Unload6(Me)
        Catch

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub mskDtFim_Enter() Handles mskDtFim.Enter

        Try

            ' An empty end field is pre-filled in mmyyyy form, e.g. a dtAte in May 2024 gives
            ' "052024".
            If mskDtFim.Text = "" Then mskDtFim.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy")

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub mskDtFim_Leave() Handles mskDtFim.Leave

        Try


            ' No check runs when focus goes to the suspended-report option or to Cancel. This lets
            ' the user switch the range off or leave without first fixing a bad date.
            If ActiveControl6 Is chkRelSuspenso Then Exit Sub
            If ActiveControl6 Is cmdCancela Then Exit Sub
            If Not supValidaCampo(mskDtFim) Then Exit Sub

            If VB6Methods.IsDate6("01/" & Format6(mskdtInicio.FormattedText, "mm/yyyy")) = True Then
                ' Builds yyyymm from the masked text, e.g. "121700" becomes "01/12/1700" and then
                ' "170012". That is below 175301, so the end is refused.
                If Format6("01/" & Format6(mskDtFim.Text, "00/0000"), "yyyymm") < 175301 Then
                    Call supSMsgBox("Fim não pode ser menor que 01/1753 (" & Format6(mskDtFim.Text, "00/0000") & ").", MsgBoxStyle.Exclamation)

                    Call supVoltaCampo(mskDtFim)
                    Exit Sub
                End If
                ' Mid from position 4 of the mm/yyyy text takes the year alone, e.g. "05/1752"
                ' gives "1752". Any year before 1753 is refused.
                If VB.Mid(Format6(mskDtFim.Text, "00/0000"), 4) < 1753 Then
                    Call supSMsgBox("Fim não pode ser menor que 01/1753 (" & Format6(mskDtFim.Text, "00/0000") & ").", MsgBoxStyle.Exclamation)

                    Call supVoltaCampo(mskDtFim)
                    Exit Sub
                End If

                If VB6Methods.IsDate6("01/" & Format6(mskdtInicio.FormattedText, "mm/yyyy")) Then
                    If VB6Methods.CDate6("01/" & mskDtFim.FormattedText) < VB6Methods.CDate6("01/" & mskdtInicio.FormattedText) Then
                        supSMsgBox("Fim (" & mskDtFim.FormattedText & ") não pode ser menor que Início (" & mskdtInicio.FormattedText & ") para o campo Intervalo da Data de Suspensão.", MsgBoxStyle.Exclamation)

                        supVoltaCampo(mskDtFim)
                        Exit Sub
                    End If
                End If
            Else
                supSMsgBox("Intervalo data inválido.", MsgBoxStyle.Exclamation)

                supVoltaCampo(mskDtFim)
                Exit Sub
            End If
        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub mskdtInicio_Enter() Handles mskdtInicio.Enter

        Try

            ' Defaults are filled only while the suspended-report option is checked, so the
            ' disabled range stays empty otherwise.
            If chkRelSuspenso.Value <> 1 Then Exit Sub

            If mskdtInicio.Text = "" Then mskdtInicio.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy")

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub mskdtInicio_Leave() Handles mskdtInicio.Leave

        Try


            ' Skipping the check when focus moves to the option lets the user uncheck it without a
            ' valid start date.
            If ActiveControl6 Is chkRelSuspenso Then Exit Sub
            If Not supValidaCampo(mskdtInicio) Then Exit Sub

            If VB6Methods.IsDate6("01/" & Format6(mskdtInicio.FormattedText, "mm/yyyy")) = True Then
                ' Applies the same 01/1753 lower bound as the end field, using the start field's
                ' yyyymm value.
                If Format6("01/" & Format6(mskdtInicio.Text, "00/0000"), "yyyymm") < 175301 Then
                    Call supSMsgBox("Início não pode ser menor que 01/1753 (" & Format6(mskdtInicio.Text, "00/0000") & ").", MsgBoxStyle.Exclamation)

                    Call supVoltaCampo(mskdtInicio)
                    Exit Sub
                End If
                If VB.Mid(Format6(mskdtInicio.Text, "00/0000"), 4) < 1753 Then
                    Call supSMsgBox("Início não pode ser menor que 01/1753 (" & Format6(mskdtInicio.Text, "00/0000") & ").", MsgBoxStyle.Exclamation)

                    Call supVoltaCampo(mskdtInicio)
                    Exit Sub
                End If
            Else
                ' Text that does not form a valid first-of-month date keeps focus in the start
                ' field until it is corrected.
                supSMsgBox("Intervalo data inválido.", MsgBoxStyle.Exclamation)

                Call supVoltaCampo(mskdtInicio)
                Exit Sub

            End If
        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub
End Class
