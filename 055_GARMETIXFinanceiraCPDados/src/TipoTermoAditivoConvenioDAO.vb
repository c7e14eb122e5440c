' Inserts and reads TIPO_TERMO_ADITIVO_CONVENIO rows, which carry both an ID and a CODIGO, so a
' record can be fetched by either key. Reads run on the caller's DAODatabase through supEnumeraSQL
' and return the first match or the default. ObterSQLConsulta only builds a listing query for the
' caller to run.
Imports System.Linq
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class TipoTermoAditivoConvenioDAO
    Implements ITipoTermoAditivoConvenioDAO

    ''' <summary>
    ''' Releases nothing, since the class has no fields; it only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parTipoTermo As TipoTermoAditivoConvenio, parDataBasePPA As DAODatabase) As Boolean Implements ITipoTermoAditivoConvenioDAO.Adicionar
        Dim sSQL As String

        ' Id and Codigo are separate values, both taken from the object, and only the description
        ' goes through the string helper.
        sSQL = "INSERT INTO TIPO_TERMO_ADITIVO_CONVENIO" _
             & "(" _
             & "    ID " _
             & "  , CODIGO" _
             & "  , DESCRICAO" _
             & ")" _
             & " VALUES " _
             & "(" _
             & "   " & parTipoTermo.Id _
             & " , " & parTipoTermo.Codigo _
             & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parTipoTermo.Descricao) _
             & ")"

        Return supExecutaSQL(sSQL, 512, parDataBasePPA)
    End Function

    Public Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As TipoTermoAditivoConvenio Implements ITipoTermoAditivoConvenioDAO.ObterPorCodigo
        Dim sSQL As String

        ' The table has no validity date, so if several rows share a code, the first row the query
        ' returns is kept.
        sSQL = " SELECT * FROM TIPO_TERMO_ADITIVO_CONVENIO" _
             & " WHERE CODIGO = " & parCodigo

        Return supEnumeraSQL(Of TipoTermoAditivoConvenio)(sSQL, 512, parDataBasePPA).FirstOrDefault()
    End Function

    Public Function ObterPorID(parID As Integer, parDataBasePPA As DAODatabase) As TipoTermoAditivoConvenio Implements ITipoTermoAditivoConvenioDAO.ObterPorID
        Dim sSQL As String

        sSQL = " SELECT * FROM TIPO_TERMO_ADITIVO_CONVENIO" _
             & " WHERE ID = " & parID

        Return supEnumeraSQL(Of TipoTermoAditivoConvenio)(sSQL, 512, parDataBasePPA).FirstOrDefault()
    End Function

    Public Function ObterSQLConsulta() As String Implements ITipoTermoAditivoConvenioDAO.ObterSQLConsulta
        Dim sSQL As String

        ' The query selects only ID, CODIGO and DESCRICAO, sorted by description, and the string
        ' is returned without being run.
        sSQL = " SELECT ID, CODIGO, DESCRICAO" _
             & "  FROM TIPO_TERMO_ADITIVO_CONVENIO" _
             & " ORDER BY DESCRICAO"

        Return sSQL
    End Function

End Class
