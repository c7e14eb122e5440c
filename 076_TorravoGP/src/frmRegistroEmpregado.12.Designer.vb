Partial Public Class frmRegistroEmpregado
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRegistroEmpregado)

    Public WithEvents Label1_012 As SUControls.SULabel
    Public WithEvents SSTab1_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents Frame7 As SUControls.SUFrameNoBorder
    Public WithEvents trgBancos As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents Frame8 As SUControls.SUFrameNoBorder
    Public WithEvents frmOrigem As SUControls.SUFrame
    Public WithEvents cmdAtoLegal_004 As SUControls.SUFocuslessButton
    Public WithEvents mskcdVerbaSalario As SUControls.SUMask
    Public WithEvents mskcdEntidade As SUControls.SUMask
    Public WithEvents msksqContratoTit As SUControls.SUMask
    Public WithEvents mskcdMatriculaTit As SUControls.SUMask
    Public WithEvents mskcdCargoOrigem As SUControls.SUMask
    Public WithEvents cmdAtoLegal_003 As SUControls.SUFocuslessButton
    Public WithEvents mskcdTipoAposentadoria As SUControls.SUMask
    Public WithEvents mskDtAposentadoria As SUControls.SUMask
    Public WithEvents txtObsAposent As SUControls.SUMask
    Public WithEvents frmMolestia As SUControls.SUFrame
    Public WithEvents trgMolestia As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage8 As System.Windows.Forms.TabPage
    Public WithEvents Frame9 As SUControls.SUFrameNoBorder
    Public WithEvents trgConcurso As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage9 As System.Windows.Forms.TabPage
    Public WithEvents Frame10 As SUControls.SUFrameNoBorder
    Public WithEvents trgIndicadorFuncional As SUControls.SUGrid
    Public WithEvents lblIndicador As SUControls.SULabel
    Public WithEvents SSTab1_TabPage10 As System.Windows.Forms.TabPage
    Public WithEvents lblNaturezaDo As SUControls.SULabel
    Public WithEvents lblNívelDo As SUControls.SULabel
    Public WithEvents mskSupervisorEstagio As SUControls.SUMask
    Public WithEvents mskAgenteIntegracao As SUControls.SUMask
    Public WithEvents mskInstEnsino As SUControls.SUMask
    Public WithEvents mskdtPrevistaTerminoEstagio As SUControls.SUMask
    Public WithEvents mskvlBolsaEstagio As SUControls.SUMask
    Public WithEvents mskareaEstagio As SUControls.SUMask
    Public WithEvents mksnrApoliceSeguroEstagio As SUControls.SUMask
    Public WithEvents cbonatEstagio As SUControls.SUComboBox
    Public WithEvents cbonivEstagio As SUControls.SUComboBox
    Public WithEvents SSTab1_TabPage11 As System.Windows.Forms.TabPage
End Class
