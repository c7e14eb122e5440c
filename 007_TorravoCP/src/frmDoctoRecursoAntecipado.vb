' Declares the designer side of a Windows form derived from SUForm, with construction, component
' setup and disposal, plus private recordset, amount, date and flag fields. The constructor calls
' the overridden InitializeComponents, which raises ObjectIsInitializing only while
' InitializeComponent runs. Dispose releases the designer components container and then the base
' form.
Imports Torravo.CP.UI.WebClients
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports SUControls
Imports GARMETIX.Financeira.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDoctoRecursoAntecipado
    Inherits SUControls.SUForm

    'O Windows Form Designer exige o método FormG
    'Não é possível alterá-lo com o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Goes through InitializeComponents rather than InitializeComponent directly, so the
        ' ObjectIsInitializing flag brackets the designer setup.
        Me.InitializeComponents()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
     Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
    'Descartar substituições do formG para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is disposed only on explicit disposal, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base SUForm cleanup still runs if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private snpSubempenho   As VBLibrary.DAORecordset
    Private snpEmpenho      As VBLibrary.DAORecordset
    Private snpDoctosEmpenho  As VBLibrary.DAORecordset
    Private snpValoresEmpenho   As VBLibrary.DAORecordset

    ''' <summary>
    ''' Decimal fields start at zero until assigned.
    ''' </summary>
    Private locvlEmpenhado  As Decimal
    Private locvlPago       As Decimal

    Private locVlAnterior As Decimal
    Private locvlMovtoPrestacao As Decimal
    Private locTotalComprovado As Decimal
    Private locCdUG         As Short
    Private locPrimeiraVez  As Short
    Private locFonteRecurso As Integer
    Private loccdCredor As Integer
    Private LocControle As Short
    Private locdtMovimento As Date
    ''' <summary>
    ''' Typed As Object rather than Date, so these can hold Nothing as well as a date.
    ''' </summary>
    Private locdtEmissaoEmpenho As Object
    Private locDtEmissao    As Object
    Private locdtVencimento As Object
    Private locErro         As Short
    Private locAlteracao    As Short
    Private locidEmpenho    As Short
    Private locTpDocumento  As Short
    Private locInformaData  As Short
    ''' <summary>
    ''' Starts as an empty string, while the other fields take their type defaults.
    ''' </summary>
    Private locnrProcessoPrestacaoContas As String = ""

End Class
