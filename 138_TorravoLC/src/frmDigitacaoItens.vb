' Declares the designer-side half of a partial form class based on SUForm, with text and numeric
' constants and private fields typed as containers, flags, codes, view-model lists and controller
' objects. The InitializeComponents override keeps ObjectIsInitializing True only while
' InitializeComponent runs. The Dispose override releases the component container before handing
' off to the base form.
Imports SULibrary
Imports SUControls
Imports SULibrary.SUExtensionMethods
Imports [AS].GridPaginada
Imports [AS].PainelProcesso

Imports System.ComponentModel


Imports LC.Resources.clsDiversos
Imports LC.Resources.dtsCargaLicitacao
Imports LC.Resources.dtsCargaLicitacao.QUANTIDADEitemOBJETOrow

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared without As, so its type is inferred from the literal as String.
    ''' </summary>
    Private Const CNT_VOLTA_CAMPO = "#"
    Private Const CNT_LOTE_EXCLUSIVO = "Lote exclusivo a ME e EPP (artigo 48, III da LC 123/2016)"

    ''' <summary>
    ''' These two Short constants hold distinct values, 0 and 1, so each one names a different
    ''' position.
    ''' </summary>
    Private Const CNT_ABA_AUDESP_LOCALOBRASERVICO As Short = 0
    Private Const CNT_ABA_AUDESP_TIPOOBRASERVICO As Short = 1

    Private Const CNT_HEIGHT_ABA_AUDESP_TIPOOBRASERVICO As Short = 1695

    ''' <summary>
    ''' Each field from here to the next blank line starts as Nothing until it is assigned.
    ''' </summary>
    Private glfListaRateioLoteExclusivo As List(Of clsRateioLoteItemExclusivoViewModel)
    Private glfDigItemDespesa As clsContainer
    Private glfDigItem As clsContainer
    Private glfLote As clsContainer
    Private glfCloneItemDespesa As clsContainer
    Private glfDetalheDespesas As clsContainer
    Private glfITEMOBJETO_TIPO_OBRA_SERVICO As clsContainer
    Private glfCloneTIPO_OBRA_SERVICO As clsContainer

    Private glfTipoTela As enuTela

    Private glfdaMaterial As String
    Private glfUM As String
    Private glfTipoProduto As Short
    Private glfcdProdutoAnterior As Integer
    Private glfIProcesso As IProcesso
    Private glfNrLote As Integer
    Private glfnrItem As Integer

    Private glfSomenteLeitura As Boolean '174440
    Private glfPrimeiraVez As Boolean 'para controle no manipula grid eventos

    Private glfTipoVisualizacao As enuTipoVisualizacao
    Private glfBloqueiaManutecaoProcesso As Boolean
    Private glfPropostaPesquisa As clsContainer
    Private glfDigitacaoLotes As clsDigitacaoLotes
    Private glfCancelaLostFocus As Boolean
    Private glfcdAlmoxarifado As Short '428548
    Private glfRateioItemOrgao As clsRateioItemOrgaoController
    Private glfPERCENTUAL_COTA As Decimal '524813
    Private glfObraServico As Boolean
    Private glfAjusteTipoExecucao As Decimal '599377

    Private _ParametrosProcesso As clsParametrosProcessoLicitatorio '814828
    Private _ParametrosRequisicao As clsParametrosRequisicao '814828

    Private glfExcluiRelacionamentoMEEPP As Boolean '824217

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'System.Windows.Forms.Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Disposal happens only on the explicit path, and only when a container exists, which
            ' avoids a null dereference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This call sits in Finally, so base disposal still runs even if components.Dispose
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
