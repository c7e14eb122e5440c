Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.subControle
Imports SULibrary.General
Imports GPLibrary.General
Imports SUControls
Imports VBLibrary

Partial Public Class clrRelatorioAdmitidosDemitidos
    Inherits SUControlador

End Class
