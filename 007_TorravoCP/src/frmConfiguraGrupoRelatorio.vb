' Partial form class that runs the designer setup on construction, then groups numbered designer
' controls into indexed control arrays while ObjectIsInitializing is set; disposal releases the
' component container before the base form.
Partial Public Class frmConfiguraGrupoRelatorio
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponents fills each array in the listed order, so index 0 of
    ''' optSaidaCriptografada is the _001 control, not _000.
    ''' </summary>
    Public optSaidaCriptografada As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public lblMargem As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public optSaidaPadrao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optRodape As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'Declaração das variáveis

    Private snpConfiguracaoRelatorio As VBLibrary.DAORecordset

    Private locContador As Short
    Private locCdGrupoRelatorio As Short
    Private locLimpa As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optSaidaCriptografada = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optSaidaCriptografada_001, optSaidaCriptografada_000})
        lblMargem = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblMargem_000, lblMargem_001, lblMargem_002, lblMargem_003})
        optSaidaPadrao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optSaidaPadrao_000, optSaidaPadrao_001})
        optRodape = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optRodape_000, optRodape_001})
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
            ' Runs in Finally so the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
