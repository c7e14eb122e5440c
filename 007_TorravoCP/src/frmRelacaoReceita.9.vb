' Handles two button-bar events of the revenue listing form. Clearing restores every filter to its
' default, reloads the UG group record, sets report code and titles, and enables printing; other
' named events go to their handlers.
Option Strict Off
Option Explicit On
Partial Public Class frmRelacaoReceita
	Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' With permission 9999 the creation UG is shown; otherwise the permitted UG. Both are
        ' padded to four digits, so 12 becomes 0012.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' The group record is read from the UG just placed in the field, so this must follow the
        ' UG choice.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        mskdtInicial.Text = ""

        loccdRelatorio = 73
        locdsTitulo1 = "Relação da Receita"
        locdsTitulo2 = ""

        sbbButtonBar.ButtonEnabled("Imprime") = True

        mskdtInicial.Text = VBLibrary.VB6Methods.Format6(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)

        mskdtFinal.Text = VBLibrary.VB6Methods.Format6(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)
        locMensal = -1 ' Verdadeiro

        ' Outside RS the source list box is ticked, but the deduction rule below can untick it, so
        ' that rule wins.
        If glbUFPrefeitura <> "RS" Then
            chkListaFonteRecurso.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        End If
        mskcdFonteRecurso.Enabled = True
        mskcdFonteRecurso.Text = CStr(locTodasFonteRecurso)
        mskcdFonteRecurso.Description = "Todos"

        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            optOpcao(0).Value = True
            chkListaFonteRecurso.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
        End If

        supVoltaCampo(mskcdUG)   'Chama a rotina para voltar o campo selecionado
    End Sub


    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' Only Configura is handled, and other names are ignored. Any exception is shown as a
            ' translated critical message.
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select
        Catch Except As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
