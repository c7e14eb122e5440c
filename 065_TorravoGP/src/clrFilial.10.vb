Imports SUControls
Imports SULibrary
Imports SULibrary.SUMDI
Imports SULibrary.WebClient.ASPAlias

Partial Public Class clrFilial
    Inherits SUControlador


End Class
