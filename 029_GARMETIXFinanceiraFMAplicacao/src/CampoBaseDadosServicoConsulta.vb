Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Partial Public Class CampoBaseDadosServico

    ''' <summary>
    ''' O campo da base de dados do código; Nothing quando não está cadastrado.
    ''' </summary>
    Public Function Obter(ByVal parCodigo As CamposFormatacaoOB, ByVal parDataBasePPA As DAODatabase) As CampoBaseDadosViewModel Implements ICampoBaseDadosServico.Obter
        Dim campoBaseDados As CampoBaseDados = campoBaseDadosDao.Obter(CShort(parCodigo), parDataBasePPA)
        If campoBaseDados Is Nothing Then Return Nothing
        Return AutoMapper.Mapper.Map(Of CampoBaseDados, CampoBaseDadosViewModel)(campoBaseDados)
    End Function

End Class
