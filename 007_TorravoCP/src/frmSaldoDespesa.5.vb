' Resets the expense-balance report form to its defaults and routes extra button-bar events.
' Clearing sets the expense code to "all" and the date range from the first of the movement month
' to the movement date. It fills the management unit from the user's permission and enables the
' option frame only when secondary use is on. Other events send "Configura" to the configuration
' click, and any error shows a translated message.
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmSaldoDespesa
    Inherits SUControls.SUForm

#Region "VariaveGlobal"

#End Region

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        subPreencheMaskedit(mskCdDespesa, "99999", "99999 - Todas")
        lblProgramaTrabalho.Caption = ""
        locExercicio = ""
        ' Month is not zero-padded, so month 3 gives "01/3/" followed by the year.
        mskdtInicial.Text = "01/" & Month(glbDtMovimento) & "/" & Year(glbDtMovimento)
        mskdtFinal.Text = glbDtMovimento.ToString
        fraOpcao.Enabled = False
        optOpcao(0).Enabled = False
        optOpcao(1).Enabled = False
        optOpcao(2).Enabled = False

        fraOrgaoUnidade.Enabled = False
        mskcdOrgao.Enabled = False
        mskcdUnidade.Enabled = False
        mskCampoFoco.Visible = False
        mskCampoFoco.Top = -1000

        ' A permission of 9999 takes the creation unit's code and description; any other value
        ' uses the permission's own, padded to four digits.
        subPreencheMaskedit(mskcdUG, If(CLng(glbPermissaoUG) = 9999, VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000"), VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000")), If(CLng(glbPermissaoUG) = 9999, glbdsUGCriacao, glbdsPermissaoUG))

        'Define parâmetros do relatório
        loccdRelatorio = 41
        locdsTitulo1 = "Saldo da Despesa"
        locdsTitulo2 = ""

        chkListaOrgao.Value = False

        If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
            fraOpcao.Enabled = True
            optOpcao(0).Enabled = True
            optOpcao(1).Enabled = True
            optOpcao(2).Enabled = True
        End If
        ' The first option is selected even when the options stay disabled.
        optOpcao(0).Value = True

        sbbButtonBar.set_ButtonEnabled("Imprime", True)

        supVoltaCampo(mskcdUG)
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
                ' Any other event name is ignored.
                Case Else
            End Select
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
