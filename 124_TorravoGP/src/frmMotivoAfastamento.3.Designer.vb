Partial Class frmMotivoAfastamento
    Inherits frmBase
#Region "Windows Form Designer generated code "
    Public WithEvents fraVerba3 As SUControls.SUFrame
    Public WithEvents mskcdVerba3 As SUControls.SUMask
    Public WithEvents fraVerba2 As SUControls.SUFrame
    Public WithEvents mskcdVerba1 As SUControls.SUMask
    Public WithEvents fraVerba1 As SUControls.SUFrame
    Public WithEvents mskcdVerba2 As SUControls.SUMask
    Public WithEvents cmdUltimoIntervalo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroIntervalo As SUControls.SUFocusButton
    Public WithEvents cmdIntervaloAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoIntervalo As SUControls.SUFocusButton
    Public WithEvents mskvlMesesMinimo As SUControls.SUMask
    Public WithEvents mskvlMesesMaximo As SUControls.SUMask
    Public WithEvents fraVerba4 As SUControls.SUFrame
    Public WithEvents msknrMesCalculo As SUControls.SUMask
    Public WithEvents mskcdVerba4 As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents ChkConsideraAuxDoencaINSS As SUControls.SUCheckBox
    Public WithEvents chkinBloqueioAfastamento As SUControls.SUCheckBox
    Public WithEvents chkinAfastMaternidadeFundoPrev As SUControls.SUCheckBox
    Public WithEvents chkinPagaSalFamInicio As SUControls.SUCheckBox
    Public WithEvents ChkInConsideraSEFIP As SUControls.SUCheckBox
    Public WithEvents chkinMovCedencia As SUControls.SUCheckBox
    Public WithEvents cboinAcaoOcorrencia As SUControls.SUComboBox
    Public WithEvents chkConsiderarCIDMesmoAfastamento As SUControls.SUCheckBox
    Public WithEvents ChkProrrogaMaternidade As SUControls.SUCheckBox
    Public WithEvents chkinDesconsideraAfastAnt As SUControls.SUCheckBox
    Public WithEvents mskReincidenciaSefip As SUControls.SUMask
    Public WithEvents msknrDiasReincidenciaAfast As SUControls.SUMask
    Public WithEvents msknrOcorrencia As SUControls.SUMask
    Public WithEvents fraPeriodoIntervalo As SUControls.SUPictureBox
    Public WithEvents fraPeriodo1 As SUControls.SUFrame
    Public WithEvents cmbPeriodosCancelar As SUControls.SUCommandButton
    Public WithEvents cmbPeriodosOK As SUControls.SUCommandButton
    Public WithEvents trgPeriodoIntervalos As SUControls.SUGrid
    Public WithEvents Label1 As SUControls.SULabel
#End Region 
End Class
