' Adjusts the liquidation document form stored in glfFormulario, choosing between two field
' layouts and two ways of enabling the attachment buttons from the result of EhUf_PA_RO(). It also
' turns a liquidation type code into an empenho id and a title suffix. subTornarCamposVisiveis
' sets the form's layout. subHabilitaBotoesAnexo works on whatever button bar it is given, so it
' can be called again later to re-enable attachment buttons that the layout step turned off.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dominio.Constants
Imports GARMETIX.Financeira.Dominio.Globais
Imports GARMETIX.Financeira.Dominio.CP
Imports GARMETIX.Financeira.Dominio.CheckListDocumentacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports CP.Cripto

Partial Public Class clsDoctoLiquidacao

#Region "DECLARAÇÃO DE VARIÁVEIS GLOBAIS"

#End Region
#Region "SUB-ROTINAS GLOBAIS"

    ''' <summary>
    ''' The layout is chosen by EhUf_PA_RO(), not by parUFPrefeitura. The parameter only matters
    ''' when that check is true, where it separates "RO" from every other value. Tabs 1 and 2 are
    ''' hidden in both branches.
    ''' </summary>
    Public Sub subTornarCamposVisiveis(ByVal parUFPrefeitura As String)

        glfFormulario.sTabDocumentos.TabVisible(1) = False
        glfFormulario.sTabDocumentos.TabVisible(2) = False

        ' The two branches give TabIndex 1 to different combos: cboIdEmpenho here, and cboEstorno
        ' in the Else branch. Each branch also hides the combo the other one shows.
        If Not EhUf_PA_RO() Then

            glfFormulario.txtdsSerie.Caption = "Número de Série"

            glfFormulario.txtdsSerie.Location = New Point(430, 42)

            glfFormulario.cboEstorno.Visible = False
            glfFormulario.cboIdEmpenho.Visible = True
            glfFormulario.cboIdEmpenho.TabIndex = 1

            glfFormulario.txtnrModeloNF.Visible = False
            glfFormulario.txtnrAutorizacaoNF.Visible = False
            glfFormulario.txtVlICMSRetido.Visible = False
            glfFormulario.txtVlICMSDestacado.Visible = False
            glfFormulario.mskcdCST.Visible = False
            glfFormulario.txtnrSerie.Visible = False

            glfFormulario.txtNrDocumento.Caption = "Número do Documento:"
            glfFormulario.lblSerie.Visible = True '"Tipo Documento Fiscal"
            glfFormulario.cboTipoSerieDocFiscal.Visible = True
            glfFormulario.txtdsSerie.Visible = True

            glfFormulario.txtnrModeloNF.Visible = False
            glfFormulario.mskQtdPneus.Visible = True
            glfFormulario.txtQtCombustivel.Visible = True
            glfFormulario.mskDtAnoProcessoPagamento.Visible = True
            glfFormulario.msknrProcessoPagamento.Visible = True
            glfFormulario.cboTipoObjeto.Visible = True
            glfFormulario.lblTipoObjeto.Visible = True

            glfFormulario.msknrSeloSEFA.Visible = False
            glfFormulario.txtSerieSefa.Visible = False

            glfFormulario.cmdConsultaDocumento.Visible = False

        Else

            glfFormulario.cboEstorno.Visible = True
            glfFormulario.cboEstorno.TabIndex = 1
            glfFormulario.cboIdEmpenho.Visible = False

            glfFormulario.lblSerie.Visible = False '"Tipo Documento Fiscal"
            glfFormulario.cboTipoSerieDocFiscal.Visible = False
            glfFormulario.txtdsSerie.Visible = False

            glfFormulario.txtNrNotaFiscalEletronica.Enabled = True
            glfFormulario.txtNrNotaFiscalEletronica.Visible = True

            glfFormulario.mskQtdPneus.Visible = False
            glfFormulario.txtQtCombustivel.Visible = False
            glfFormulario.mskDtAnoProcessoPagamento.Visible = False
            glfFormulario.msknrProcessoPagamento.Visible = False
            glfFormulario.cboTipoObjeto.Visible = False
            glfFormulario.lblTipoObjeto.Visible = False

            glfFormulario.mskDtVencimento.Visible = False

            ' This is an exact, case-sensitive match, so a value such as "ro" or "PA" takes the
            ' invoice-style branch. That branch shows tab 4, the SEFA seal fields and the ICMS/CST
            ' fields.
            If parUFPrefeitura = "RO" Then
                glfFormulario.txtNrDocumento.Caption = "Número do Documento:"
                glfFormulario.txtnrSerie.Visible = False
                glfFormulario.txtnrModeloNF.Visible = True
                glfFormulario.sTabDocumentos.TabVisible(4) = False

                glfFormulario.cmdConsultaDocumento.Visible = True
                ' The attachment buttons are only disabled here. A later call to
                ' subHabilitaBotoesAnexo with True flags can enable them again.
                glfFormulario.sbbButtonBar.ButtonEnabled("Seleciona Anexo") = False
                glfFormulario.sbbButtonBar.ButtonEnabled("Visualiza Anexo") = False
                glfFormulario.sbbButtonBar.ButtonEnabled("Exclui Anexo") = False
            Else
                glfFormulario.txtNrDocumento.Caption = "Número da Nota:"
                glfFormulario.txtnrSerie.Visible = True
                glfFormulario.sTabDocumentos.TabVisible(4) = True
                glfFormulario.txtnrModeloNF.Visible = False
                glfFormulario.msknrSeloSEFA.Visible = True
                glfFormulario.txtSerieSefa.Visible = True

                glfFormulario.txtVlICMSRetido.Visible = True
                glfFormulario.txtVlICMSDestacado.Visible = True
                glfFormulario.mskcdCST.Visible = True
                glfFormulario.txtNrAIDF.Visible = False
                glfFormulario.cmdConsultaDocumento.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' When EhUf_PA_RO() is false, parSeleciona, parVisualiza and parExclui are ignored, and the
    ''' buttons depend on parExisteAnexo and the bar's permissions. For example, if an attachment
    ''' exists and "Exclui" is permitted, Visualiza and Exclui are enabled and Seleciona is
    ''' disabled. When the check is true, the caller's three flags are applied as given and
    ''' parExisteAnexo is ignored.
    ''' </summary>
    Public Sub subHabilitaBotoesAnexo(ByVal parUFPrefeitura As String, ByVal parButton As SUControls.SUButtonBar, ByVal parSeleciona As Boolean, ByVal parVisualiza As Boolean, ByVal parExclui As Boolean, Optional ByVal parExisteAnexo As Boolean = False)

        If Not EhUf_PA_RO() Then
            ' Selecting is allowed only while no attachment exists, so a document holds at most
            ' one attachment through this path. Selecting also needs permission on "Grava", while
            ' deleting checks permission on "Exclui".
            parButton.ButtonEnabled("Seleciona Anexo") = (Not parExisteAnexo) AndAlso (Not parButton.Buttons.Item("Grava").PermissionDenied)
            parButton.ButtonEnabled("Visualiza Anexo") = parExisteAnexo
            parButton.ButtonEnabled("Exclui Anexo") = (parExisteAnexo) AndAlso Not parButton.Buttons.Item("Exclui").PermissionDenied
        Else
            parButton.ButtonEnabled("Seleciona Anexo") = parSeleciona
            parButton.ButtonEnabled("Visualiza Anexo") = parVisualiza
            parButton.ButtonEnabled("Exclui Anexo") = parExclui
        End If
    End Sub

    ''' <summary>
    ''' Only type 2 returns 2. Every other value, including 0, 1 and negative numbers, returns 1.
    ''' </summary>
    Public Function funGetIdEmpenho(ByVal parTipoLiquidacao As Integer) As Short

        If parTipoLiquidacao = 2 Then
            funGetIdEmpenho = 2
        Else
            funGetIdEmpenho = 1
        End If
    End Function

    ''' <summary>
    ''' The suffix starts with a space so it can be appended directly to a title. For example, (1, "
    ''' a Pagar") gives " de Restos a Pagar". For any type other than 1 or 2 the result is empty and
    ''' parTextoAux is dropped.
    ''' </summary>
    Public Function funComplementoTitulo(ByVal parTipoLiquidacao As Integer, Optional ByVal parTextoAux As String = "") As String

        If parTipoLiquidacao = 1 Then
            funComplementoTitulo = " de Restos" & parTextoAux
        ElseIf parTipoLiquidacao = 2 Then
            funComplementoTitulo = " Extraorçamentário" & parTextoAux
        Else
            funComplementoTitulo = ""
        End If
    End Function

#End Region

End Class
