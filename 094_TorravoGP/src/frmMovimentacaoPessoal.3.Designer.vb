Partial Class frmMovimentacaoPessoal
    Inherits Torravo.GP.frmBase

    Public WithEvents fraVerbas As SUControls.SUFrame
    Public WithEvents chkMovFInicio As SUControls.SUCheckBox
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents optSeleciona As SUControls.SUOptionButton
    Public WithEvents optTodas As SUControls.SUOptionButton
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optTodas1 As SUControls.SUOptionButton
    Public WithEvents optSeleciona1 As SUControls.SUOptionButton
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents trgVerbas1 As SUControls.SUGrid
    Public WithEvents fraAdmitidos As SUControls.SUFrame
    Public WithEvents lstMotivoAdmissao As SUControls.SUListBox
    Public WithEvents fraDemitidos As SUControls.SUFrame
    Public WithEvents lstMotivoDemissao As SUControls.SUListBox
    Public WithEvents fraFaltas As SUControls.SUFrame
    Public WithEvents lstFaltas As SUControls.SUListBox
    Public WithEvents fraCedencia As SUControls.SUFrame
    Public WithEvents fraOpcoes As SUControls.SUFrame
    Public WithEvents chkImpObs As SUControls.SUCheckBox
    Public WithEvents lstMotivoCedencia As SUControls.SUListBox
    Public WithEvents lstEntidades As SUControls.SUListBox
    Public WithEvents fraPagto As SUControls.SUFrame
    Public WithEvents chkOnusEmpresa As SUControls.SUCheckBox
    Public WithEvents chkOnusEntidade As SUControls.SUCheckBox
    Public WithEvents fraCedenciaRecebido As SUControls.SUFrame
    Public WithEvents chkCedido As SUControls.SUCheckBox
    Public WithEvents chkRecebido As SUControls.SUCheckBox
    Public WithEvents lblMotivoCedencia As SUControls.SULabel
    Public WithEvents lblEntidade As SUControls.SULabel
    Public WithEvents fraAfastamento As SUControls.SUFrame
    Public WithEvents chkImprimeAfastamentoCID As SUControls.SUCheckBox
    Public WithEvents chkImpSalBase As SUControls.SUCheckBox
    Public WithEvents optDtLancamento As SUControls.SUOptionButton
    Public WithEvents optDtAfastamento As SUControls.SUOptionButton
    Public WithEvents chkAfastInicio As SUControls.SUCheckBox
    Public WithEvents chkSemRetorno As SUControls.SUCheckBox
    Public WithEvents lstAfastamento As SUControls.SUListBox
    Public WithEvents trgCID As SUControls.SUGrid
    Public WithEvents fraFaixaTempo As SUControls.SUFrame
    Public WithEvents cboPeriodosFaixa As SUControls.SUComboBox
End Class
