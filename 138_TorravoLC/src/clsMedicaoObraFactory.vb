''' <summary>
''' Converts between the clsMedicaoObraObj value object and the clsMedicaoObra persistence record,
''' copying fields one to one. The measurement type is translated through
''' clsTipoMedicaoObraRepository in both directions. Loading looks the type up by its ID, and saving
''' looks up the ID from the type's Codigo.
''' </summary>
Public Class clsMedicaoObraFactory

    Public Shared Function InstanciaValueObject(ByVal pId As Integer, ByVal pCodigo As Integer, ByVal pTipoMedicaoObra As clsTipoMedicaoObraObj, ByVal pDescricaoTipoMedicao As String, ByVal pDescricao As String, ByVal pData As Date, ByVal pDataInicio As Date, ByVal pDataFim As Date, ByVal pValor As Decimal) As clsMedicaoObraObj
        InstanciaValueObject = New clsMedicaoObraObj
        InstanciaValueObject.Id = pId
        InstanciaValueObject.Codigo = pCodigo
        InstanciaValueObject.TipoMedicaoObra = pTipoMedicaoObra
        InstanciaValueObject.DescricaoTipoMedicao = pDescricaoTipoMedicao
        InstanciaValueObject.Descricao = pDescricao
        InstanciaValueObject.Data = pData
        InstanciaValueObject.DataInicio = pDataInicio
        InstanciaValueObject.DataFim = pDataFim
        InstanciaValueObject.Valor = pValor
    End Function

    ''' <summary>
    ''' Fetches the type object with RetornaSituacaoPorID using ID_TIPO_MEDICAO_OBRA, then delegates
    ''' to the field-by-field overload.
    ''' </summary>
    Public Shared Function InstanciaValueObject(ByVal pObjeto As clsMedicaoObra) As clsMedicaoObraObj
        Return InstanciaValueObject(pObjeto.ID, pObjeto.CODIGO, clsTipoMedicaoObraRepository.RetornaSituacaoPorID(pObjeto.ID_TIPO_MEDICAO_OBRA), pObjeto.DESCRICAO_TIPO_MEDICAO, pObjeto.DESCRICAO, _
                                     pObjeto.DATA, pObjeto.DATA_INICIO, pObjeto.DATA_FIM, pObjeto.VALOR)
    End Function

    ''' <summary>
    ''' pIdObra supplies the owning record's ID, because the value object does not carry it.
    ''' </summary>
    Public Shared Function InstanciaDao(ByVal pObjeto As clsMedicaoObraObj, ByVal pIdObra As Integer) As clsMedicaoObra
        InstanciaDao = New clsMedicaoObra
        InstanciaDao.ID = pObjeto.Id
        InstanciaDao.CODIGO = pObjeto.Codigo
        InstanciaDao.DATA = pObjeto.Data
        InstanciaDao.DATA_FIM = pObjeto.DataFim
        InstanciaDao.DATA_INICIO = pObjeto.DataInicio
        ' DATA_CADASTRO is stamped with the current time on every conversion instead of being
        ' copied from the value object.
        InstanciaDao.DATA_CADASTRO = Now
        InstanciaDao.DESCRICAO = pObjeto.Descricao
        InstanciaDao.DESCRICAO_TIPO_MEDICAO = pObjeto.DescricaoTipoMedicao
        ' TipoMedicaoObra must be set, because its Codigo is read here. The repository turns that
        ' code back into the stored type ID.
        InstanciaDao.ID_TIPO_MEDICAO_OBRA = clsTipoMedicaoObraRepository.RetornaTipoMedicaoPorCodigo(pObjeto.TipoMedicaoObra.Codigo)
        InstanciaDao.ID_OBRA = pIdObra
        InstanciaDao.VALOR = pObjeto.Valor
    End Function

End Class
