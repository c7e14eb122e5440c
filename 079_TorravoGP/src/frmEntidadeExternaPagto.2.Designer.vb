Partial Class frmEntidadeExternaPagto
    Inherits Torravo.GP.frmBase

    Public WithEvents cmdUltimoForma As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroForma As SUControls.SUFocusButton
    Public WithEvents cmdFormaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoForma As SUControls.SUFocusButton
    Public WithEvents mskDtPagamento As SUControls.SUMask
    Public WithEvents cmdConsultaDataPagamento As SUControls.SUFocusButton
    Public WithEvents cmdConsultaSequencia As SUControls.SUFocusButton
    Public WithEvents msksqPagamento As SUControls.SUMask
    Public WithEvents mskcdEntidade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picCadastro As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents txtAliquotaDescRAT As SUControls.SUMask
    Public WithEvents txtVlDescontoRAT As SUControls.SUMask
    Public WithEvents txtVlDescontoContrib As SUControls.SUMask
    Public WithEvents txtvlBaseOutrasEmp As SUControls.SUMask
    Public WithEvents txtAliquotaDescContrib As SUControls.SUMask
    Public WithEvents txtdsServico As SUControls.SUMask
    Public WithEvents txtVlBruto As SUControls.SUMask
    Public WithEvents mskcdFilialPagamento As SUControls.SUMask
    Public WithEvents txtvlINSSEmpresa As SUControls.SUMask
    Public WithEvents txtvlIRRF As SUControls.SUMask
    Public WithEvents txtvlLiquido As SUControls.SUMask
    Public WithEvents txtvlAdiantamento As SUControls.SUMask
    Public WithEvents txtAliquotaIRRF As SUControls.SUMask
    Public WithEvents txtAliquotaINSSEmpresa As SUControls.SUMask
    Public WithEvents mskcdFormaPagamento As SUControls.SUMask
    Public WithEvents mskcdLocal As SUControls.SUMask
    Public WithEvents mskvlBrutoINSS As SUControls.SUMask
    Public WithEvents mskvlBrutoIRRF As SUControls.SUMask
    Public WithEvents mskNumRPA As SUControls.SUMask

End Class
