<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistroEmpregado
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRegistroEmpregado)

    Private glfControlador As clrRegistroEmpregado

    'Usado pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkinConcedeAdtoSalario As SUControls.SUCheckBox
    Friend WithEvents chkIn13Sal As SUControls.SUCheckBox
    Friend WithEvents chkInFerias As SUControls.SUCheckBox
    Friend WithEvents chkInRais As SUControls.SUCheckBox
    Friend WithEvents chkInIR As SUControls.SUCheckBox
    Friend WithEvents chkGeraNrFichaRegistro As SUControls.SUCheckBox
    Friend WithEvents cboContrSindical As SUControls.SUComboBox
    Friend WithEvents ChkParticipaCIPA As SUControls.SUCheckBox
    Friend WithEvents chkInCartaoPonto As SUControls.SUCheckBox
    Friend WithEvents chkInFolhaPonto As SUControls.SUCheckBox
    Friend WithEvents chkin14Sal As SUControls.SUCheckBox
    Friend WithEvents txtnrInscricaoConcurso As SUControls.SUMask
    Friend WithEvents txtDsConselhoRegional As SUControls.SUMask
    Friend WithEvents txtSqCartaoPonto As SUControls.SUMask
    Friend WithEvents TxtDsCargoCipa As SUControls.SUMask
    Friend WithEvents mskCdSindicato As SUControls.SUMask
    Friend WithEvents txtNrFichaRegistro As SUControls.SUMask
    Friend WithEvents mskNrCI As SUControls.SUMask
    Friend WithEvents mskdtFimCipa As SUControls.SUMask
    Friend WithEvents mskdtInicioCipa As SUControls.SUMask
    Friend WithEvents mskCdTipoFerias As SUControls.SUMask
    Friend WithEvents mskDtUltPerFerGoz As SUControls.SUMask
    Friend WithEvents txtPcAdiantSalario As SUControls.SUMask
    Friend WithEvents txtAnosAposent As SUControls.SUMask
    Friend WithEvents mskcdAgenteNocivo As SUControls.SUMask
    Friend WithEvents TxtPcInsalubridade As SUControls.SUMask
    Friend WithEvents TxtPcPericulosidade As SUControls.SUMask
    Friend WithEvents TxtPcSat As SUControls.SUMask
    Friend WithEvents mskcdTabelaIRRF As SUControls.SUMask
    Friend WithEvents ocxdtInicioPeriodo13s As SUControls.SUMask
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist5 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist6 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist7 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist8 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist9 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist10 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist11 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist12 As SUControls.SUTabAssist
    Friend WithEvents BotaoGambiarraTabAssist As SUControls.SUCommandButton
    Friend WithEvents btnAdicionarLocal As SUControls.SUCommandButton
    Friend WithEvents cmbPossuiIncapacidade As SUControls.SUComboBox
    Friend WithEvents mskDtRecIncapacidade As SUControls.SUMask
End Class
