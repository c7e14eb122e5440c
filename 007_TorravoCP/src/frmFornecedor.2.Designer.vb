Partial Class frmFornecedor
    Inherits SUControls.SUForm

    Public WithEvents fraAptoReceberRecursos As SUControls.SUFrame
    Public WithEvents optAptoReceberRecursos_000 As SUControls.SUOptionButton
    Public WithEvents optAptoReceberRecursos_001 As SUControls.SUOptionButton
    Public WithEvents cboIdTipoFornecimento As SUControls.SUComboBox
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdCredorInicial As SUControls.SUMask
    Public WithEvents mskcdCredorFinal As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents mskcdCI As SUControls.SUMask
    Public WithEvents msknrPis As SUControls.SUMask
    Public WithEvents fraCBO As SUControls.SUFrame
    Public WithEvents mskcdCargoCBO As SUControls.SUMask
    Public WithEvents mskcdGrupoCBO As SUControls.SUMask
    Public WithEvents txtNrInscricaoMunicipal As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgContaCorrente As SUControls.SUGrid
    Public WithEvents mskCdAtividade As SUControls.SUMask
    Public WithEvents txtnmContato As SUControls.SUMask
    Public WithEvents txtnrFax As SUControls.SUMask
    Public WithEvents txtnrTelefone As SUControls.SUMask
    Public WithEvents txtDsEnderecoInternet As SUControls.SUMask
    Public WithEvents mskcdLogradouro As SUControls.SUMask
    Public WithEvents txtnrInscricaoEstadual As SUControls.SUMask
    Public WithEvents txtNmFantasia As SUControls.SUMask
    Public WithEvents msknrDocumento As SUControls.SUMask
    Public WithEvents cbotpFornecedor As SUControls.SUComboBox
    Public WithEvents txtnmFornecedor As SUControls.SUMask
    Public WithEvents mskcdFornecedor As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdNaturezaCredito As SUControls.SUMask
    Public WithEvents panLogradouro As SUControls.SUPictureBox
    Public WithEvents txtnrLogradouro As SUControls.SUMask
    Public WithEvents msknrSegmento As SUControls.SUMask
    Public WithEvents lblUFLogradouro As SUControls.SULabel
    Public WithEvents lblnmCidadeLogradouro As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
