Partial Class frmRelLRF560DespesaPessoal2021
    Inherits SUControls.SUForm

    Public WithEvents Text2 As SUControls.SUTextBox
    Public WithEvents cmbTabela As SUControls.SUComboBox
    Public WithEvents mskcdEntidade As SUControls.SUMask
    Public WithEvents cmbidPoder As SUControls.SUComboBox
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents mskdtAno As SUControls.SUMask
    Public WithEvents mskdtMes As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblTabela As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Friend WithEvents SuTab1 As SUControls.SUTab
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente As SUControls.SUMask
    Friend WithEvents txtVlALiquidarOutrasDespesasPessoal As SUControls.SUMask
    Friend WithEvents txtVlALiquidarPensoes As SUControls.SUMask
    Friend WithEvents txtVlALiquidarAposentadoriasReserva As SUControls.SUMask
    Friend WithEvents txtVlALiquidarObrigacoesPatronais As SUControls.SUMask
    Friend WithEvents txtVlALiquidarVencimentosVantagens As SUControls.SUMask
    Friend WithEvents txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente As SUControls.SUMask
    Friend WithEvents txtVlDespesaOutrasDespesasPessoal As SUControls.SUMask
    Friend WithEvents txtVlDespesaPensoes As SUControls.SUMask
    Friend WithEvents txtVlDespesaAposentadoriasReserva As SUControls.SUMask
    Friend WithEvents txtVlDespesasObrigacoesPatronais As SUControls.SUMask
    Public WithEvents lblSinalPensoes As SUControls.SULabel
    Public WithEvents lblSinalAposentadoriaReserva As SUControls.SULabel
    Public WithEvents lblSinalObrigacoesPatronais As SUControls.SULabel
    Public WithEvents lblSinalVencimentosVantagens As SUControls.SULabel
    Public WithEvents lblSinalDespesaPessoalNaoExecutadaOrcamentariamente As SUControls.SULabel
    Public WithEvents lblSinalOutrasDespesasPessoal As SUControls.SULabel
    Public WithEvents txtValorPASEP As SUControls.SUMask
    Public WithEvents txtValorLiquidarPASEP As SUControls.SUMask
    Public WithEvents lblSinalPASEP As SUControls.SULabel
End Class
