Partial Class clrBoletimVariavel
    Inherits SULibrary.SUControlador

    Public WithEvents tgrBoletim_001 As SUControls.ISUGrid
    Public WithEvents panPagina2 As SUControls.ISUPictureBox
    Public WithEvents tgrBoletim_002 As SUControls.ISUGrid
    Public WithEvents panPagina3 As SUControls.ISUPictureBox
    Public WithEvents tgrBoletim_003 As SUControls.ISUGrid
    Public WithEvents panPagina4 As SUControls.ISUPictureBox
    Public WithEvents tgrBoletim_004 As SUControls.ISUGrid
    Public WithEvents panPagina5 As SUControls.ISUPictureBox
    Public WithEvents tgrBoletim_005 As SUControls.ISUGrid
    Public WithEvents panPagina6 As SUControls.ISUPictureBox
    Public WithEvents tgrBoletim_006 As SUControls.ISUGrid
    Public WithEvents lblMensagem As SUControls.ISULabel
End Class
