' Lists the measurement types of the current prefeitura's state and converts between a type code
' and its TIPO_MEDICAO_OBRA ID, following the same pattern as the situação repository.
Imports [AS].Comum

Public Class clsTipoMedicaoObraRepository
    Public Shared Function Lista() As clsListaTipoMedicaoObra
        Dim listaTiposDao As List(Of clsTipoMedicaoObra) = clsSQL.EnumeraSql(Of clsTipoMedicaoObra)(New clsTipoMedicaoObra().MontaSqlConsulta()).ToList()

        Dim listaTiposObj As New clsListaTipoMedicaoObra()
        ' Every row is loaded and then filtered in memory by glbPrefeitura.IdUF.
        For Each objDao As clsTipoMedicaoObra In listaTiposDao.Where(Function(x) x.ID_UF = glbPrefeitura.IdUF)
            listaTiposObj.Adiciona(New clsTipoMedicaoObraObj(objDao.CODIGO, objDao.DESCRICAO))
        Next

        Return listaTiposObj
    End Function

    Friend Shared Function RetornaTipoMedicaoPorCodigo(pCodigo As Integer) As Integer
        Return clsSQL.LerValorAsInteger("SELECT ID FROM TIPO_MEDICAO_OBRA WHERE CODIGO = " & pCodigo)
    End Function

    ''' <summary>
    ''' Loads a TIPO_MEDICAO_OBRA row by ID and returns only its code and description.
    ''' </summary>
    Friend Shared Function RetornaSituacaoPorID(pId As Integer) As clsTipoMedicaoObraObj
        Dim objTipoMedicao As New clsTipoMedicaoObra()
        objTipoMedicao.InicializaPorID(pId)

        Return New clsTipoMedicaoObraObj(objTipoMedicao.CODIGO, objTipoMedicao.DESCRICAO)
    End Function
End Class
