Partial Class frmSeleciona
    Inherits frmBase

    Public WithEvents trgEntidade As SUControls.SUGrid
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents fraSelecao As SUControls.SUFrame
    Public WithEvents chkVinculo As SUControls.SUCheckBox
    Public WithEvents chkGrupoCargo As SUControls.SUCheckBox
    Public WithEvents chkCargo As SUControls.SUCheckBox
    Public WithEvents optIndicadorFuncional As SUControls.SUOptionButton
    Public WithEvents optEntidade As SUControls.SUOptionButton
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents optLotacao As SUControls.SUOptionButton
    Public WithEvents optFiltraTodos As SUControls.SUOptionButton
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents chkinIncluiDemitidos As SUControls.SUCheckBox
    Public WithEvents chkCedencia As SUControls.SUCheckBox
    Public WithEvents chkFuncao As SUControls.SUCheckBox
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents optSintetico As SUControls.SUOptionButton
    Public WithEvents optAnalitico As SUControls.SUOptionButton
    Public WithEvents Label15 As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents Label16 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picQuebra As SUControls.SUPictureBox
    Public WithEvents frmseqQuebraVinculo As SUControls.SUFrame
    Public WithEvents optLotacaoVinculo As SUControls.SUOptionButton
    Public WithEvents optVinculoLotacao As SUControls.SUOptionButton
    Public WithEvents chkinQuebraPaginaVinculo As SUControls.SUCheckBox
    Public WithEvents frmSeqQuebraCargo As SUControls.SUFrame
    Public WithEvents chkinCargoSaltaPagina As SUControls.SUCheckBox
    Public WithEvents optCargoLotacao As SUControls.SUOptionButton
    Public WithEvents optLotacaoCargo As SUControls.SUOptionButton
    Public WithEvents frmNiveisLotacao As SUControls.SUFrame
    Public WithEvents chkTotalNovaPagina As SUControls.SUCheckBox
    Public WithEvents mskCdNivel2 As SUControls.SUMask
    Public WithEvents mskCdNivel1 As SUControls.SUMask
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents fraQuebra As SUControls.SUFrame
    Public WithEvents optQvinculo As SUControls.SUOptionButton
    Public WithEvents optQcargo As SUControls.SUOptionButton
End Class
