' Partial form class that wires its designer-declared controls into VB6-style control arrays
' during construction, keeps grid, filter, revenue-nature and progress-bar objects as fields, and
' disposes its component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmRelacionaNaturezasSIOPS
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Built in InitializeComponents from the three option buttons below, so index 0 to 2 follows
    ''' their suffix order.
    ''' </summary>
    Public optRelacionamento As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public fraFiltro As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public WithEvents optRelacionamento_000 As SUControls.SUOptionButton
    Public WithEvents optRelacionamento_001 As SUControls.SUOptionButton
    Public WithEvents optRelacionamento_002 As SUControls.SUOptionButton
    Public WithEvents fraFiltro_000 As SUControls.SUFrame
    Friend WithEvents trgRelacionamentoEntidade_M00 As SUControls.SUMenu
    Friend WithEvents trgRelacionamentoEntidade_M01 As SUControls.SUMenu
    Friend WithEvents trgRelecionamentosEfetuados_M00 As SUControls.SUMenu
    Friend WithEvents trgRelecionamentosEfetuados_M01 As SUControls.SUMenu

#Region " DESENVOLVIMENTO - Módulos "

    ''' <summary>
    ''' Unlike the grid field that follows, this one is not created here and stays Nothing until
    ''' assigned.
    ''' </summary>
    Private WithEvents glfGridRelacionamentoEntidade As SULibrary.clsGridData
    Private glfGridRelecionamentosEfetuados As New SULibrary.clsGridData

    Private glfNaturezaReceita As clsNaturezaReceita

    Private glfMascaraReceita As String = ""

    Private WithEvents glfFiltro As clsFiltro

    Private glfBarraProgresso As New SULibrary.clsProgresso

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optRelacionamento = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optRelacionamento_000, optRelacionamento_001, optRelacionamento_002})
        fraFiltro = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {fraFiltro_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally ensures the base form is disposed even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
