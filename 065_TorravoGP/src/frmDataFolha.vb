' Holds the designer half of a form whose fields keep DAO recordsets, arrays and working values
' shared by the class's methods. Construction runs InitializeComponents, which raises the base
' class's ObjectIsInitializing flag only while InitializeComponent builds the controls. Disposal
' releases the component container, then the base form.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GP.tsOrgao
Imports SUControls
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDataFolha
    Inherits frmBase

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each form instance gets its own Seleciona object, created when the field initializes, before
    ''' the constructor body runs.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona = New Seleciona
    Private locDataBaseSegurancaODBC As DAODatabase
    Private snpHabilitacaoCalculo As DAORecordset
    Private dynSegurancaVerba As DAORecordset

    Private snpDataPagamento As DAORecordset
    Private locArrayHabilitacaoCalculo() As typQualquer
    Private locArrayDataPagamento() As typQualquer
    Private locRegimeIr As String = ""
    Private locContador As Short

    Private locLinha As Short
    Private snpTrabalho As DAORecordset
    Private snpTrabalho1 As DAORecordset
    Private snpWork As DAORecordset
    Private SnpCargo As DAORecordset

    Private snpSalarioFaixa As DAORecordset
    Private snpHistoricoSalarial As DAORecordset
    Private snpHistoricoCargo As DAORecordset
    Private locMotivoEvolucaoFaixa, locMotivoEvolucaoCargo As Short
    Private locCargoAtual, locCargo As Short
    Private locFuncao As New VB6FixedString(6)
    Private locCdEstruturaSalarial, locCdGrupoFaixaSalarial As Short
    Private locNrSequenciaFaixa, locNrSequenciaFaixaProgressao As Short
    Private locNrMesesProgressao As Integer
    Private locDtInicioProgressao As Object
    Private LocnrNivelQuadroLotacao As Short
    Private locprivez As Short
    Private locProcessando As Boolean
    Private glfParametrosHabilitacao As SULibrary.clsContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose call and only when one was
            ' assigned; finalizer calls skip it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
