Partial Public Class clrOperadoraConvenioSaude2
    Inherits SULibrary.SUControlador

    Public WithEvents AnsMask As SUControls.ISUMask
    Public WithEvents optMensValor As SUControls.ISUOptionButton
    Public WithEvents optMensPerc As SUControls.ISUOptionButton
    Public WithEvents Pagina2 As SUControls.ISUPictureBox
    Public WithEvents Pagina3 As SUControls.ISUPictureBox
    Public WithEvents fraVerba As SUControls.ISUFrame
    Public WithEvents ocxFocuslessButton1 As SUControls.ISUCommandButton
    Public WithEvents fraMensPerc As SUControls.ISUFrame
    Public WithEvents Pagina1 As SUControls.ISUPictureBox
    Public WithEvents TrueGrid1 As SUControls.ISUGrid
    Public WithEvents fraPlano As SUControls.ISUFrame
End Class
