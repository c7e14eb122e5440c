Partial Class frmGeraEspecifico
    Inherits frmBase

    Public WithEvents txtVlFaixaAte As SUControls.SUMask
    Public WithEvents txtVlFaixaDe As SUControls.SUMask
    Public WithEvents Label1_017 As SUControls.SULabel
    Public WithEvents Label1_018 As SUControls.SULabel
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents chkContaCorrente As SUControls.SUCheckBox
    Public WithEvents chkContaPoupanca As SUControls.SUCheckBox
    Public WithEvents chkCartao As SUControls.SUCheckBox
    Public WithEvents chkOrdem As SUControls.SUCheckBox
    Public WithEvents chkcheque As SUControls.SUCheckBox
    Public WithEvents cboTpBeneficiario As SUControls.SUComboBox
    Public WithEvents optNormal As SUControls.SUOptionButton
    Public WithEvents optCancela As SUControls.SUOptionButton
    Public WithEvents optTeste As SUControls.SUOptionButton
    Public WithEvents txtNrSetor As SUControls.SUMask
    Public WithEvents txtNrBancoDestino As SUControls.SUMask
    Public WithEvents txtNmChaveFutura As SUControls.SUMask
    Public WithEvents txtNmChaveAtual As SUControls.SUMask
    Public WithEvents txtNrContaDebito As SUControls.SUMask
    Public WithEvents txtNrRemessa As SUControls.SUMask
    Public WithEvents txtNrAgenciadebito As SUControls.SUMask
    Public WithEvents Label1_012 As SUControls.SULabel
    Public WithEvents Label1_013 As SUControls.SULabel
    Public WithEvents Label1_014 As SUControls.SULabel
    Public WithEvents Label1_015 As SUControls.SULabel
    Public WithEvents Label1_002 As SUControls.SULabel
    Public WithEvents Label1_007 As SUControls.SULabel
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents PicOBN As SUControls.SUPictureBox
    Public WithEvents cboTpFavorecido As SUControls.SUComboBox
    Public WithEvents cbocdOperacao As SUControls.SUComboBox
    Public WithEvents mskCdNivel As SUControls.SUMask
    Public WithEvents txtNrContaOBN As SUControls.SUMask
    Public WithEvents txtNrContratoOBN As SUControls.SUMask
    Public WithEvents txtNrAgenciaOBN As SUControls.SUMask
    Public WithEvents txtNrRemessaOBN As SUControls.SUMask
    Public WithEvents txtNrAgenciaDebitoOBN As SUControls.SUMask
    Public WithEvents txtNrREOBN As SUControls.SUMask
    Public WithEvents txtNrOBOBN As SUControls.SUMask
    Public WithEvents Label1_019 As SUControls.SULabel
    Public WithEvents Label1_020 As SUControls.SULabel
End Class
