''' <summary>
''' Holds an error-number constant and a helper that re-raises a caught VB error unchanged, except
''' that it names parProcedimento as the source.
''' </summary>
Module modASComponentes

#Region "Declaracoes..."

    Public Const CONST_ERRO_ASGRIDPAGINADA As Integer = 65500

#End Region

#Region "Funcoes..."

    Public Sub sugTrataErroASComponentes(ByVal parErro As ErrObject, ByVal parProcedimento As String)
        Err.Raise(parErro.Number, parProcedimento, parErro.Description, parErro.HelpFile, parErro.HelpContext)
    End Sub

#End Region

End Module
