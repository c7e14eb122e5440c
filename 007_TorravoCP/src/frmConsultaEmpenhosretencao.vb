' Designer half of a form built on SUForm: the constructor calls InitializeComponents, which
' raises ObjectIsInitializing around the designer setup and groups three option buttons into one
' array, while Dispose releases the designer components before the base form.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports SULibrary.Bases.clsDataAccess
Imports SULibrary.Bases
Imports SULibrary.Utils
Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConsultaEmpenhosretencao
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Filled only after InitializeComponent, in the order 002, 001, 000, so index 0 is
    ''' optListar_002.
    ''' </summary>
    Public optListar As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    Dim snpConsulta As DAORecordset
    Private clsEmpenhos As New SULibrary.clsContainer
    Private locTodasFonteRecurso As Integer
    Dim locCdUG As Short
    Dim locSQL As String = ""
    Dim locMsg As String = ""
    Dim locdtInicial, locdtFinal, locdtPeriodoAte As Date

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optListar = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optListar_002, optListar_001, optListar_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally still runs the base Dispose when disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
