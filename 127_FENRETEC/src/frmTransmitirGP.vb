' Designer half of a Windows Forms window, with controls for choosing a competence, a management
' unit, a year, the six bimesters, initial-load options and a retroactive date range, plus list
' views, a status image list and a progress bar for results. Dispose releases the designer's
' component container and then the base form. Instance fields hold per-window state, while the
' Shared fields are one copy for every instance of the form.
Imports System.Net.NetworkInformation
Imports System.Xml.Serialization
Imports System.Security
Imports System.Security.AccessControl
Imports System.ComponentModel
Imports Torravo.AdmDados.Common.Enums
Imports Torravo.AdmDados.Common.Singleton
Imports Torravo.AdmDados.Common.Util
Imports Torravo.AdmDados.Common
Imports JALTENOR.AR.Dominio


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTransmitirGP
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form dispose even if releasing the components throws.
        Try
            ' When disposing is False, managed objects must not be touched. The components
            ' container can be Nothing if no component was added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets code-behind attach handlers with Handles clauses on these controls.
    ''' </summary>
    Friend WithEvents LabelListaArquivos As Label
    Friend WithEvents ButtonMarcarDesmarcar As Button
    Friend WithEvents ListView2 As ListView
    Friend WithEvents imgStatus As ImageList
    Friend WithEvents lstResultado As ListView
    Friend WithEvents idStatus As ColumnHeader
    Friend WithEvents dsOperacao As ColumnHeader
    Friend WithEvents dsResultado As ColumnHeader
    Friend WithEvents nmWebServices As ColumnHeader
    Friend WithEvents nrBloco As ColumnHeader
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Panel5 As Panel
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents cmdIniciarTransferencia As Button
    Friend WithEvents lblCompetencia As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents LabelCompetencia As Label
    Friend WithEvents LabelDescricao As Label
    Friend WithEvents LabelCodigo As Label
    Friend WithEvents lblDescricao As Label
    Friend WithEvents lblCodigo As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents LabelParamCompetencia As Label
    Friend WithEvents cboCompetencia As ComboBox
    Friend WithEvents LabelUnidadeGestora As Label
    Friend WithEvents chkTransacao As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents ckCargaInicial As CheckBox
    ''' <summary>
    ''' Each of the six bimester boxes is declared on its own, so any code that reads them must
    ''' check all six.
    ''' </summary>
    Friend WithEvents chkBimestre1 As CheckBox
    Friend WithEvents chkBimestre2 As CheckBox
    Friend WithEvents chkBimestre3 As CheckBox
    Friend WithEvents chkBimestre4 As CheckBox
    Friend WithEvents chkBimestre5 As CheckBox
    Friend WithEvents chkBimestre6 As CheckBox
    Friend WithEvents lblBimestreGerar As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents MaskedTextBoxAno As MaskedTextBox
    Friend WithEvents ckCargaInicialConcurso As CheckBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents ckCargaInicialCargos As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cboUG As ComboBox
    Friend WithEvents Label3 As Label
    ''' <summary>
    ''' The two masked boxes hold the start and end of the retroactive period that the checkbox
    ''' below enables.
    ''' </summary>
    Friend WithEvents mskdtAteRetroativo As MaskedTextBox
    Friend WithEvents mskdtDeRetroativo As MaskedTextBox
    Friend WithEvents chkAdicionarPeriodoRetroativo As CheckBox

#Region "Fields"
    Private locChaveToken As String
    Private locChaveTokenArquivoFisico As String
    Private locCompetencia As String
    Private locTamanhoBloco As Integer
    Private enderecoServicos As String
    Private progresso As Integer
    Private arquivoJaEnviado As Boolean
    Private locSetaTodos As Boolean
    Private listaSequenciaExecucao As List(Of String)
    Private dataUltimaObtencaoSituacao As DateTime
    ''' <summary>
    ''' Because this is Shared, its value outlives any single window and is seen by every open
    ''' instance of the form.
    ''' </summary>
    Public Shared _UnidadeGestora As UnidadeGestora
    Public Shared _Dados As Dados
    Public Shared _DadosArquivo As List(Of DadosArquivo)
#End Region

#Region "Properties"
    ''' <summary>
    ''' This is a public Shared field, not a property, despite its region, so any code can read or
    ''' replace the list.
    ''' </summary>
    Public Shared glflistCriticas As List(Of Critica.Critica)

#End Region

#Region "Declarações"
    Private listDadosFolhaPagamento As List(Of DadosFolhaPagamento.FolhaPagamento)
#End Region
End Class
