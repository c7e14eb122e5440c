' Turns a TipoIdentificadorPessoaEnum value into its display text; the class holds no resources.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Public Class TipoIdentificadorPessoaServico
    Implements ITipoIdentificadorPessoaServico

#Region "Construtores"
    Sub New()
    End Sub
#End Region 'Construtores

#Region "Obter Descrição"
    Public Function ObterDescricao(ParTipoIdentificadorPessoa As TipoIdentificadorPessoaEnum) As String Implements ITipoIdentificadorPessoaServico.ObterDescricao
        ' The text comes from EnumHelper.GetEnumDescription, so it follows whatever description
        ' the enum member carries.
        Return EnumHelper.GetEnumDescription(ParTipoIdentificadorPessoa)
    End Function
#End Region

#Region "Destrutores"
    Public Sub Dispose() Implements IDisposable.Dispose
        'Sem implementacao
        GC.SuppressFinalize(Me)
    End Sub
#End Region 'Destrutores

End Class
