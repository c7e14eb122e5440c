Partial Public Class clrImprimeEvento
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' These auto-properties start as Nothing, so each must be assigned a control before any code
    ''' reads its state.
    ''' </summary>
    Public Property chkMostraObs As SUControls.ISUCheckBox
    ''' <summary>
    ''' Each property is typed as a SUControls interface, so any control implementing it can be
    ''' bound here.
    ''' </summary>
    Public Property optNatTodos As SUControls.ISUOptionButton
    Public Property optNatPessoal As SUControls.ISUOptionButton
    Public Property optNatContratual As SUControls.ISUOptionButton
    Public Property optMasculino As SUControls.ISUOptionButton
    Public Property optAmbosSexo As SUControls.ISUOptionButton
    Public Property optImprEvento As SUControls.ISUOptionButton
    Public Property optImprOcorrencia As SUControls.ISUOptionButton
    Public Property picSelecao As SUControls.ISUPictureBox
    Public Property picEvento As SUControls.ISUPictureBox
    Public Property picClassificacao As SUControls.ISUPictureBox
    Public Property optOrdemCodigo As SUControls.ISUOptionButton
    Public Property frmQuebra As SUControls.ISUFrame
    Public Property fraOrdemEvento As SUControls.ISUFrame
    Public Property OptFeminino As SUControls.ISUOptionButton
    Public Property fraEventos As SUControls.ISUFrame
    Public Property optEventoTodos As SUControls.ISUOptionButton
    Public Property optApresEvento As SUControls.ISUOptionButton
    Public Property frmImpressao As SUControls.ISUFrame
End Class
