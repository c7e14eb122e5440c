Imports [AS].Comum

''' <summary>
''' Lookups for the head of a managing unit. Each head record applies from its DATA_INICIO onward.
''' </summary>
Public Class clsTitularUGRepository

    ''' <summary>
    ''' Loads by exact unit and start date through the DAO. There is no nearest-date matching here,
    ''' unlike CarregaTitularPorDataReferencia.
    ''' </summary>
    Public Shared Function CarregaTitular(codigoUG As Short, dataInicio As Date) As clsTitularUG

        Dim ug = New clsDAO_TITULAR_UNIDADE_GESTORA(codigoUG, dataInicio)
        Return New clsTitularUG(ug.ID, ug.CODIGO_UNIDADE_GESTORA, ug.DATA_INICIO, ug.NOME, ug.CPF, ug.EMAIL)

    End Function

    ''' <summary>
    ''' M00135019 - Integração (TCE-SC).
    ''' Retorna uma instância de clsTitularUG com os dados de um registro com dataInicio menor ou igual a dataReferencia.
    ''' Utiliza o registro com maior dataInicio dentro do intervalo.
    ''' Caso não exista registro, retorna Nothing.
    ''' </summary>
    ''' <param name="codigoUG">Código da Unidade Gestora para a busca</param>
    ''' <param name="dataReferencia">Data base para a busca do registro.</param>
    Public Shared Function CarregaTitularPorDataReferencia(codigoUG As Short, dataReferencia As Date) As clsTitularUG

        Dim sql As New clsQuery()

        sql.Append("SELECT T.ID, T.CODIGO_UNIDADE_GESTORA, T.DATA_INICIO, T.NOME, T.CPF, T.EMAIL")
        sql.Append("				FROM TITULAR_UNIDADE_GESTORA T  ")
        sql.Append(String.Format("				WHERE T.CODIGO_UNIDADE_GESTORA = {0}", codigoUG))
        ' The subquery picks the latest DATA_INICIO not after the reference date. For example,
        ' with heads starting in January and in June, a reference date in March returns the
        ' January head. If several rows share that unit and start date, they all match, and only
        ' the first one read is returned.
        sql.Append("				  AND DATA_INICIO = (SELECT TOP 1 DATA_INICIO ")
        sql.Append("									   FROM TITULAR_UNIDADE_GESTORA")
        sql.Append("									   WHERE CODIGO_UNIDADE_GESTORA = T.CODIGO_UNIDADE_GESTORA")
        sql.Append(String.Format("									     AND DATA_INICIO <= {0}", clsSQL.DataToSQL(dataReferencia)))
        sql.Append("									     ORDER BY DATA_INICIO DESC) ")

        sql.Open()

        ' Nothing is returned when no head of the unit started on or before the reference date.
        If sql.Empty Then Return Nothing

        Return New clsTitularUG(sql.Field("ID").AsInteger, sql.Field("CODIGO_UNIDADE_GESTORA").AsShort, sql.Field("DATA_INICIO").AsDate,
                                sql.Field("NOME").AsString, sql.Field("CPF").AsLong, sql.Field("EMAIL").AsString)
    End Function

    ''' <summary>
    ''' Returns the SQL text only, with no ORDER BY, listing every head of the unit.
    ''' </summary>
    Public Shared Function MontaSqlConsultaDataInicio(codigoUG As Short) As String


        Return String.Format("SELECT DATA_INICIO, NOME 
                  FROM TITULAR_UNIDADE_GESTORA
                 WHERE CODIGO_UNIDADE_GESTORA = {0}", codigoUG)


    End Function

    ''' <summary>
    ''' CPF is held as a Long, so leading zeros are not kept. Anything that displays or sends it
    ''' must pad it back to 11 digits.
    ''' </summary>
    Public Class clsTitularUG

        Public Sub New(id As Integer, codigoUg As Short, datainicio As Date, nome As String, cPF As Long, email As String)
            Me.Id = id
            Me.CodigoUg = codigoUg
            Me.DataInicio = datainicio
            Me.Nome = nome
            Me.CPF = cPF
            Me.Email = email
        End Sub
        ''' <summary>
        ''' Id do titular da unidade gestora.
        ''' </summary>
        ''' <value></value>
        Public Property Id As Integer
        ''' <summary>
        ''' Código da unidade gestora.
        ''' </summary>
        ''' <value></value>
        Public Property CodigoUg As Short
        ''' <summary>
        ''' Data de Inicio do Titular da Unidade Gestora.
        ''' </summary>
        ''' <value></value>
        Public Property DataInicio As Date
        ''' <summary>
        ''' Nome Titular da Unidade Gestora.
        ''' </summary>
        ''' <value></value>
        Public Property Nome As String
        ''' <summary>
        ''' CPF do Titular da Unidade Gestora.
        ''' </summary>
        ''' <value></value>
        Public Property CPF As Long
        ''' <summary>
        ''' E-mail do titular da unidade gestora.
        ''' </summary>
        ''' <value></value>
        Public Property Email As String

    End Class

End Class
