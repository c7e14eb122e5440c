' Partial form class whose declarations hold the controls, the recordsets and the form-level state
' that its event code shares while the form is open. Construction runs designer setup with the
' base form's ObjectIsInitializing flag set to True. Dispose releases the designer component
' container and then the base form.
Imports VBLibrary
Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these controls' events; Friend exposes
    ''' them within the assembly.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTipVlr As System.Windows.Forms.ToolTip
    Friend WithEvents lbDocNotaFiscalInvalido As System.Windows.Forms.Label
    Friend WithEvents lbDocReciboInvalido As System.Windows.Forms.Label
    Friend WithEvents lbDocBilheteInvalido As System.Windows.Forms.Label
    Friend WithEvents lbDocFolhaInvalido As System.Windows.Forms.Label
    Friend WithEvents lbDocDiariaInvalido As System.Windows.Forms.Label
    Friend WithEvents lbDocDiversosInvalido As System.Windows.Forms.Label

    ' - - - - - - - - - - - - - - - - - - - - - - - - - -'
    '    Definição das Variáveis Global do formulário'
    ' - - - - - - - - - - - - - - - - - - - - - - - - - -'

    Dim snpEmpenho As DAORecordset
    ''' <summary>
    ''' The recordsets are fields rather than locals, so their open state persists between event
    ''' handlers.
    ''' </summary>
    Dim snpSubempenho As DAORecordset
    Dim snpDataLiquidacao As DAORecordset
    Dim snpDataExigibilidade As DAORecordset
    Dim snpFornecedor As DAORecordset
    Dim snpDocumentos As DAORecordset
    Dim locUpdate As Short
    Dim locPeloMenu As Short
    Dim locPrimeiraVez As Short
    Dim LocControle As Short
    ''' <summary>
    ''' Each fixed-string buffer is created with its length, 1 or 6 characters.
    ''' </summary>
    Dim locMvtoBloqueado As New VB6FixedString(1)
    Dim locData As Object
    Dim locDataSaida As Object
    Dim locTabAtivo As Short
    ''' <summary>
    ''' String fields start as "" rather than Nothing, so comparisons and concatenation need no null
    ''' check.
    ''' </summary>
    Dim locDtLiquidacao As String = ""
    Dim locDtExigibilidade As String = ""
    Dim locValorComprovado As Decimal
    Dim locValorAnterior As Decimal
    Dim locvlCalculo As Decimal
    Dim locAltera As Short
    Dim locDescricao As String = ""
    Dim locTipoEmpenho As Short
    Dim locCatEmpenho As Short
    Dim locPrimeira As Short
    Dim locnrEmpenhoAnt As New VB6FixedString(6)
    Dim locConsultaValor As Short
    Dim locdtPagamento As String = ""
    ''' <summary>
    ''' ReadOnly fields are assigned at construction and cannot be reassigned afterward.
    ''' </summary>
    ReadOnly NOTA_FISCAL As String = "NOTA FISCAL"
    ReadOnly FOLHA_PAGAMENTO As String = "FOLHA PGTO."
    ReadOnly DIVERSOS As String = "DIVERSOS"
    ReadOnly DIARIAS As String = "DIARIAS"
    ReadOnly BILHETE As String = "BILHETE"
    ReadOnly RECIBO As String = "RECIBO"

    ''' <summary>
    ''' New calls the overridden InitializeComponents, so the flag is True only while
    ''' InitializeComponent runs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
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
            ' AndAlso skips Dispose when components is Nothing or when called with disposing
            ' False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally runs the base Dispose even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
