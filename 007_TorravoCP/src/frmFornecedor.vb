' Designer-generated part of frmFornecedor: the constructor runs InitializeComponents, which keeps
' ObjectIsInitializing set while InitializeComponent builds the controls and two option-button
' arrays are assembled from them. It also declares recordset, service and state fields, and
' Dispose frees the designer container before the base form.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Dados


Imports AutoMapper
Imports GARMETIX.Financeira.Dominio.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFornecedor
    Inherits SUControls.SUForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Public optAptoReceberRecursos As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' Index 0 holds optOpcao_001 and index 1 holds optOpcao_000, so an index here does not match
    ''' the control's name suffix.
    ''' </summary>
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    Friend WithEvents fraImpressao As SUControls.SUFrame

    Private snpUnidadeGestora As DAORecordset
    Private snpFornecedor As DAORecordset

    Private glfObjCredor As New objCredor
    Dim locdsMensagem As String = ""
    Private snpCredor As DAORecordset
    Dim locInclusao As Short
    Private glfEmExecucao As Boolean


    Dim locCgcCpfHelpContextId As Object
    Dim locOutrosHelpContextId As Object
    Private glfFornecedor As Fornecedor

#Region " Cache da permissão do Usuário "
    Private Const CACHE_PERMISSAO_USUARIO As String = "frmFornecedor.Bloqueio.fugPermissaoUsuario"
#End Region

    Private glfBloqueioServico As IBloqueioFornecedorServico
    Private glfFornecedorServico As IFornecedorServico
    Private glfBancoServico As IBancoServico
    Private glfAgenciaServico As IAgenciaServico

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base SUForm must be built before InitializeComponents, because that override relies
        ' on the base form's ObjectIsInitializing flag.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.optAptoReceberRecursos = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {Me.optAptoReceberRecursos_000, Me.optAptoReceberRecursos_001})
        Me.optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {Me.optOpcao_001, Me.optOpcao_000})
        Me.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose even if releasing the designer components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
