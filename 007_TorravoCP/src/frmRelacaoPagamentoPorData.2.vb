' Holds the controls of a form as public WithEvents fields, so that handlers in the class can
' react to them: masked code and date inputs, frames, check boxes, an up-down control, a list box
' and a button bar. It also builds a comma-separated text from the items picked in
' lstCategoriaEmpenho. That helper reads only the list's selection state and does not change any
' control.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms.MessageBoxButtons
Imports System.Windows.Forms.MessageBoxIcon

Imports SUControls
Imports GARMETIX.Framework.MSTeste
Imports System.Windows.Forms
Imports GARMETIX.Framework

Imports GARMETIX.Financeira.Dominio.Core.Exceptions

Imports GARMETIX.Financeira.Dominio.SiafiConta
Imports GARMETIX.Financeira.Dominio.RP

Imports GARMETIX.Financeira.Aplicacao.Bancos
Imports GARMETIX.Financeira.Aplicacao.PL
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Aplicacao.FM
Imports GARMETIX.Financeira.Aplicacao.RF

Imports GARMETIX.Financeira.CP.Dominio.Empenho
Imports GARMETIX.Financeira.RF.Dominio

Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm

    Public WithEvents fraOpcoes As SUControls.SUFrame
    Public WithEvents lblDescricao As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraDetalhe As SUControls.SUFrame
    Public WithEvents chkListaItens As SUControls.SUCheckBox
    Public WithEvents fraQuebra As SUControls.SUFrame
    Public WithEvents fraCategoriaEmpenho As SUControls.SUFrame
    Public WithEvents lstCategoriaEmpenho As SUControls.SUListBox
    Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents mskcdSubfuncao As SUControls.SUMask
    Public WithEvents mskcdFuncao As SUControls.SUMask
    Public WithEvents mskcdDestino As SUControls.SUMask
    Public WithEvents SpncdDestino As VBLibrary.VB6UpDown
    Public WithEvents mskcdProjAtividade As SUControls.SUMask
    Public WithEvents mskCdCatEconomica As SUControls.SUMask
    Public WithEvents mskcdFonteRecurso As SUControls.SUMask
    Public WithEvents mskcdAplicacao As SUControls.SUMask
    Public WithEvents lbldsDestino As SUControls.SULabel
    Public WithEvents lblmskDepartamento As SUControls.SULabel
    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents fraTipoEmpenho As SUControls.SUFrame
    Public WithEvents chkEstimativa As SUControls.SUCheckBox
    Public WithEvents chkGlobal As SUControls.SUCheckBox
    Public WithEvents chkOrdinario As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraBanco As SUControls.SUFrame
    Public WithEvents mskcdBanco As SUControls.SUMask

    ''' <summary>
    ''' Returns the selected categories of lstCategoriaEmpenho joined by ", ". When parTipo is 1 it
    ''' uses each item's displayed text. Any other value uses glfCategoriaEmpenho for that position.
    ''' </summary>
    Private Function funCategoriaEmpenhoSelecionada(ByVal parTipo As Short) As String

        Dim i As Short

        ' Starting from an empty string means an empty list, or a list with nothing selected,
        ' yields "".
        funCategoriaEmpenhoSelecionada = ""

        For i = 0 To Me.lstCategoriaEmpenho.ListCount - 1
            If Me.lstCategoriaEmpenho.Selected(i) Then
                ' The separator is added only once something has already been appended, so there
                ' is no leading or trailing comma. For example, selecting items 0 and 2 with
                ' parTipo 1 gives "text0, text2".
                If Trim(funCategoriaEmpenhoSelecionada) <> "" Then funCategoriaEmpenhoSelecionada = funCategoriaEmpenhoSelecionada & ", "
                If parTipo = 1 Then
                    funCategoriaEmpenhoSelecionada = funCategoriaEmpenhoSelecionada & Me.lstCategoriaEmpenho.List(i)
                Else
                    ' glfCategoriaEmpenho is indexed one above the list position, so list item 0
                    ' maps to glfCategoriaEmpenho(1) and item 2 maps to glfCategoriaEmpenho(3).
                    funCategoriaEmpenhoSelecionada = funCategoriaEmpenhoSelecionada & glfCategoriaEmpenho(i + 1)
                End If
            End If
        Next i

    End Function

End Class
