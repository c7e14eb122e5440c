' Designer-generated part of a form built on SUControls.SUForm, holding its state: objects for the
' Audesp execution, contract and process, and containers for financial data and for the receipt
' and measurement representatives, plus contract, supplier, settlement and commitment keys.
' InitializeComponents raises ObjectIsInitializing only while InitializeComponent runs. Dispose
' releases the designer container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region " Declarações dos Objetos da Tela "
    Private glfExecucao_Audesp As clsExecucao_Audesp
    Private glfContrato As clsContrato
    Private glfProcessoAudesp As clsProcessoAudesp
    Private glfDadosFinanceiros As SULibrary.clsContainer
    Private glfRepresentanteRecebimento As SULibrary.clsContainer
    Private glfRepresentanteMedicao As SULibrary.clsContainer

    Private glfFK_CONTRATO As Integer
    Private glfCD_FORNECEDOR As Integer
    Private glfTipoTela As enuTipoTelaExecucaoAudesp
    Private glfSequenciaLiquidacao As Integer
    Private glfAnoLiquidacaoPagamento As Short
    Private glfdtAnoEmpenho As Short
    Private glfnrEmpenho As Integer

    ''' <summary>
    ''' Identifiers 1 and 2 tell the receipt representative apart from the measurement
    ''' representative.
    ''' </summary>
    Const ID_RESPONSAVEL_RECEBIMENTO As Short = 1
    Const ID_RESPONSAVEL_MEDICAO As Short = 2
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'System.Windows.Forms.Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit dispose and when it exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
