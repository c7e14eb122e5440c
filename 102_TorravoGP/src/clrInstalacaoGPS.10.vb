Partial Public Class clrInstalacaoGPS
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Declared as a property, not WithEvents, so Handles clauses cannot bind its events;
    ''' handlers need AddHandler.
    ''' </summary>
    Public Property EnviarFAPCheckBox As SUControls.ISUCheckBox

End Class
