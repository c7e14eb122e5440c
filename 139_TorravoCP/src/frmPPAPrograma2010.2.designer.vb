Partial Class frmPPAPrograma2010
    Inherits SUControls.SUForm

    Public WithEvents framePrincipal As SUControls.SUFrameNoBorder
	Public WithEvents tabPrograma As SUControls.SUSSTab
	Public WithEvents tabPrograma_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents fraNatureza As SUControls.SUFrame
	Public WithEvents optNatureza_001 As SUControls.SUOptionButton
	Public WithEvents optNatureza_000 As SUControls.SUOptionButton
	Public WithEvents mskdtInicial As SUControls.SUMask
	Public WithEvents mskdtFinal As SUControls.SUMask
	Public WithEvents fraUnidadeResponsavel As SUControls.SUFrame
	Public WithEvents mskCdOrgao As SUControls.SUMask
	Public WithEvents mskCdUnidade As SUControls.SUMask
	Public WithEvents mskCdDepartamento As SUControls.SUMask
	Public WithEvents tabPrograma_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents txtdsProblema As SUControls.SUMask
	Public WithEvents txtdsObjetivoSetorial As SUControls.SUMask
	Public WithEvents txtDsJustificativa As SUControls.SUMask
	Public WithEvents txtdsPublicoAlvo As SUControls.SUMask
	Public WithEvents tabPrograma_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgIndicadores As SUControls.SUGrid
    Public WithEvents fraIndicadores As SUControls.SUFrame
	Public WithEvents cboAbrangencia As SUControls.SUComboBox
    Public WithEvents cboPeriodicidade As SUControls.SUComboBox
	Public WithEvents cmdRemove As SUControls.SUCommandButton
    Public WithEvents cmdInsere As SUControls.SUCommandButton
	Public WithEvents mskcdIndicador As SUControls.SUMask
    Public WithEvents mskdsFonte As SUControls.SUMask
	Public WithEvents mskdtApuracao As SUControls.SUMask
	Public WithEvents mskdsFormula As SUControls.SUMask
    Public WithEvents trgIndices As SUControls.SUGrid
    Public WithEvents lbcdUnidadeMedida As SUControls.SULabel
    Public WithEvents lbdsTipoIndicadorBasico As SUControls.SULabel
    Public WithEvents lbdsUnidadeMedida As SUControls.SULabel
    Public WithEvents lbTipoIndicadorBasico As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblAbrangencia As SUControls.SULabel
    Public WithEvents lblPeriodicidade As SUControls.SULabel
    Public WithEvents lblIndices As SUControls.SULabel
    Public WithEvents frmPrograma As SUControls.SUFrame
    Public WithEvents txtFoco As SUControls.SUTextBox
    Public WithEvents cmdBuscaDatas As SUControls.SUFocusButton
End Class
