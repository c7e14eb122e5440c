#Region " Imports "
Imports SulLibrary
Imports SulLibrary.SUExcecoes
#End Region

Partial Public Class clrCargo
    Inherits SUControlador

#Region " Interface "

#End Region

End Class
