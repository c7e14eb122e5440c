Partial Class frmGeraEspecifico
	Inherits Torravo.GP.frmBase

	Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrGeraEspecifico)
	Public WithEvents picTabs As SUControls.SUTab
	Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents PicGeral As SUControls.SUPictureBox
	Public WithEvents fraCreditoBloqueado As SUControls.SUFrame
	Public WithEvents chkIgnoraBloqueado As SUControls.SUCheckBox
	Public WithEvents cboEmissaoBloq As SUControls.SUComboBox
	Public WithEvents chkAtualizaBloq As SUControls.SUCheckBox
	Public WithEvents cmdConsultaEspecBloq As SUControls.SUFocusButton
	Public WithEvents lblSelecao As SUControls.SULabel
	Public WithEvents fraParcela As SUControls.SUFrame
	Public WithEvents cmdDataLiquido As SUControls.SUFocusButton
	Public WithEvents cboEmissao As SUControls.SUComboBox
	Public WithEvents chkAtualiza As SUControls.SUCheckBox
	Public WithEvents cmdDataLiquidoAte As SUControls.SUFocusButton
	Public WithEvents mskDataPagamentoAte As SUControls.SUMask
	Public WithEvents mskDataPagamentoDe As SUControls.SUMask
	Public WithEvents Label1_010 As SUControls.SULabel
	Public WithEvents Label1_011 As SUControls.SULabel
	Public WithEvents Label1_029 As SUControls.SULabel
	Public WithEvents cboInBanco As SUControls.SUComboBox
	Public WithEvents cboSqCalculo As SUControls.SUComboBox
	Public WithEvents cboTpCalculo As SUControls.SUComboBox
	Public WithEvents mskdtMovimento As SUControls.SUMask
	Public WithEvents mskcdBanco As SUControls.SUMask
	Public WithEvents mskcdAgencia As SUControls.SUMask
	Public WithEvents txtNmArquivo_001 As SUControls.SUMask
	Public WithEvents mskDtCredito As SUControls.SUMask
	Public WithEvents lbldsBanco As SUControls.SULabel
	Public WithEvents Label1_000 As SUControls.SULabel
	Public WithEvents Label1_003 As SUControls.SULabel
	Public WithEvents Label1_004 As SUControls.SULabel
	Public WithEvents Label1_005 As SUControls.SULabel
	Public WithEvents Label1_006 As SUControls.SULabel
	Public WithEvents lblnmArquivo_007 As SUControls.SULabel
	Public WithEvents Label1_008 As SUControls.SULabel
	Public WithEvents Label1_001 As SUControls.SULabel
	Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents PicBanestado As SUControls.SUPictureBox
	Public WithEvents Frame3D1 As SUControls.SUFrame
	Public WithEvents optLiquido As SUControls.SUOptionButton
	Public WithEvents optBruto As SUControls.SUOptionButton
End Class
