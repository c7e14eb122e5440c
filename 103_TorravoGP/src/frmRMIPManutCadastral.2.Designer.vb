Partial Class frmRMIPManutCadastral
    Inherits Torravo.GP.frmBase

    Friend WithEvents cmdPessoaUltima As SUControls.SUFocusButton
    Friend WithEvents cmdPessoaAnterior As SUControls.SUFocusButton
    Friend WithEvents cmdPessoaProxima As SUControls.SUFocusButton
    Friend WithEvents cmdFuncionarioUltimo As SUControls.SUFocusButton
    Friend WithEvents cmdFuncionarioPrimeiro As SUControls.SUFocusButton
    Friend WithEvents cmdFuncionarioAnterior As SUControls.SUFocusButton
    Friend WithEvents cmdFuncionarioProximo As SUControls.SUFocusButton
    Friend WithEvents cmdPessoaPrimeira As SUControls.SUFocusButton
    Friend WithEvents txtNmFuncionario As SUControls.SUMask
    Friend WithEvents LabelPessoa As SUControls.SULabel
    Friend WithEvents LabelMatricula As SUControls.SULabel
    Friend WithEvents lblDe As SUControls.SULabel
    Friend WithEvents fraInformar As SUControls.SUFrame
    Friend WithEvents lblValorTotal As SUControls.SULabel
    Friend WithEvents lblTotal As SUControls.SULabel
    Friend WithEvents lblTotalFuncionarios As SUControls.SULabel
    Friend WithEvents lblNroDigitados As SUControls.SULabel
End Class
