<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegrante
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ObjectIsInitializing = True

        'Essa chamada é exigida pelo Windows Form Designer.
        InitializeComponent()

        'Label12
        Label12 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label12_001})

        ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Label12 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents Label12_001 As SUControls.SULabel

    Private snpIntegrante As VBLibrary.DAORecordset
    Private locInclui As Short
    Private locPrimeiraVez As Short
    Private loclblLogradouro As String
    Private loclblTpLogradouro As String
    Private locPadrao As String
    Private locIndice As Short
    Private loccdNatureza As Short
    Private locCdTpVinculorofissionalTCE As Short
    Private snpContatosIntegrante As VBLibrary.DAORecordset
    Private snpTipoContato As VBLibrary.DAORecordset
    Private snpEnderecoIntegrante As VBLibrary.DAORecordset
    Private locContato() As typContato
    Private Const locEmail As Short = 3
    Private Const LocTELEFONE As Short = 1
    Private Const locEmailProfissional As String = "E"
    Private Const locEmailPessoal As String = "P"
    Private glfEhCadastroPessoas As Boolean
    Private glfIntegrante As clsIntegrante
    Private glfListaIntegranteConselhoProfissional As System.Collections.Generic.List(Of clsIntegranteConselhoProfissional)
    Private glfItemListaIntegranteConselhoProfissional As clsIntegranteConselhoProfissional
    Private glfConselhoProfissional As clsConselhoProfissional
    Private glfDadosGridConselhoProfissional As SULibrary.clsContainer
    Private glfIDIntegrante As Long
    Private glfListaIdConselhoExclusao As System.Collections.Generic.List(Of Integer)
End Class
