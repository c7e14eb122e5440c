Partial Public Class clrParametrosComprovanteLaser
    Inherits SULibrary.SUControlador

    Public WithEvents cmdOrigemDestino As SUControls.ISUCommandButton

    Public WithEvents cmdPrimeiraFormatacao As SUControls.ISUCommandButton

    Public WithEvents cmdProximaFormatacao As SUControls.ISUCommandButton

    Public WithEvents cmdUltimaFormatacao As SUControls.ISUCommandButton

    Public WithEvents Pagina1 As SUControls.ISUPictureBox

    Public WithEvents Pagina2 As SUControls.ISUPictureBox
End Class
