' Persists the EFD-REINF configuration: the obligation start date, the environment id, and the
' production and query URLs, each in a normal and a restricted variant. Adicionar inserts a row
' and copies the generated key back through its ByRef argument, and Atualizar rewrites the same
' six columns by Id. Obter reads them back along with developer and contact columns
' (NR_CNPJ_DESENV through DS_EMAIL) that neither write method touches. Dates and strings pass
' through ToSqlComData and ToSqlComString before formatting, while the environment id and the key
' go in as plain numbers.
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class ParametroEFDReinfDAO
    Implements IParametroEFDReinfDAO, IDisposable

#Region "CRUD Métodos Públicos"

    ''' <summary>
    ''' Only suppresses finalization; the class has no fields, and each call works on the
    ''' DAODatabase it is given.
    ''' </summary>
    Public Sub Dispose() Implements IParametroEFDReinfDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(ByRef parParametroEFDReinf As ParametroEFDReinf, parDataBasePPA As DAODatabase) As Boolean Implements IParametroEFDReinfDAO.Adicionar

        Dim sql As String

        ' Column order in the list matches the argument order {0} to {5}, so adding a column means
        ' adding both a placeholder and an argument in the same position.
        sql = String.Format("INSERT INTO PARAMETRO_EFD_REINF
                    (
                     DT_INICIO_OBRIG 
                    ,ID_AMBIENTE 
                    ,DS_URL_PRODUCAO 
                    ,DS_URL_PRODUCAO_RES 
                    ,DS_URL_CONSULTA 
                    ,DS_URL_CONSULTA_RES
                    )
                VALUES 
                    (
                      {0} 
                     ,{1} 
                     ,{2} 
                     ,{3} 
                     ,{4} 
                     ,{5} 
                   )",
                       parParametroEFDReinf.Data_Inicial_Obrigacao.ToSqlComData,
                       parParametroEFDReinf.Id_Ambiente,
                       parParametroEFDReinf.Descricao_Url_Producao.ToSqlComString,
                       parParametroEFDReinf.Descricao_Url_Producao_Restrita.ToSqlComString,
                       parParametroEFDReinf.Descricao_Url_Consulta.ToSqlComString,
                       parParametroEFDReinf.Descricao_Url_Consulta_Restrita.ToSqlComString
                       )

        ' On failure the insert throws a DataException with glbMensagemErroODBC instead of
        ' returning False.
        If Not supExecutaSQL(sql, 640, parDataBasePPA) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

        ' The new key is read with @@IDENTITY on the same database right after the insert and
        ' written to the caller's object.
        parParametroEFDReinf.Id = supValorSQL("SELECT @@IDENTITY AS ID", 512, parDataBasePPA, "ID", -1)

        Return True

    End Function

    Public Function Atualizar(parParametroEFDReinf As ParametroEFDReinf, parDataBasePPA As DAODatabase) As Boolean Implements IParametroEFDReinfDAO.Atualizar
        Dim sql As String

        ' The WHERE uses the object's Id, so an object that was never saved or loaded matches no
        ' row.
        sql = String.Format("UPDATE PARAMETRO_EFD_REINF SET 
                     DT_INICIO_OBRIG = {0} 
                     ,ID_AMBIENTE = {1} 
                     ,DS_URL_PRODUCAO = {2} 
                     ,DS_URL_PRODUCAO_RES = {3} 
                     ,DS_URL_CONSULTA = {4} 
                     ,DS_URL_CONSULTA_RES = {5} 
                  WHERE ID = {6}",
                   parParametroEFDReinf.Data_Inicial_Obrigacao.ToSqlComData,
                      parParametroEFDReinf.Id_Ambiente,
                      parParametroEFDReinf.Descricao_Url_Producao.ToSqlComString,
                      parParametroEFDReinf.Descricao_Url_Producao_Restrita.ToSqlComString,
                      parParametroEFDReinf.Descricao_Url_Consulta.ToSqlComString,
                      parParametroEFDReinf.Descricao_Url_Consulta_Restrita.ToSqlComString,
                    parParametroEFDReinf.Id)

        ' Unlike Adicionar, a failed update is reported as a False return and not as an exception,
        ' so callers must check it.
        Atualizar = supExecutaSQL(sql, 512, parDataBasePPA)

    End Function

#End Region

#Region "Métodos Públicos"

    Public Function Obter(parId As Integer, parDatabasePPA As DAODatabase) As ParametroEFDReinf Implements IParametroEFDReinfDAO.Obter
        Dim lSql As String

        lSql = "SELECT ID
                        , DT_INICIO_OBRIG
                        , ID_AMBIENTE 
                        , DS_URL_PRODUCAO 
                        , DS_URL_PRODUCAO_RES 
                        , DS_URL_CONSULTA 
                        , DS_URL_CONSULTA_RES 
                        , NR_CNPJ_DESENV 
                        , NM_RAZAO_SOCIAL 
                        , NM_CONTATO
                        , NR_TELEFONE 
                        , DS_EMAIL 
                   FROM PARAMETRO_EFD_REINF"

        ' An id of zero or less leaves the query without a WHERE, and Obter then returns the first
        ' row of the whole table; a positive id narrows it to that row.
        If parId > 0 Then
            lSql = lSql & String.Format(" WHERE ID = {0}", parId)
        End If

        ' Nothing is returned when no row matches.
        Return supEnumeraSQL(Of ParametroEFDReinf)(lSql, 512, parDatabasePPA).FirstOrDefault
    End Function

#End Region

End Class
