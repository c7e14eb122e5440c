' Gives this controller, built on the library's controller base, three independent read-write
' picture-box references.
Partial Public Class clrImprimeEvento
    Inherits SULibrary.SUControlador

    Public Property picSelecao As SUControls.ISUPictureBox
    Public Property picEvento As SUControls.ISUPictureBox
    Public Property picClassificacao As SUControls.ISUPictureBox
End Class
