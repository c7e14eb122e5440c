Partial Class frmGeraCNAB
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrGeraCNAB)

    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents PicGeral As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents chkGeraApenasBancoSantander As SUControls.SUCheckBox
    Public WithEvents chkGeraFuncionarioSemCC As SUControls.SUCheckBox
    Public WithEvents chkVerificaCPF As SUControls.SUCheckBox
    Public WithEvents txtDigitoAgenciaContaREAL As SUControls.SUMask
    Public WithEvents mskdtMovimento As SUControls.SUMask
    Public WithEvents mskcdBanco As SUControls.SUMask
    Public WithEvents mskcdAgencia As SUControls.SUMask
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents cboInBanco As SUControls.SUComboBox
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents txtNrConvenioEmpresa As SUControls.SUMask
    Public WithEvents txtNrContaDebito As SUControls.SUMask
    Public WithEvents txtDigitoConta As SUControls.SUMask
    Public WithEvents txtNrAgenciadebito As SUControls.SUMask
    Public WithEvents txtNrSqArquivo As SUControls.SUMask
    Public WithEvents txtCdCompensacao As SUControls.SUMask
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents txtNrConvenioLote As SUControls.SUMask
    Public WithEvents txtDigitoAgencia As SUControls.SUMask
    Public WithEvents mskdtCredito As SUControls.SUMask
    Public WithEvents txtTpCompromisso As SUControls.SUMask
    Public WithEvents txtCdTpCompromisso As SUControls.SUMask
    Public WithEvents txtParTransmissao As SUControls.SUMask
    Public WithEvents txtTpOperacaoConta As SUControls.SUMask
    Public WithEvents txtAmbienteCliente As SUControls.SUMask
    Public WithEvents txtIndFuncional As SUControls.SUMask
    Public WithEvents txtMotivoPagamento As SUControls.SUMask
    Public WithEvents lblIndicador As SUControls.SULabel
    Public WithEvents label1_000 As SUControls.SULabel
End Class
