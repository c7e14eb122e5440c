Partial Class frmRegistroEmpregado
    Inherits Global.Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrRegistroEmpregado)

    Public WithEvents fraProcessoJudicial As SUControls.SUFrame
    Public WithEvents trgProcessoJudicial As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage12 As System.Windows.Forms.TabPage
    Public WithEvents lstTabela As SUControls.SUListBox
    Public WithEvents trgTabela As SUControls.SUGrid
    Public WithEvents panCopia As SUControls.SUPictureBox
    Public WithEvents cmdCancelCopia As SUControls.SUCommandButton
    Public WithEvents cmdOKCopia As SUControls.SUCommandButton
    Public WithEvents mskcdMatriculaSubsCopia As SUControls.SUMask
    Public WithEvents msksqContSubsCopia As SUControls.SUMask
    Public WithEvents mskdtAdmissaoCopia As SUControls.SUMask
    Public WithEvents mskdtFimMovimentoCopia As SUControls.SUMask
    Public WithEvents mskcdDigitoCopia As SUControls.SUMask
    Public WithEvents mskcdMatriculaCopia As SUControls.SUMask
    Public WithEvents msksqContCopia As SUControls.SUMask
    Public WithEvents cmdLivres As SUControls.SUCommandButton
    Public WithEvents lstSort As SUControls.SUListBox
    Public WithEvents TxtNmFuncionario As SUControls.SUMask
    Public WithEvents mskCdDigito As SUControls.SUMask
    Public WithEvents mskCdMatricula As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ImagemVulto As SUControls.SUImage
    Public WithEvents imgFuncionario2 As SUControls.SUImage
    Public WithEvents lstDadosPessoa As SUControls.SUListBox
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblSuspensaoProgressaoFaixaSalarial As SUControls.SULabel
    Public WithEvents dtaInicioAbonoPermancencia As SUControls.SUMask
End Class
