' Declares the form's controls and working state, and builds its control arrays once the designer
' controls exist. The constructor runs InitializeComponents, which raises the base form's
' ObjectIsInitializing flag, creates the controls through InitializeComponent, wraps the five
' relationship option buttons and the single filter frame into indexed arrays, and then clears the
' flag. Dispose releases the component container before the base form disposes itself.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRelacionaFonteDestinacaoSICONFI
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Indexed wrapper over optRelacionamento_000 to _004 in that order, so index 0 is _000 and
    ''' index 4 is _004; it stays Nothing until InitializeComponents runs.
    ''' </summary>
    Public optRelacionamento As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' Holds only fraFiltro_000, at index 0.
    ''' </summary>
    Public fraFiltro As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public WithEvents optRelacionamento_000 As SUControls.SUOptionButton
    Public WithEvents optRelacionamento_001 As SUControls.SUOptionButton
    Public WithEvents optRelacionamento_002 As SUControls.SUOptionButton
    Public WithEvents optRelacionamento_003 As SUControls.SUOptionButton
    Public WithEvents optRelacionamento_004 As SUControls.SUOptionButton
    Public WithEvents fraFiltro_000 As SUControls.SUFrame
    Friend WithEvents trgRelacionamentoEntidade_M00 As SUControls.SUMenu
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents fraLegenda As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    Private Const btnImportarCSV As String = "Importar Relacionamento CSV"

    Private glfGridRelecionamentosEfetuados As New SULibrary.clsGridData
    Private glfBarraProgresso As New SULibrary.clsProgresso

    Private glfParametros As clsParametrosPL

    Private glfFonteDestinacaoNegocio As Collection
    Private glfFonteDestinacaoServico As FonteDestinacaoServico

    Private glfFontesDestinacoes As Collection
    Private glfFonteRecursoServico As FonteRecursoServico

    Private glfFontesdeRecursos As Collection
    Private glfDetalhamentoFonteRecursoServico As DetalhamentoFonteSRV
    Private glfDetalhamentosFontesdeRecursos As Collection

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string operations on it work before any
    ''' assignment.
    ''' </summary>
    Private glfMascaraAplicacao As String = ""
    Private glfRelacionarDetalhamentoFR As Boolean
    Private glfExisteRelacionamentoPadrao As Boolean

    Private glfMensagem As String = ""

    Private Const btnRelacionamentoAutomatico As String = "Relacionamento Padrão (Sugerido)"
    Private Const btnRelacionamentoAutomatico2 As String = "Relacionamento Padrão (Sugerido) e Alterado pelo Usuário (Vigência Anterior)"
    Private Const btnRelacionamentoBackup As String = "Restaurar Relacionamento de Backup"

    ''' <summary>
    ''' Each string key maps to its own string-to-string dictionary; the outer dictionary is created
    ''' empty along with the form.
    ''' </summary>
    Private glfImportaRelacionamentoCSV As New Dictionary(Of String, Dictionary(Of String, String))

    ''' <summary>
    ''' A hash set keeps each string once, and it is Nothing until assigned.
    ''' </summary>
    Private glfFonteRecursoCodigoAplicacaoSistemaIDsComMovimento As HashSet(Of String)

    Private glfDicFonteDestinacao As VBLibrary.VB6Dictionary
    Private glfDicFonteRecursoDTO As VBLibrary.VB6Dictionary
    Private glfDicDetalhamentoFonteDTO As VBLibrary.VB6Dictionary

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optRelacionamento = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optRelacionamento_000, optRelacionamento_001, optRelacionamento_002, optRelacionamento_003, optRelacionamento_004})
        fraFiltro = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {fraFiltro_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is disposed only on an explicit dispose call and only when it was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
