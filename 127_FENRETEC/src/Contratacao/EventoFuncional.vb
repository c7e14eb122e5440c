Namespace Contratacao
''' <summary>
''' DAO criado especificamente para este arquivo de Integração com o TCE-JALTENOR
''' acessar a tabela dos JALTENOR.AR
''' </summary>
''' <remarks></remarks>
Public Class EventoFuncional

#Region "Base Properties"

    ''' <summary>
    ''' Filled by name from the aliases in EventoFuncionalDAO, so renaming a property breaks the
    ''' mapping.
    ''' </summary>
    Public Property CdMatricula As Int32
    Public Property SqContrato As Int32
    Public Property DsOcorrencia As String


#End Region

End Class
End Namespace
