Imports SULibrary
Imports SUControls

Partial Public Class clrMovimentoAtoLegal
    Inherits SUControlador

End Class
