Partial Class frmFormatacaoArquivoDirf
    Inherits Torravo.GP.frmBase

    Public WithEvents cmdTrailer As SUControls.SUCommandButton
    Public WithEvents txtNrRegistrosTrailer As SUControls.SUMask
    Public WithEvents txtNrRegistrosDetalhe As SUControls.SUMask
    Public WithEvents txtNrRegistrosHeader As SUControls.SUMask
    Public WithEvents txtdsArquivo As SUControls.SUMask
    Public WithEvents txtNrTamanhoRegistro As SUControls.SUMask
    Public WithEvents txtdsFormatacao As SUControls.SUMask
    Public WithEvents cmdHeader As SUControls.SUCommandButton
    Public WithEvents cmdDetalhe As SUControls.SUCommandButton
    Public WithEvents mskCdFormatacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblBanco_003 As SUControls.SULabel
    Public WithEvents lblBanco_002 As SUControls.SULabel
    Public WithEvents lblBanco_001 As SUControls.SULabel
    Public WithEvents lblBanco_000 As SUControls.SULabel
End Class
