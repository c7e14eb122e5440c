Partial Class clrComprovante
    Inherits SULibrary.SUControlador

    Public WithEvents chkBeneficiario As SUControls.ISUCheckBox
    Public WithEvents mskDtEmissao As SUControls.ISUMask
    Public WithEvents chkFilial As SUControls.ISUCheckBox
    Public WithEvents chkRendimentos As SUControls.ISUCheckBox
    Public WithEvents txtvlRendimento As SUControls.ISUMask
    Public WithEvents chkTerceiros As SUControls.ISUCheckBox
    Public WithEvents optProcessoi0 As SUControls.ISUOptionButton
    Public WithEvents optProcessoi1 As SUControls.ISUOptionButton
    Public WithEvents optTipoImpressaoi0 As SUControls.ISUOptionButton
    Public WithEvents optTipoImpressaoi1 As SUControls.ISUOptionButton
    Public WithEvents FraGera As SUControls.ISUFrame
    Public WithEvents txtNMArquivo As SUControls.ISUMask
    Public WithEvents lblComum As SUControls.ISULabel
    Public WithEvents optExtrato As SUControls.ISUOptionButton
    Public WithEvents optComprExtr As SUControls.ISUOptionButton
    Public WithEvents optComprovante As SUControls.ISUOptionButton
    Public WithEvents mskcdFormatacao As SUControls.ISUMask
    Public WithEvents Fraclassificacao As SUControls.ISUFrame
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents FraTipoImpressao As SUControls.ISUFrame
    Public WithEvents mskcdFilial As SUControls.ISUMask
    Public WithEvents msknrVias As SUControls.ISUMask
    Public WithEvents optIRCom As SUControls.ISUOptionButton
    Public WithEvents optIRSem As SUControls.ISUOptionButton
    Public WithEvents optIRTodos As SUControls.ISUOptionButton
    Public WithEvents frmSelecao As SUControls.ISUFrame
    Public WithEvents frmTipoDocto As SUControls.ISUFrame
    Public WithEvents trgDatas As SUControls.ISUGrid
    Public WithEvents optProcessoi2 As SUControls.ISUOptionButton
    Public WithEvents fraRecuperacao As SUControls.ISUFrame
    Public WithEvents txtMatriculaInicial As SUControls.ISUMask
    Public WithEvents txtMatriculaFinal As SUControls.ISUMask
    Public WithEvents mskSequenciaFinal As SUControls.ISUMask
    Public WithEvents mskSequenciaInicial As SUControls.ISUMask
    Public WithEvents mskCdTexto As SUControls.ISUMask
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
End Class
