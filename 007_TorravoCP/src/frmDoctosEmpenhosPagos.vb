' Declares a designer-backed form that holds per-instance report state: a recordset, date and
' period values, the previous day, month and year, and decimal totals at day, month and overall
' level. Construction runs the base constructor, then the designer layout with the base's
' initializing flag raised. Disposal releases designer components before the base cleanup.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports SUStrings
Imports VBLibrary
Imports GARMETIX.Core.Aplicacao
Imports GARMETIX.Core.Dominio
Imports GARMETIX.Core.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDoctosEmpenhosPagos
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer

    Dim snpDocumentos As DAORecordset
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Private locLinha As String = ""
    Private locExercicio As String = ""
    Dim locdtInicial, locdtFinal As Object
    Dim locDataPagamento As Object
    Dim locDataPagamentoAnterior As Object
    Private locNomeRelatorio As String = ""
    Dim locPeriodo As New VB6FixedString(30)
    Dim locDiaAnterior As Short
    Dim locMesAnterior As Short
    Dim locAnoAnterior As Short
    Dim locNrOpcoesEscolhidas As Short
    Dim locValorTotalDia As Decimal
    Dim locValorTotalMes As Decimal
    Dim locValorTotalGeral As Decimal
    Dim locValorCompromDia As Decimal
    Dim locValorCompromMes As Decimal
    Dim locValorCompromGeral As Decimal
    Private loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The component container is released only on explicit disposal, not on the finalizer
            ' path, and only if it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
