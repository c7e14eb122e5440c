Partial Class frmGeraEspecifico
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrGeraEspecifico)

    Public WithEvents Label1_021 As SUControls.SULabel
    Public WithEvents Label1_022 As SUControls.SULabel
    Public WithEvents Label1_023 As SUControls.SULabel
    Public WithEvents Label1_024 As SUControls.SULabel
    Public WithEvents Label1_025 As SUControls.SULabel
    Public WithEvents Label1_026 As SUControls.SULabel
    Public WithEvents Label1_027 As SUControls.SULabel
    Public WithEvents Label1_028 As SUControls.SULabel
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picCEF As SUControls.SUPictureBox
    Public WithEvents optSIACC As SUControls.SUOptionButton
    Public WithEvents optSICOV As SUControls.SUOptionButton
    Public WithEvents cbocdMovimento As SUControls.SUComboBox
    Public WithEvents cboAmbienteCaixa As SUControls.SUComboBox
    Public WithEvents cboAmbienteCliente As SUControls.SUComboBox
    Public WithEvents txtnrArquivo As SUControls.SUMask
    Public WithEvents txtnrConvenio As SUControls.SUMask
    Public WithEvents txtcdOperacaoCCFilial As SUControls.SUMask
    Public WithEvents txtMotivoPagamento As SUControls.SUMask
    Public WithEvents cmdConfigCCFenabran As SUControls.SUFocusButton
    Public WithEvents lblIdentAmbienteCli_001 As SUControls.SULabel
    Public WithEvents lblIdentAmbienteCli_000 As SUControls.SULabel
    Public WithEvents lblIdentAmbienteCli_030 As SUControls.SULabel
    Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents picSicredi As SUControls.SUPictureBox
    Public WithEvents txtNmArquivo_002 As SUControls.SUMask
    Public WithEvents txtcdLancamento As SUControls.SUMask
    Public WithEvents txtdsDocto As SUControls.SUMask
    Public WithEvents Label1_009 As SUControls.SULabel
    Public WithEvents Label1_031 As SUControls.SULabel
    Public WithEvents lblnmArquivoSicredi_032 As SUControls.SULabel
    Public WithEvents picTabs_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents picBandepe As SUControls.SUPictureBox
    Public WithEvents mskNrConvenioBandepe As SUControls.SUMask
    Public WithEvents txtNmArquivo_003 As SUControls.SUMask
    Public WithEvents mskDtFimCredito As SUControls.SUMask
    Public WithEvents Label1_033 As SUControls.SULabel
    Public WithEvents Label1_032 As SUControls.SULabel
    Public WithEvents lblnmArquivoSicredi_000 As SUControls.SULabel
    Public WithEvents picTabs_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents picBanestes As SUControls.SUPictureBox
    Public WithEvents chkEmitirPorFilial As SUControls.SUCheckBox
    Public WithEvents ocxFrame1 As SUControls.SUFrame
    Public WithEvents OpAbCad As SUControls.SUOptionButton
    Public WithEvents OpPagEmp As SUControls.SUOptionButton
    Public WithEvents Label1_037 As SUControls.SULabel
    Public WithEvents ocxFrameDadosEmpresa As SUControls.SUFrame
    Public WithEvents mskcdEmpresa As SUControls.SUMask

End Class
