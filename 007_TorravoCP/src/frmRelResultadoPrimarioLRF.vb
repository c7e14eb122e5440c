' Designer half of a report form, built on SUForm, that declares its controls and per-form state
' fields and groups twelve numbered masks and labels into four indexable control arrays. The
' constructor runs InitializeComponents, which raises ObjectIsInitializing, lays out the controls
' through InitializeComponent, builds the arrays from the now-created controls, then clears the
' flag. Dispose releases the component container before the base form.
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio.Extensions
Imports GARMETIX.Financeira.Dominio.Extensions.Datas
Imports GARMETIX.Financeira.Dominio.Extensions.Strings


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmRelResultadoPrimarioLRF
  Inherits SUControls.SUForm

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' Each of these four arrays stays Nothing until InitializeComponents runs, since it can only
  ''' wrap controls that InitializeComponent has already created.
  ''' </summary>
  Public txtvlEmpenhado As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
  Public txtVlReceitaReal As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
  Public lblSinalRecReal As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
  ''' <summary>
  ''' Both label arrays are filled from _012 down to _001, so index 0 is lblSinalEmpenhado_012 and
  ''' index 11 is _001, while the two mask arrays run from _001 upward.
  ''' </summary>
  Public lblSinalEmpenhado As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
  Public WithEvents lblSinalEmpenhado_012 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_011 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_010 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_009 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_008 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_007 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_006 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_005 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_004 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_003 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_002 As SUControls.SULabel
  Public WithEvents lblSinalEmpenhado_001 As SUControls.SULabel

  Private snpRelTabela As DAORecordset
  Private locIdPoder As Int16
  Private locInstituicao As Int16
  Private locNivelRetorno As Int32
  Private locNivel As String = ""
  Private locLinha As String = ""

  Private locPoder As Int16
  Private locEntidade As Int16
  Private locTabela As Int16
  Private locDescricao As New VB6FixedString(40)
  Private locConta As Int16
  Private locContador As Int16
  Private locDtVigencia As DateTime
  Private locidVigenciaReceita As Integer
  Private locidVigenciaDespesa As Integer

#Region " Windows Form Designer generated code "

  ''' <summary>
  ''' All array setup happens in the InitializeComponents override called here.
  ''' </summary>
  <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
    MyBase.New()

    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    txtvlEmpenhado = New VB6ControlArray(Of SUMask)(txtvlEmpenhado_001, txtvlEmpenhado_002, txtvlEmpenhado_003, txtvlEmpenhado_004, txtvlEmpenhado_005, txtvlEmpenhado_006, txtvlEmpenhado_007, txtvlEmpenhado_008, txtvlEmpenhado_009, txtvlEmpenhado_010, txtvlEmpenhado_011, txtvlEmpenhado_012)
    txtVlReceitaReal = New VB6ControlArray(Of SUMask)(txtVlReceitaReal_001, txtVlReceitaReal_002, txtVlReceitaReal_003, txtVlReceitaReal_004, txtVlReceitaReal_005, txtVlReceitaReal_006, txtVlReceitaReal_007, txtVlReceitaReal_008, txtVlReceitaReal_009, txtVlReceitaReal_010, txtVlReceitaReal_011, txtVlReceitaReal_012)
    lblSinalRecReal = New VB6ControlArray(Of SULabel)(lblSinalRecReal_012, lblSinalRecReal_011, lblSinalRecReal_010, lblSinalRecReal_009, lblSinalRecReal_008, lblSinalRecReal_007, lblSinalRecReal_006, lblSinalRecReal_005, lblSinalRecReal_004, lblSinalRecReal_003, lblSinalRecReal_002, lblSinalRecReal_001)
    lblSinalEmpenhado = New VB6ControlArray(Of SULabel)(lblSinalEmpenhado_012, lblSinalEmpenhado_011, lblSinalEmpenhado_010, lblSinalEmpenhado_009, lblSinalEmpenhado_008, lblSinalEmpenhado_007, lblSinalEmpenhado_006, lblSinalEmpenhado_005, lblSinalEmpenhado_004, lblSinalEmpenhado_003, lblSinalEmpenhado_002, lblSinalEmpenhado_001)

    MyBase.ObjectIsInitializing = False
  End Sub

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' Finally makes the base form dispose even when disposing the components throws.
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

#End Region

End Class
