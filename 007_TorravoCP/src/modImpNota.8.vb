' Reports whether a form has a given print field configured by running an existence query against
' the ConfiguracaoFormulario table.
Partial Public Module modImpNota

    Private Function FunCodigoImpressaoConfigurado(ByVal parConfigFormulario As Int16, ByVal parCodigoCampo As CodigoCampoFormatacaoFormulario) As Boolean
        ' The match also filters on the module-level locUGConfigFormulario value, so that value
        ' must be set before this is called; the field enum enters the query through GetHashCode.
        FunCodigoImpressaoConfigurado = SULibrary.modSUSQL.supExisteSQL("SELECT TOP 1 1 FROM ConfiguracaoFormulario " _
                             & String.Format(" WHERE idFormularioGerador = {0}", parConfigFormulario) _
                             & String.Format("   AND cdUnidadeGestora = {0}", locUGConfigFormulario) _
                             & String.Format("   AND cdCampoGerador = {0}", parCodigoCampo.GetHashCode), 512, glbDataBaseCPODBC)

    End Function

End Module
