Partial Class frmAcertoRais
    Inherits frmBase

    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents cmdValoresAdic As SUControls.SUCommandButton
    Public WithEvents mskAnoBase As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtCGC As SUControls.SUMask
    Public WithEvents panImpressao As SUControls.SUPictureBox
    Public WithEvents chkSoAcerto As SUControls.SUCheckBox
    Public WithEvents cboCGCImp As SUControls.SUComboBox
    Public WithEvents cboClassImp As SUControls.SUComboBox
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents panFiltro As SUControls.SUPictureBox
    Public WithEvents PmskDemFinal As SUControls.SUMask
    Public WithEvents PmskDemInicio As SUControls.SUMask
    Public WithEvents PtxtnmInicio As SUControls.SUMask
    Public WithEvents PtxtnmFinal As SUControls.SUMask
    Public WithEvents PmskDtInicio As SUControls.SUMask
    Public WithEvents PmskDtFinal As SUControls.SUMask
    Public WithEvents PmskPisInicio As SUControls.SUMask
    Public WithEvents PmskPisFinal As SUControls.SUMask
    Public WithEvents PmskCpfInicio As SUControls.SUMask
    Public WithEvents PmskCpfFinal As SUControls.SUMask
    Public WithEvents PmskMatriculaInicio As SUControls.SUMask
    Public WithEvents PmskMatriculaFinal As SUControls.SUMask
    Public WithEvents cboFiltro As SUControls.SUComboBox
    Public WithEvents lblFinal As SUControls.SULabel
    Public WithEvents lblInicio As SUControls.SULabel
    Public WithEvents lblFiltro As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents msknrPrefixo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdIdentificacao As SUControls.SUCommandButton
    Public WithEvents cmdValores As SUControls.SUCommandButton
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents panPagina1 As SUControls.SUPictureBox
    Public WithEvents cmdGuiaValores As SUControls.SUCommandButton
    Public WithEvents mskCdGrupoCboCargo As SUControls.SUMask
    Public WithEvents cboSexo As SUControls.SUComboBox
    Public WithEvents chkinAlvara As SUControls.SUCheckBox
    Public WithEvents cboDeficiente As SUControls.SUComboBox
End Class
