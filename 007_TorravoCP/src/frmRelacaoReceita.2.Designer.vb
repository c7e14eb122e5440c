Partial Class frmRelacaoReceita
    Inherits SUControls.SUForm

End Class
