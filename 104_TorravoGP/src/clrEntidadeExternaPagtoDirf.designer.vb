Partial Public Class clrEntidadeExternaPagtoDirf
    Inherits SULibrary.SUControlador

    Public WithEvents cmdConsultaDataPagamento As SUControls.ISUCommandButton
    Public WithEvents txtdsServico As SUControls.ISUMask
    Public WithEvents cmdConsultaSequencia As SUControls.ISUCommandButton
    Public WithEvents mskNrContrato As SUControls.ISUMask
    Public WithEvents mskNumRPA As SUControls.ISUMask
    Public WithEvents mskVlTxExpediente As SUControls.ISUMask
    Public WithEvents cmdFormaAnterior As SUControls.ISUCommandButton
    Public WithEvents picTabs As SUControls.ISUSSTab
    Public WithEvents txtAliquotaDescRAT As SUControls.ISUMask
    Public WithEvents cmdPrimeiroForma As SUControls.ISUCommandButton
    Public WithEvents cmdProximoForma As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoForma As SUControls.ISUCommandButton
    Public WithEvents picCadastro As SUControls.ISUPictureBox
    Public WithEvents PicINSS As SUControls.ISUPictureBox
    Public WithEvents picFrete As SUControls.ISUPictureBox
    Public WithEvents picOutrosImpostos As SUControls.ISUPictureBox
    Public WithEvents PicDescriminacaoValores As SUControls.ISUPictureBox
    Public WithEvents mskvlAliquotaOutrasEntidades As SUControls.ISUMask
    Public WithEvents txtPercISS As SUControls.ISUMask
    Public WithEvents txtPercPIS As SUControls.ISUMask
    Public WithEvents txtPercIRPJ As SUControls.ISUMask
    Public WithEvents txtPercCofins As SUControls.ISUMask
    Public WithEvents txtPercCSLL As SUControls.ISUMask
    Public WithEvents tgrDescricaoValores As SUControls.ISUGrid
End Class
