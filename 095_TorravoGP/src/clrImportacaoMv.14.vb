' Adds two picture-box fields to this partial controller class, declared WithEvents so Handles
' clauses can bind their events.
Imports SUControls
Imports GARMETIX.GP.Utils

Partial Public Class clrImportacaoMv
    Inherits SULibrary.SUControlador

    Public WithEvents Pagina1 As SUControls.ISUPictureBox
    Public WithEvents Pagina2 As SUControls.ISUPictureBox

End Class
