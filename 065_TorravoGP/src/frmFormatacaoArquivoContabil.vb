' Declares the form's controls, recordsets and state fields. The constructor calls
' InitializeComponents, which runs the designer's InitializeComponent first and then wraps the
' created controls into VB6-style control arrays. ObjectIsInitializing stays raised while both
' steps run. Dispose frees the component container before the base form disposes itself.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports GP.DAO
Imports GP.Calculo
Imports GP.Dominio
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports SUControls.Dialogs

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFormatacaoArquivoContabil
  Inherits Torravo.GP.frmBase

  ''' <summary>
  ''' Holds non-control components. Dispose frees it only when it was created.
  ''' </summary>
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' Each of these panel arrays is built with a single element, the matching _000 panel, so index 0
  ''' is its only valid entry.
  ''' </summary>
  Public lbldsCampoDetalhe As VB6ControlArray(Of SUControls.SUSSPanel)
  Public lblRepeticoesDetalhe As VB6ControlArray(Of SUControls.SUSSPanel)
  Public lbldsCampoTrailer As VB6ControlArray(Of SUControls.SUSSPanel)
  Public lblRepeticoesTrailer As VB6ControlArray(Of SUControls.SUSSPanel)
  Public lbldsCampoHeader As VB6ControlArray(Of SUControls.SUSSPanel)
  Public lblRepeticoesHeader As VB6ControlArray(Of SUControls.SUSSPanel)
  ''' <summary>
  ''' Filled in descending name order, so element 0 is lblBanco_006 and element 6 is lblBanco_000.
  ''' </summary>
  Public lblBanco As VB6ControlArray(Of SUControls.SULabel)

  Public WithEvents lblRepeticoesTrailer_000 As SUControls.SUSSPanel
  Public WithEvents lblBanco_006 As SUControls.SULabel
  Public WithEvents lblBanco_005 As SUControls.SULabel
  Public WithEvents lblBanco_004 As SUControls.SULabel
  Public WithEvents lblBanco_003 As SUControls.SULabel
  Public WithEvents lblBanco_002 As SUControls.SULabel
  Public WithEvents lblBanco_001 As SUControls.SULabel
  Public WithEvents lblBanco_000 As SUControls.SULabel

  Private snpFormatacaoArquivo As DAORecordset
  Private snpCampoBaseDados As DAORecordset
  Private snpFormatacao As DAORecordset

  Private locXAnterior As Short
  Private locIndexAnterior As Short
  Private locnrMaxColVisivel As Short
  Private locnrMaxLinVisivel As Short
  Private LocnrTamanhoRegistro As Short

  Private locJanelaAtiva As Short
  Private locJanelaVisivel As Short
  Private locLinha As String = "" ' Linha a ser visualizada.

  ''' <summary>
  ''' Declared without bounds, so it is Nothing until it is sized with ReDim.
  ''' </summary>
  Private TabPosicaoCampo() As glbFormatacaoArquivo

  Private locPrimeiraVez As Short ' Uso na inicialização do form.
  Private locParametrosBorderoInvalidos As Short ' Indica se os parametros foram gravados corretamente no bando.

  Private locMostraLabel As Short

  Private locTipoRegistro As Short
  Private locSequenciaTipoRegistro As Short
  Private locSequencia As Short
  Private Const CN_EXCLUI As String = "EXCLUI"
  '----------------------------------------------------------------------------------------------------
  Private locNovoForm As Object 'Serve para saber se eh um novo form 
  '----------------------------------------------------------------------------------------------------
  'PROPRIEDADES P/ CONTROLAR O EXISTE OU NÃO ESTADO DO REGISTRO
  Private locRegistroExiste As Short
  Private barraCampos As PainelFormBarraCampos

  Private Declare Function SetWindowPos Lib "User" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Short, ByVal x As Short, ByVal Y As Short, ByVal cx As Short, ByVal cy As Short, ByVal wFlags As Short) As Short

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
      ' The base form is constructed before InitializeComponents builds the controls and arrays on
      ' top of it.
      MyBase.New()

      'Esta chamada é exigida pelo Windows Form Designer.
      InitializeComponents()

  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
      Me.ObjectIsInitializing = True
      InitializeComponent()
      lbldsCampoDetalhe = New VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lbldsCampoDetalhe_000})
      lblRepeticoesDetalhe = New VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lblRepeticoesDetalhe_000})
      lbldsCampoTrailer = New VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lbldsCampoTrailer_000})
      lblRepeticoesTrailer = New VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lblRepeticoesTrailer_000})
      lbldsCampoHeader = New VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lbldsCampoHeader_000})
      lblRepeticoesHeader = New VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lblRepeticoesHeader_000})
      lblBanco = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblBanco_006, lblBanco_005, lblBanco_004, lblBanco_003, lblBanco_002, lblBanco_001, lblBanco_000})
      Me.ObjectIsInitializing = False
  End Sub

  'Descartar substituições de formulário para limpar a lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      Try
          ' The components check guards the case where no container was ever created.
          If disposing AndAlso components IsNot Nothing Then
              components.Dispose()
          End If
      Finally
          ' Sits in Finally so the base form is disposed even if disposing the container throws.
          MyBase.Dispose(disposing)
      End Try
  End Sub

End Class
