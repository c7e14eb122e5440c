Partial Class frmPPAOrgaoUnidade
    Inherits SUControls.SUForm

    Public WithEvents frameClassificacao As SUControls.SUFrame
    Public WithEvents cbotpUnidOrcam As SUControls.SUComboBox
    Public WithEvents mskDsLegislacao As SUControls.SUMask
    Public WithEvents mskDsCampoAtuacao As SUControls.SUMask
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents mskDsOrgao As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents mskEntidadeExecutoraTCE As SUControls.SUMask
    Public WithEvents mskcdUnidadeGestora As SUControls.SUMask
    Public WithEvents mskCNPJ As SUControls.SUMask
    Public WithEvents mskcdTipoUnidadeAdm As SUControls.SUMask
    Public WithEvents lblUnidadeAdministrativa As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblEntidadeExecutoraTCE As SUControls.SULabel
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents lblOperacao As SUControls.SULabel
    Public WithEvents framePPA As SUControls.SUFrame
    Public WithEvents mskNrVersao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
