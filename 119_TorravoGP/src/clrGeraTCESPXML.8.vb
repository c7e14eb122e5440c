' Adds a Friend structure to the controller's partial class that pairs two Short code values.
Imports GP.Comum
Imports SUControls
Imports VBLibrary

Partial Public Class clrGeraTCESPXML
    Inherits SULibrary.SUControlador

#Region " Windows Form Designer generated code "

#End Region

    Friend Structure typVerbasVinculo
        Public cdVerbaAdto As Short
        Public cdVerbaAnual As Short
    End Structure

End Class
