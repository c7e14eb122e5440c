Partial Class frmRegistroEmpregado
    Inherits Torravo.GP.frmBase

    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Frame2 As SUControls.SUFrameNoBorder
    Public WithEvents chkinClauAssec As SUControls.SUCheckBox
    Public WithEvents cboinfoCota As SUControls.SUComboBox
    Public WithEvents cbotpContr As SUControls.SUComboBox
    Public WithEvents cboindAdmissao As SUControls.SUComboBox
    Public WithEvents chkPossuiAcaoFiscal As SUControls.SUCheckBox
    Public WithEvents chkPossuiBenSegDes As SUControls.SUCheckBox
    Public WithEvents cboSituacaoFuncional As SUControls.SUComboBox
    Public WithEvents chkPagaDiaDesligamento As SUControls.SUCheckBox
    Public WithEvents cmdIndicadorFuncional As SUControls.SUFocuslessButton
    Public WithEvents mskcdSituacaoContrato As SUControls.SUMask
    Public WithEvents mskcdTipoCargoEmprego As SUControls.SUMask
    Public WithEvents mskcdGrupoFuncional As SUControls.SUMask
    Public WithEvents cmdAtoLegal_001 As SUControls.SUFocuslessButton
    Public WithEvents cmdAtoLegal_000 As SUControls.SUFocuslessButton
    Public WithEvents mskCdAdmissao As SUControls.SUMask
    Public WithEvents mskDtAdmissao As SUControls.SUMask
    Public WithEvents MskDtUltimoExame As SUControls.SUMask
    Public WithEvents mskDtProximoExame As SUControls.SUMask
    Public WithEvents mskdtFimContrato As SUControls.SUMask
    Public WithEvents mskCdTipoDesligamento As SUControls.SUMask
    Public WithEvents mskDtRescisao As SUControls.SUMask
    Public WithEvents mskdtCalcRescisao As SUControls.SUMask
    Public WithEvents mskdtFimSuplementar As SUControls.SUMask
    Public WithEvents mskDtInclusao As SUControls.SUMask
    Public WithEvents mskNrProcessoAdmissaoContrato As SUControls.SUMask
    Public WithEvents mskObjDetContr As SUControls.SUMask
    Public WithEvents lblMatriculaEsocialBanco As SUControls.SULabel
    Public WithEvents lblMatriculaEsocial As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1_074 As SUControls.SULabel
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Frame3 As SUControls.SUFrameNoBorder
    Public WithEvents msknrProcessoJudicialAdmissao As SUControls.SUMask
    Public WithEvents chkExibeHistFundos As SUControls.SUCheckBox
    Public WithEvents chkinContribuiFundoPrev As SUControls.SUCheckBox
    Public WithEvents chkinContribuiINSS As SUControls.SUCheckBox
    Public WithEvents cboTipoReabilitacao As SUControls.SUComboBox
End Class
