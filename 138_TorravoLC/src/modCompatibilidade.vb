''' <summary>
''' Returns the nmMunicipio field of the module-level glbPrefeitura object, read fresh on each call.
''' </summary>
Public Module modCompatibilidade

    Public Function ProcuraPrefeitura() As String
        Return Global.[AS].Comum.modXLIB.glbPrefeitura.nmMunicipio
    End Function

End Module
