' Holds part of a monthly expense report form: its filter controls, a button that opens the report
' configuration dialog, and the routines that print the summary heading and the application-code
' lines. The checkbox handlers keep the filters consistent. Unchecking the funding-source list
' resets and locks the application filter, and "without movement" can stay checked only while
' secondary expenses are listed. The printing routines build each line in the shared locLinha
' buffer with supMontaLinha and then output it with supImprimeLinha, so pieces of a line must be
' placed before that call.
#Region "Options"
Option Strict Off
Option Explicit On
#End Region

Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SUControls
Imports VBLibrary

Partial Public Class frmRelacaoDespesa
    Inherits SUForm

#Region "Variaveis Privadas"

    ' Variaveis OptionButton
#End Region
    ''' <summary>
    ''' Filter and layout controls the designer-generated half of the form creates; the handlers
    ''' below read and toggle them.
    ''' </summary>
    Public WithEvents Frame3D3 As SUFrame
    Public WithEvents chkListaCodigoAplicacao As SUCheckBox
    Public WithEvents chkListaFonteRecurso As SUCheckBox
    Public WithEvents mskcdFonteRecurso As SUMask
    Public WithEvents mskcdAplicacao As SUMask
    Public WithEvents Frame3D4 As SUFrame
    Public WithEvents mskcdUG As SUMask
    Public WithEvents fraListar As SUFrame
    Public WithEvents chksemMovimento As SUCheckBox
    Public WithEvents chkListaDespesaSecund As SUCheckBox
    Public WithEvents chkFuncional As SUCheckBox
    Public WithEvents chkDespesaReservada As SUCheckBox
    Public WithEvents fraOrgaoUnidade As SUFrame
    Public WithEvents mskcdOrgao As SUMask
    Public WithEvents mskCdUnidade As SUMask
    Public WithEvents mskcdDepartamento As SUMask
    Public WithEvents lblmskDepartamento As SULabel
    Public WithEvents lbldsDepartamento As SULabel
    Public WithEvents lblDsOrgao As SULabel
    Public WithEvents lblDsUnidade As SULabel
    Public WithEvents Frame3D1 As SUFrame
    Public WithEvents mskDtMes As SUMask
    Public WithEvents SpndtMes As VB6UpDown
    Public WithEvents lblDsMesExtenso As SULabel
    Public WithEvents sbbButtonBar As SUButtonBar
    Public WithEvents lblTexto As SULabel

#Region "Codigo do Relatorio"
    ' Rotina de montagem de uma Despesa CP

    ' Identificação do Relatório

    ' Titulos do Relatório

    Private Sub cmdConfigura_Click()
        ' Criação do Box de Configuração do Relatório

        DoEvents6()
        ' Global report settings are cleared first, so values left by a previous report cannot
        ' leak into this configuration.
        supLimpaVariaveisRelatorio()

        ' The configuration dialog works from these globals, so they must be set before the dialog
        ' is created.
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        ' The dialog is limited to selecting a single month, matching the month field mskDtMes on
        ' this form.
        Dim frm = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        frm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico

        ' Mostra o Formulário na forma Modal
        supAbreFormModal(frm, "", True)

        ' Volta o Focus para o campo de entrada
        supVoltaCampo(mskDtMes)
    End Sub
    ''' <summary>
    ''' Prints the heading of the final summary: an optional management-unit line, the "Resumo
    ''' Final" title, the saldo column titles and, when listing by every application code, the label
    ''' for that grouping.
    ''' </summary>
    Private Sub CabecalhoResumo()

        ' Verifica se a selecao nao eh para todas as Unidades Gestoras
        If Val(mskcdUG.Text) <> 9999 Then

            ' 9999 in mskcdUG means all units, so the unit name line is printed only for a
            ' specific unit.
            supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 1) ' Unidade Gestora
            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 24)

            ' Imprime as linhas
            supImprimeLinha(locLinha, "")
        End If

        ' Imprime as linhas
        supImprimeLinha(locLinha, "")

        ' Each supMontaLinha call places text with a width, an alignment flag and a starting
        ' column; the line is output only at supImprimeLinha.
        supMontaLinha(locLinha, "Resumo Final", 15, "D", 60)
        ' Imprime as linhas
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Fonte de Recursos   ", 20, "D", 1)

        ' Without reserved expenses only the available balance column is shown; with them, four
        ' balance columns are shown. "Saldo Disponível" starts at column 117 in both layouts, so
        ' that column stays aligned.
        If chkDespesaReservada.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            supMontaLinha(locLinha, "Saldo Disponível", 16, "D", 117)
            supImprimeLinha(locLinha, "")
        Else
            supMontaLinha(locLinha, "Saldo Orçamentário", 18, "D", 49)
            supMontaLinha(locLinha, "Saldo Reservado", 15, "D", 74)
            supMontaLinha(locLinha, "Saldo Bloqueado", 15, "D", 96)
            supMontaLinha(locLinha, "Saldo Disponível", 16, "D", 117)
            supImprimeLinha(locLinha, "")
        End If

        ' Se optou por listar por Aplicação
        If PorCodigoAplicacao And Val(locCodigoAplicacao) = locTodosCodigoAplicacao Then
            ' The label follows the global application mode: funding-source detail or application
            ' code.
            If glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaFonteRecurso Then
                supMontaLinha(locLinha, "Detalhamento da Fonte de Recursos ", 35, "D", 2)
            Else
                supMontaLinha(locLinha, "Código de Aplicação ", 20, "D", 2)
            End If
        End If

        ' This is reached even when no grouping label was placed, so the heading always ends with
        ' this print call.
        supImprimeLinha(locLinha, "")

    End Sub
    ''' <summary>
    ''' Prints one line naming the application code held in AplicacaoAnterior, labelled by the
    ''' global application mode.
    ''' </summary>
    Private Sub ImprimeAplicacao()
        ' Subrotina encarregada de imprimir o
        ' Codigo de Aplicação
        Dim AuxString As String = ""
        Dim AuxID As Integer = 0
        If glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaAplicacao Then
            supMontaLinha(locLinha, "Código de Aplicação : ", 22, "E", 1)
        Else
            supMontaLinha(locLinha, "Desd. Fonte Recursos: ", 22, "E", 1)
        End If
        ' A raw six-digit-wide number is used when the code is zero, applications are off or no
        ' edit mask exists; otherwise the code is formatted with the mask.
        If Val(AplicacaoAnterior) = 0 Or glbidUtilizaAplicacao = enuidAplicacao.enuSemAplicacao _
            Or Trim(glbMascaraAplicacao) = "" Then
            AuxString = Format6(AplicacaoAnterior, "#####0", 0, 0)
        Else
            AuxString = funEditaCodigoAplicacao(CType(AplicacaoAnterior, String))
        End If
        ' The code starts at column 24 and the name follows one column after it. For example, a
        ' formatted code "1.2.3" has length 5, so the name starts at 5 + 25 = 30.
        supMontaLinha(locLinha, _
                      AuxString, _
                      Len(AuxString), _
                      "D", _
                      24)
        ' Mostra o Nome
        supMontaLinha(locLinha, _
                      Mid(funBuscaCodigoAplicacao(AplicacaoAnterior, False, 1, 1, AuxID), 1, 100), _
                      100, _
                       "E", _
                       Len(AuxString) + 25)

        ' Unlike the heading lines, this line is printed with the "<N>" option.
        supImprimeLinha(locLinha, "<N>")
    End Sub
    ''' <summary>
    ''' Both branches reset the application field the same way; only whether the field can be edited
    ''' changes.
    ''' </summary>
    Private Sub chkListaCodigoAplicacao_Click() Handles chkListaCodigoAplicacao.Click
        If chkListaCodigoAplicacao.Value = vbUnchecked Then
            mskcdAplicacao.Enabled = False
            subAtribuiTodosParaCdAplicacao(mskcdAplicacao, Nothing, False, locCodigoAplicacao)

        Else
            mskcdAplicacao.Enabled = True
            subAtribuiTodosParaCdAplicacao(mskcdAplicacao, Nothing, False, locCodigoAplicacao)
        End If
    End Sub
    Private Sub chkListaFonteRecurso_Click() Handles chkListaFonteRecurso.Click
        If chkListaFonteRecurso.Value = vbUnchecked Then
            ' Não listar por Fonte de Recurso
            mskcdFonteRecurso.Text = locTodasFonteRecurso
            mskcdFonteRecurso.Description = "Todas"
            optOpcao(0).Value = False
            optOpcao(1).Value = False
            optOpcao(0).Enabled = False
            optOpcao(1).Enabled = False
            ' The application filter depends on the funding-source filter, so it is cleared and
            ' disabled as well.
            chkListaCodigoAplicacao.Value = vbUnchecked
            mskcdAplicacao.Text = locTodosCodigoAplicacao
            mskcdAplicacao.Description = "Todos"
            chkListaCodigoAplicacao.Enabled = False
            mskcdAplicacao.Enabled = False
        Else
            ' Não listar por Saldo    Disponível
            optOpcao(0).Value = True
            optOpcao(1).Value = False
            optOpcao(0).Enabled = True
            optOpcao(1).Enabled = True
            If (glbidUtilizaAplicacao <> enuidAplicacao.enuSemAplicacao) Then
                chkListaCodigoAplicacao.Enabled = True
                mskcdAplicacao.Enabled = True
                chkListaCodigoAplicacao.Value = 1
                mskcdAplicacao.Text = locTodosCodigoAplicacao
                mskcdAplicacao.Description = "Todos"

            End If
        End If

        ' The funding-source code field can be edited only while its checkbox is checked.
        mskcdFonteRecurso.Enabled = (chkListaFonteRecurso.Value = 1)

    End Sub

    ''' <summary>
    ''' These four handlers enforce one rule on both click and leave: "without movement" cannot stay
    ''' checked while secondary expenses are not listed.
    ''' </summary>
    Private Sub chksemMovimento_Click() Handles chksemMovimento.Click

        If chkListaDespesaSecund.Value = vbUnchecked Then chksemMovimento.Value = vbUnchecked

    End Sub
    Private Sub chksemMovimento_Leave() Handles chksemMovimento.Leave

        If chkListaDespesaSecund.Value = vbUnchecked Then chksemMovimento.Value = vbUnchecked

    End Sub
    Private Sub chkListaDespesaSecund_Click() Handles chkListaDespesaSecund.Click

        If chkListaDespesaSecund.Value = vbUnchecked Then chksemMovimento.Value = vbUnchecked

    End Sub
    Private Sub chkListaDespesaSecund_Leave() Handles chkListaDespesaSecund.Leave

        If chkListaDespesaSecund.Value = vbUnchecked Then chksemMovimento.Value = vbUnchecked

    End Sub
#End Region
End Class
