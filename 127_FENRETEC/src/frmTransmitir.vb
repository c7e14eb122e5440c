' Declares the controls and per-form state of a Windows Forms window: list views, a progress bar,
' buttons, labels, text boxes, a combo box, a masked text box, check boxes and a context menu. The
' constructor calls InitializeComponent to build the window. Dispose releases the components
' container and then lets the base form finish its own cleanup.
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports JALTENOR.AR.Aplicacao
Imports JALTENOR.AR.Dominio.Metadata

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTransmitir
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that handlers in the class can attach to these controls with Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lstResultado As System.Windows.Forms.ListView
    Friend WithEvents idStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents dsOperacao As System.Windows.Forms.ColumnHeader
    Friend WithEvents dsResultado As System.Windows.Forms.ColumnHeader
    Friend WithEvents nmWebServices As System.Windows.Forms.ColumnHeader
    Friend WithEvents nrBloco As System.Windows.Forms.ColumnHeader
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonEnviarArquiTexto As System.Windows.Forms.Button
    Friend WithEvents LabelDiretorioTrans As System.Windows.Forms.Label
    Friend WithEvents LabelArquiTexto As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelUnidadeGestora As System.Windows.Forms.Label
    Friend WithEvents LabelUnidadeGestoraDescricao As System.Windows.Forms.Label
    Friend WithEvents LabelParamCompetencia As System.Windows.Forms.Label
    Friend WithEvents cboCompetencia As System.Windows.Forms.ComboBox
    Friend WithEvents MaskedTextBoxUnidadeGestora As System.Windows.Forms.MaskedTextBox
    Friend WithEvents LabelListaArquivos As System.Windows.Forms.Label
    Friend WithEvents ButtonMarcarDesmarcar As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents chkTransacao As System.Windows.Forms.CheckBox
    Friend WithEvents chkControleInterno As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button

    ''' <summary>
    ''' Per-instance state. These fields start as Nothing, zero or False, except mostrarMsg, which
    ''' starts as True.
    ''' </summary>
    Private locChaveToken As String
    Private locCompetencia As String
    Private locTamanhoBloco As Integer
    Private enderecoServicos As String
    Private progresso As Integer
    Private mostrarMsg As Boolean = True
    Private arquivoJaEnviado As Boolean
    'Lista com os tipos de arquivos que obedecerao a sequencia de execucao
    'para validacao e transmissao de arquivos
    Private listaSequenciaExecucao As List(Of String)
    ''' <summary>
    ''' Shared members belong to the class, not to one form instance. Every open frmTransmitir reads
    ''' and overwrites the same values, and other classes can reach them without a reference to a
    ''' form.
    ''' </summary>
    Public Shared _UnidadeGestora As UnidadeGestora
    Public Shared _Dados As Dados
    Public Shared _DadosArquivo As List(Of DadosArquivo)
    ''' <summary>
    ''' Created where it is declared, so it is an empty list rather than Nothing before anything is
    ''' added.
    ''' </summary>
    Private listaRetorno As New List(Of MensagemRetorno)

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, because until then those
    ''' fields are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose even if disposing the container throws.
        Try
            ' When disposing is False, managed objects are left alone. The Nothing check covers a
            ' form whose components container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
