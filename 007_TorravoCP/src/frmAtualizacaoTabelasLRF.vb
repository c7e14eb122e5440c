' Builds the form: the constructor calls InitializeComponents, which lays out the controls while
' ObjectIsInitializing is raised and then wraps each single label in a VB6-style control array,
' and Dispose frees the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Both arrays are created in InitializeComponents with one label each, so they stay Nothing
    ''' until construction finishes.
    ''' </summary>
    Public lblProgresso As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents lblProgresso_001 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel

    Dim snpTabela As VBLibrary.DAORecordset
    Dim locidmsg As Short
    Dim locCdUG As String = ""
    Dim locidOk As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lblProgresso = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblProgresso_001})
        Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even when disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
