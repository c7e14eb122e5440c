Partial Class frmPessoa
	Inherits frmBase

    Public WithEvents mskNrCarteiraHabilitacao As SUControls.SUMask
    Public WithEvents Option3D4 As SUControls.SUOptionButton
    Public WithEvents txtSgUFCNH As SUControls.SUMask
    Public WithEvents mskDtPrimeiraHabilitacao As SUControls.SUMask
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents MskDtEmisCartReservista As SUControls.SUMask
    Public WithEvents txtCdCidadeCartReservista As SUControls.SUMask
    Public WithEvents txtSerieCarteiraReservista As SUControls.SUMask
    Public WithEvents txtCategoriaReservista As SUControls.SUMask
    Public WithEvents txtNrCarteiraReservista As SUControls.SUMask
    Public WithEvents Option3D2 As SUControls.SUOptionButton
    Public WithEvents ocxOrgaoEmissoCartReserv As SUControls.SUMask
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents MskDtEmissaoTitEleitoral As SUControls.SUMask
    Public WithEvents txtCdCidadeTituloEleitoral As SUControls.SUMask
    Public WithEvents mskNrSecaoEleitoral As SUControls.SUMask
    Public WithEvents mskNrZonaEleitoral As SUControls.SUMask
    Public WithEvents mskNrTituloEleitoral As SUControls.SUMask
    Public WithEvents Option3D1 As SUControls.SUOptionButton
    Public WithEvents Frame4 As SUControls.SUFrame
    Public WithEvents txtSgEstadoIdentidade As SUControls.SUMask
    Public WithEvents TxtNmOrgaoIdentidade As SUControls.SUMask
    Public WithEvents MskDtExpedicaoIdentidade As SUControls.SUMask
    Public WithEvents txtNrIdentidade As SUControls.SUMask
    Public WithEvents Option3D3 As SUControls.SUOptionButton
    Public WithEvents mskNrCI As SUControls.SUMask
    Public WithEvents txtNrSerieCarteiraProf As SUControls.SUMask
    Public WithEvents mskNrPis As SUControls.SUMask
    Public WithEvents mskNrCpf As SUControls.SUMask
    Public WithEvents txtSgEstadoCarteira As SUControls.SUMask
    Public WithEvents MskDtExpedicaoCTPS As SUControls.SUMask
    Public WithEvents MskDtCadastroPIS As SUControls.SUMask
    Public WithEvents mskNrCarteiraprof As SUControls.SUMask
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picComplementar As SUControls.SUPictureBox
    Public WithEvents chkTemInvalidez As SUControls.SUCheckBox
End Class
