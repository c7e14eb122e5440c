Partial Class frmDORVOLIXGera
    Inherits Torravo.GP.frmBase

    Public WithEvents chkDesistenciaPosse As SUControls.SUCheckBox
    Public WithEvents chkEspecialidade As SUControls.SUCheckBox
    Public WithEvents chkResultadoConcurso As SUControls.SUCheckBox
    Public WithEvents chkConcurso As SUControls.SUCheckBox
    Public WithEvents FraDestino As SUControls.SUFrame
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents FraReferencia As SUControls.SUFrame
    Public WithEvents mskdtCompetenciaAte As SUControls.SUMask
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents label1_001 As SUControls.SULabel
    Public WithEvents label1_000 As SUControls.SULabel
    Public WithEvents fraArquivos As SUControls.SUFrame
    Public WithEvents chkCargaInicial As SUControls.SUCheckBox
    Public WithEvents chkMarcaTodos As SUControls.SUCheckBox
    Public WithEvents chkReenquadramento As SUControls.SUCheckBox
    Public WithEvents chkQuadroVagas As SUControls.SUCheckBox
    Public WithEvents chkResponsavel As SUControls.SUCheckBox
    Public WithEvents chkPensao As SUControls.SUCheckBox
    Public WithEvents chkFalecimento As SUControls.SUCheckBox
    Public WithEvents chkTextoJuridico As SUControls.SUCheckBox
    Public WithEvents chkContratacao As SUControls.SUCheckBox
    Public WithEvents chkRecebimentoDisposicao As SUControls.SUCheckBox
    Public WithEvents chkAposentadoria As SUControls.SUCheckBox
    Public WithEvents chkAdmissao As SUControls.SUCheckBox
    Public WithEvents chkServidor As SUControls.SUCheckBox
    Public WithEvents chkAfastamentoLicenca As SUControls.SUCheckBox
    Public WithEvents chkDemissaoExoneracao As SUControls.SUCheckBox
    Public WithEvents chkCargo As SUControls.SUCheckBox
    Public WithEvents chkAfastamentoDisposicao As SUControls.SUCheckBox
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
