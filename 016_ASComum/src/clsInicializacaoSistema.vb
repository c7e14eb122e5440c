''' <summary>
''' Initializes glbSistema with no system selected, then glbPrefeitura, and sets the temporary
''' property RelatorioNaoModal to True.
''' </summary>
Public Class clsInicializacaoSistema
    Public Shared Sub Inicializa()

        Call modXLIB.glbSistema.Inicializa(Nothing, enuSistemas.Nenhum, Nothing)
        Call modXLIB.glbPrefeitura.Inicializa()

        glbGenericas.PropriedadeTemporaria("RelatorioNaoModal") = True

    End Sub
End Class
