Partial Class clrCadastraAtoLegal
    Inherits SULibrary.SUControlador

    Public WithEvents lblApuracao As SUControls.ISULabel

    Public WithEvents msknrDias As SUControls.ISUMask

    Public WithEvents msknrOcor As SUControls.ISUMask

    Public WithEvents cmdConsultaTipoMovEspec2 As SUControls.ISUCommandButton

    Public WithEvents txtCdMatricula As SUControls.ISUMask

    Public WithEvents cmdConsultaTipoMovEspecTab As SUControls.ISUCommandButton

    Public WithEvents cmdDocumentoLegal As SUControls.ISUCommandButton

    Public WithEvents mskcdCargo As SUControls.ISUMask

    Public WithEvents mskCdVerba As SUControls.ISUMask

    Public WithEvents mskcdAtoPessoal As SUControls.ISUMask

    Public WithEvents mskcdTabela As SUControls.ISUMask

    Public WithEvents lbldsTabela As SUControls.ISULabel

    Public WithEvents mskCdFundamentacao As SUControls.ISUMask

    Public WithEvents txtDsDocumento As SUControls.ISUMask

    Public WithEvents mskcdTipoEfetividade As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents txtPercent As SUControls.ISUMask

    Public WithEvents txtValor As SUControls.ISUMask

    Public WithEvents fraTabela As SUControls.ISUFrame

    Public WithEvents tgrTabela As SUControls.ISUGrid

    Public WithEvents fraPessoa As SUControls.ISUFrame

    Public WithEvents txtNmFuncionario As SUControls.ISUMask

    Public WithEvents mskSqContrato As SUControls.ISUMask

    Public WithEvents lblDataFim As SUControls.ISULabel

End Class
