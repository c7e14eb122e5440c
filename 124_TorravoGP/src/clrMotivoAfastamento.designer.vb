Partial Public Class clrMotivoAfastamento
    Inherits SULibrary.SUControlador

    Public WithEvents chkinPerdeValeTransporte As SUControls.ISUCheckBox
    Public WithEvents chkinPerdeTempoServico As SUControls.ISUCheckBox
    Public WithEvents chkinPerdeFerias As SUControls.ISUCheckBox
    Public WithEvents chkInterrompeFerias As SUControls.ISUCheckBox
    Public WithEvents chkInSuspendeFerias As SUControls.ISUCheckBox
    Public WithEvents chkinPerde13Sal As SUControls.ISUCheckBox
    Public WithEvents chkPagaProporcional As SUControls.ISUCheckBox
    Public WithEvents chkPerdeAdiantamento As SUControls.ISUCheckBox
    Public WithEvents chkInPerdeContribSindical As SUControls.ISUCheckBox
    Public WithEvents chkinGeraVacancia As SUControls.ISUCheckBox
    Public WithEvents chkInDeduzHorasTrab As SUControls.ISUCheckBox
    Public WithEvents chkAvaliacao As SUControls.ISUCheckBox
    Public WithEvents chkAlteracaoDtPeriodoAquisitivo As SUControls.ISUCheckBox
    Public WithEvents mskcdRais As SUControls.ISUMask
    Public WithEvents txtcdFGTS As SUControls.ISUMask
    Public WithEvents txtcdRetornoSefip As SUControls.ISUMask
    Public WithEvents mskcdVerba0 As SUControls.ISUMask
    Public WithEvents mskcdVerba1 As SUControls.ISUMask
    Public WithEvents mskcdVerba2 As SUControls.ISUMask
    Public WithEvents mskcdVerba3 As SUControls.ISUMask
    Public WithEvents chkinContaAte31 As SUControls.ISUCheckBox
    Public WithEvents chkinContaFevAte30 As SUControls.ISUCheckBox
    Public WithEvents ChkConsideraAuxDoencaINSS As SUControls.ISUCheckBox
    Public WithEvents ChkInConsideraSEFIP As SUControls.ISUCheckBox
    Public WithEvents mskReincidenciaSefip As SUControls.ISUMask
    Public WithEvents mskcdAfastamento As SUControls.ISUMask
    Public WithEvents ChkProrrogaMaternidade As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiroAfastamento As SUControls.ISUCommandButton
    Public WithEvents cmdAfastamentoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdProximoAfastamento As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoAfastamento As SUControls.ISUCommandButton
    Public WithEvents lblCategoria As SUControls.ISULabel
    Public WithEvents chkinDesconsideraAfastAnt As SUControls.ISUCheckBox
    Public WithEvents mskMotivoDoAfastamentoTemporario As SUControls.ISUMask
    Public WithEvents cboinAcaoOcorrencia As SUControls.ISUComboBox
    Public WithEvents msknrOcorrencia As SUControls.ISUMask
    Public WithEvents cboinSexo As SUControls.ISUComboBox
    Public WithEvents chkinAfastMaternidadeFundoPrev As SUControls.ISUCheckBox
    Public WithEvents chkinBloqueioAfastamento As SUControls.ISUCheckBox
    Public WithEvents chkinMovCedencia As SUControls.ISUCheckBox
    Public WithEvents txtDsAfastamentoTempESocial As SUControls.ISUMask
    Public WithEvents mskcdTipoMedia As SUControls.ISUMask
    Public WithEvents mskcdVerba4 As SUControls.ISUMask
    Public WithEvents msknrMesCalculo As SUControls.ISUMask
    Public WithEvents chkinPagaSalFamInicio As SUControls.ISUCheckBox
    Public WithEvents fraVerba4 As SUControls.ISUFrame
    Public WithEvents cmdConsultaIntervalo As SUControls.ISUCommandButton
    Public WithEvents cmdProximoIntervalo As SUControls.ISUCommandButton
    Public WithEvents cmdIntervaloAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroIntervalo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoIntervalo As SUControls.ISUCommandButton
    Public WithEvents SSTab1 As SUControls.ISUSSTab
    Public WithEvents cmbPeriodosCancelar As SUControls.ISUCommandButton
    Public WithEvents fraPeriodoIntervalo As SUControls.ISUPictureBox
    Public WithEvents cmbPeriodosOK As SUControls.ISUCommandButton
    Public WithEvents txtdsAfastamento As SUControls.ISUMask
    Public WithEvents trgPeriodoIntervalos As SUControls.ISUGrid
    Public WithEvents Frame1 As SUControls.ISUFrame
    Public WithEvents Frame2 As SUControls.ISUFrame
    Public WithEvents Frame3 As SUControls.ISUFrame

    Friend Structure TypIntervalos
        Implements System.ICloneable

        Public cdAfastamento As Short
        Public sqIntervalo As Short
        Public NrDiasDe As Short
        Public NrDiasAte As Short
        Public inPagaProporcionalV As VBLibrary.VB6FixedString
        Public inPerdeValeTransporte As VBLibrary.VB6FixedString
        Public InPerdeTempoServico As VBLibrary.VB6FixedString
        Public inPerdeFerias As VBLibrary.VB6FixedString
        Public inInterrompeFerias As VBLibrary.VB6FixedString
        Public inSuspendeFerias As VBLibrary.VB6FixedString
        Public InPerde13Sal As VBLibrary.VB6FixedString
        Public inPagaProporcional As VBLibrary.VB6FixedString
        Public inPerdeAdiantamento As VBLibrary.VB6FixedString
        Public inPerdeContribSindical As VBLibrary.VB6FixedString
        Public inGeraVacancia As VBLibrary.VB6FixedString
        Public inDeduzHorasTrab As VBLibrary.VB6FixedString
        Public inAvaliacao As VBLibrary.VB6FixedString
        Public inParticipaSefip As Short
        Public cdRAIS As Short
        Public cdFGTS As VBLibrary.VB6FixedString
        Public cdFGTSRetorno As VBLibrary.VB6FixedString
        Public cdVerbaHorasDia As Short
        Public cdVerbaHorasExced As Short
        Public cdVerbaHorasNot As Short
        Public cdVerbaHorasNotExced As Short
        Public inContaAte31 As Short
        Public inContaFevAte30 As Short
        Public inNaoAlteraPeriodoFerias As Short
        Public CdTipoAfastamento As Short

        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            inPagaProporcionalV = New VBLibrary.VB6FixedString(1)
            inPerdeValeTransporte = New VBLibrary.VB6FixedString(1)
            InPerdeTempoServico = New VBLibrary.VB6FixedString(1)
            inPerdeFerias = New VBLibrary.VB6FixedString(1)
            inInterrompeFerias = New VBLibrary.VB6FixedString(1)
            inSuspendeFerias = New VBLibrary.VB6FixedString(1)
            InPerde13Sal = New VBLibrary.VB6FixedString(1)
            inPagaProporcional = New VBLibrary.VB6FixedString(1)
            inPerdeAdiantamento = New VBLibrary.VB6FixedString(1)
            inPerdeContribSindical = New VBLibrary.VB6FixedString(1)
            inGeraVacancia = New VBLibrary.VB6FixedString(1)
            inDeduzHorasTrab = New VBLibrary.VB6FixedString(1)
            inAvaliacao = New VBLibrary.VB6FixedString(1)
            cdFGTS = New VBLibrary.VB6FixedString(4)
            cdFGTSRetorno = New VBLibrary.VB6FixedString(4)
        End Sub

        Public Function Clone() As TypIntervalos
            Dim e As TypIntervalos = Me
            e.inPagaProporcionalV = inPagaProporcionalV.Clone()
            e.inPerdeValeTransporte = inPerdeValeTransporte.Clone()
            e.InPerdeTempoServico = InPerdeTempoServico.Clone()
            e.inPerdeFerias = inPerdeFerias.Clone()
            e.inInterrompeFerias = inInterrompeFerias.Clone()
            e.inSuspendeFerias = inSuspendeFerias.Clone()
            e.InPerde13Sal = InPerde13Sal.Clone()
            e.inPagaProporcional = inPagaProporcional.Clone()
            e.inPerdeAdiantamento = inPerdeAdiantamento.Clone()
            e.inPerdeContribSindical = inPerdeContribSindical.Clone()
            e.inGeraVacancia = inGeraVacancia.Clone()
            e.inDeduzHorasTrab = inDeduzHorasTrab.Clone()
            e.inAvaliacao = inAvaliacao.Clone()
            e.cdFGTS = cdFGTS.Clone()
            e.cdFGTSRetorno = cdFGTSRetorno.Clone()
            Return e
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Structure
End Class
