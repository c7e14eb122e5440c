' Declares, for a class inheriting SUControlador, its control references and its private working
' state. Every control field is declared WithEvents and typed by an interface, so any object
' implementing that interface can be assigned. Handlers bound to a field with a Handles clause
' follow whichever object the field currently holds. The state fields are unsized arrays, Boolean
' flags, numeric fields and a clsMaterial reference. Each starts at its default value of Nothing,
' False or 0 until code assigns it.
Imports SULibrary
Imports SUControls


Partial Public Class clrMaterial
    Inherits SUControlador

#Region "Controls"

    ''' <summary>
    ''' Reassigning a WithEvents field detaches the Handles-bound handlers from the old object and
    ''' attaches them to the new one. Setting the field to Nothing leaves no handlers attached.
    ''' </summary>
    Public WithEvents trgMaterial As ISUGrid
    Public WithEvents txtFocoNome As ISUMask
    Public WithEvents txtFocoDsProduto As ISUMask
    Public WithEvents SSTab As ISUSSTab
   
    Public WithEvents cboTipoMaterialTCEPR As ISUComboBox
    Public WithEvents chkinIncideIPI As ISUCheckBox
    Public WithEvents chkinControleLocalFisico As ISUCheckBox
    Public WithEvents chkinControleVencimento As ISUCheckBox
    Public WithEvents chkinEstocavel As ISUCheckBox
    Public WithEvents chkImplantaSaldoAut As ISUCheckBox
    Public WithEvents txtdaProduto As ISUMask
    Public WithEvents mskcdLocalFisico As ISUMask
    Public WithEvents txtpcIPI As ISUMask
    Public WithEvents mskcdClasseReduzido As ISUMask
    Public WithEvents mskcdUnidadeMedida As ISUMask
    Public WithEvents mskvlCadastro As ISUMask
    Public WithEvents mskdtImplantacao As ISUMask
    Public WithEvents lblTipoMaterialTCEPR As ISULabel
    Public WithEvents trgLocalizacao As ISUGrid
    Public WithEvents cmbTpFormato As ISUComboBox
    Public WithEvents cmdVisualizaDoc As ISUCommandButton
    Public WithEvents cmdVisualizaDocBanco As ISUCommandButton
    Public WithEvents mskdsDocumento As ISUMask
    Public WithEvents mskcamArquivo As ISUMask
    Public WithEvents mskdtDocumento As ISUMask
    Public WithEvents mskNrSequencia As ISUMask 'mskNrSequencia
    Public WithEvents trgSequencias As ISUGrid
    Public WithEvents lblFmtArq As ISULabel
    Public WithEvents cbotpMateriaTCE As ISUComboBox
    Public WithEvents mskEstMinimo As ISUMask
    Public WithEvents mskCdTpMaterialAf As ISUMask
    Public WithEvents lblValorUnitario As ISULabel
    Public WithEvents lblSaldoMaterial As ISULabel
    Public WithEvents lblsgUnidMedSaldo As ISULabel
    Public WithEvents lblsgUnidMedEstMinimo As ISULabel
    Public WithEvents lblTipoMaterialTCE As ISULabel
    Public WithEvents lblCaptionValorUnitario As ISULabel
    Public WithEvents lblCaptionSaldoMaterial As ISULabel
    Public WithEvents chkInLiberaAf As ISUCheckBox
    Public WithEvents trgHistorico As ISUGrid
    Public WithEvents mskdtAlteracao As ISUMask
    Public WithEvents mskdsJustificativa As ISUMask
    Public WithEvents mskSubFamiliaTCE As ISUMask
    Public WithEvents mskFamiliaTCE As ISUMask
    Public WithEvents chkInBloqueado As ISUCheckBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdProduto As ISUMask
    Public WithEvents txtdsProduto As ISUMask
    Public WithEvents lblTipoAcesso As ISULabel
    Public WithEvents txtdsCaracteristica As ISUTextBox


    ''' <summary>
    ''' These fields are typed as plain Control rather than an SU interface, so code sees only
    ''' Control members and events on them unless it casts.
    ''' </summary>
    Public WithEvents SSTab_TabPage0 As System.Windows.Forms.Control
    Public WithEvents SSTab_TabPage1 As System.Windows.Forms.Control
    Public WithEvents SSTab_TabPage2 As System.Windows.Forms.Control
    Public WithEvents SSTab_TabPage3 As System.Windows.Forms.Control
    Public WithEvents SSTab_TabPage4 As System.Windows.Forms.Control
    Public WithEvents SSTab_TabPage5 As System.Windows.Forms.Control
    Public WithEvents SSTab_TabPage6 As System.Windows.Forms.Control
    Public WithEvents trgParametrosConsumoMensal As ISUGrid

#End Region

    ''' <summary>
    ''' A Boolean field is False until it is explicitly set, so the first read before any assignment
    ''' yields False.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
    ''' <summary>
    ''' These arrays are declared without bounds, so they are Nothing until ReDim or an assignment.
    ''' Calling UBound or indexing into one before that raises an exception.
    ''' </summary>
    Private glfProdutoLocal() As typMaterialLocal
    Private glfMaterialVencimento() As glbTabMaterial
    ''' <summary>
    ''' At class level, Dim is Private by default, so this array has the same access as its
    ''' neighbours.
    ''' </summary>
    Dim glfDocumentos() As typDocumentos
    Private glfDocumentosExcluidos() As Integer
    ''' <summary>
    ''' Short limits the value to the range -32768 to 32767. Assigning a larger Integer raises an
    ''' overflow exception.
    ''' </summary>
    Private glfCdTpFormato As Short
    Private glfControleEstoque() As typControleEstoque
    Private glfControleEstoqueEmMeses() As typControleEstoqueEmMeses
    ''' <summary>
    ''' An Integer field starts at 0, which is also a valid first index. A read before any
    ''' assignment cannot be told apart from a deliberate 0.
    ''' </summary>
    Private glfRowIndex As Integer

    Private glfInInclusao As Boolean
    Private glfExisteTipoArquivo As Boolean
    Private glfConsulta As Boolean

    Private glfTabAtivo As Short
    Private glfLiberadoAF As Boolean

    Private glfCdUnidadeMedida As Integer
    ''' <summary>
    ''' This field holds Nothing until a clsMaterial instance is assigned. Any member access before
    ''' that raises a NullReferenceException.
    ''' </summary>
    Private glfProduto As clsMaterial



End Class

#Region "Formulário"


#End Region

#Region "Tabs e Barras"
#End Region

#Region "TAB - Materiais"
#End Region


#Region "TAB - faceiro"
#End Region

#Region "TAB - Documentos"
#End Region

#Region "TAB - Sequências"
#End Region

#Region "TAB - Histórico"
#End Region
