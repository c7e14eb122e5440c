Imports SUControls
Imports SULibrary

Partial Public Class clrPessoa
    Inherits SUControlador

End Class
