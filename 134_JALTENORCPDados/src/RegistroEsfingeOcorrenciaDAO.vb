' Builds SQL text by concatenation to insert, update, delete and read rows of the occurrences
' table, and runs each statement through the modSUSQL helpers against the DAODatabase given by the
' caller. Every public method builds its statement in the shared sql field before running it, so
' calls on one instance must not overlap. Text values have their quotes doubled, dates up to the
' 1899 cutoff become NULL, and flags are stored as 0 or -1. Adicionar is the one method that reads
' back a generated key, querying it right after its insert on the same database.
Imports GARMETIX.Financeira
Imports JALTENOR.CP.Dominio
Imports SULibrary
Imports VBLibrary
Imports System.Collections.Generic
Imports System.Data

''' <summary>
''' Data access for FENRETEC_REGISTRO_ESFINGE_OCORRE, the occurrences of a fiscal event record.
''' Every method takes the database to run on from the caller.
''' </summary>
Public Class RegistroEsfingeOcorrenciaDAO
    ''' <summary>
    ''' Each method starts its statement by assigning a string to this field, so no text from an
    ''' earlier call carries over.
    ''' </summary>
    Private sql As New AutoStringBuilder()
    Private recordSet As DAORecordset = Nothing

    ''' <summary>
    ''' Values are appended by position, so the n-th value must match the n-th column above (21 of
    ''' each). A new column has to be added to both lists at the same place. Returns the same object
    ''' with its ID filled in.
    ''' </summary>
    Public Function Adicionar(ByVal obj As RegistroEsfingeOcorrenciaDTO, ByVal parDatabaseIA As DAODatabase) As RegistroEsfingeOcorrenciaDTO
        sql = "INSERT INTO FENRETEC_REGISTRO_ESFINGE_OCORRE "
        sql &= " ( "
        sql &= " ID_FENRETEC_REGISTRO_ESFINGE "
        sql &= " ,ID_FENRETEC_REGISTRO_ESFINGE_CANCELA "
        sql &= " ,CODIGO_CONTROLE_RETORNO "
        sql &= " ,CODIGO_REGISTRO_INFO "
        sql &= " ,ID_FENRETEC_TIPO_OPERACAO "
        sql &= " ,ID_FENRETEC_SITUACAO_TRANSMISSAO "
        sql &= " ,CODIGO_USUARIO "
        sql &= " ,CODIGO_UNIDADE_GESTORA "
        sql &= " ,NUMERO_SEQUENCIA "
        sql &= " ,ID_FUNDAMENTO_LEGAL "
        sql &= " ,ANO_GESTAO_FISCAL "
        sql &= " ,BIMESTRE_GESTAO_FISCAL "
        sql &= " ,ANO_REGISTRO_CONTABIL "
        sql &= " ,MES_REGISTRO_CONTABIL "
        sql &= " ,DATA_HORA_GERACAO "
        sql &= " ,DATA_HORA_TRANSMISSAO "
        sql &= " ,FL_AGUARDANDO_TRANSMISSAO "
        sql &= " ,JSON_ENVIO "
        sql &= " ,CODIGO_STATUS_RETORNO "
        sql &= " ,JSON_RETORNO "
        sql &= " ,JUSTIFICATIVA_ALT_EXC "
        sql &= " ) "
        sql &= " VALUES "
        sql &= " ( "
        sql &= obj.ID_FENRETEC_REGISTRO_ESFINGE & ","
        ' A cancel reference without a value is written as the SQL keyword Null, and one with a
        ' value as its number.
        sql &= IIf(Not obj.ID_FENRETEC_REGISTRO_ESFINGE_CANCELA.HasValue, "Null", obj.ID_FENRETEC_REGISTRO_ESFINGE_CANCELA) & ","
        sql &= "'" & modSULIB.supDuplicaAspas(obj.CODIGO_CONTROLE_RETORNO) & "',"
        sql &= "'" & modSULIB.supDuplicaAspas(obj.CODIGO_REGISTRO_INFO) & "',"
        sql &= obj.ID_FENRETEC_TIPO_OPERACAO & ","
        sql &= obj.ID_FENRETEC_SITUACAO_TRANSMISSAO & ","
        sql &= obj.CODIGO_USUARIO & ","
        sql &= obj.CODIGO_UNIDADE_GESTORA & ","
        sql &= obj.NUMERO_SEQUENCIA & ","
        sql &= obj.ID_FUNDAMENTO_LEGAL & ","
        sql &= obj.ANO_GESTAO_FISCAL & ","
        sql &= obj.BIMESTRE_GESTAO_FISCAL & ","
        sql &= obj.ANO_REGISTRO_CONTABIL & ","
        sql &= obj.MES_REGISTRO_CONTABIL & ","
        sql &= fugAjustaConsultaSQLComData(obj.DATA_HORA_GERACAO) & ","
        sql &= fugAjustaConsultaSQLComData(obj.DATA_HORA_TRANSMISSAO) & ","
        ' True is stored as -1 and False as 0. RetornaIDAguardandoRetorno relies on this when it
        ' tests for -1.
        sql &= IIf(Not obj.FL_AGUARDANDO_TRANSMISSAO, 0, -1) & ","
        ' Apostrophes are removed before the quote-doubling helper runs, so stored JSON never
        ' contains them. Nothing or an empty string is stored as '' rather than NULL.
        sql &= "'" & If(String.IsNullOrEmpty(obj.JSON_ENVIO), "", modSULIB.supDuplicaAspas(obj.JSON_ENVIO.Replace("'", ""))) & "',"
        sql &= IIf(obj.CODIGO_STATUS_RETORNO Is Nothing, "Null", obj.CODIGO_STATUS_RETORNO) & ","
        sql &= "'" & If(String.IsNullOrEmpty(obj.JSON_RETORNO), "", modSULIB.supDuplicaAspas(obj.JSON_RETORNO.Replace("'", ""))) & "',"
        ' Unlike the JSON fields, this value is used with no null check, so it must not be Nothing
        ' when Replace is called on it.
        sql &= "'" & modSULIB.supDuplicaAspas(obj.JUSTIFICATIVA_ALT_EXC.Replace("'", "")) & "'"
        sql &= ") "

        ' On failure this throws a DataException with the helper's last ODBC message. Atualizar
        ' and Remover return False in that case instead.
        If (Not modSUSQL.supExecutaSQL(sql, 0, parDatabaseIA)) Then Throw New DataException(modSUSQL.glbMensagemErroODBC)

        ' The key comes from SELECT @@IDENTITY on the same database straight after the insert, so
        ' no other insert may run there in between.
        obj.ID = CDbl(modSUSQL.supValorSQL("SELECT @@IDENTITY AS ID", 512, parDatabaseIA, "ID", -1))
        Return obj
    End Function

    ''' <summary>
    ''' Any date on or before 30 Dec 1899 becomes the literal NULL. For example, an unset Date
    ''' (Date.MinValue, year 1) is stored as NULL. A later date is formatted by the shared date-time
    ''' helper.
    ''' </summary>
    Private Function fugAjustaConsultaSQLComData(ByVal parValor As Date) As String
        Return If(parValor <= #12/30/1899#, "NULL", Utils.FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parValor))
    End Function

    ''' <summary>
    ''' Rewrites every listed column of the row with key obj.ID and returns the helper's success
    ''' flag. ANO_GESTAO_FISCAL, BIMESTRE_GESTAO_FISCAL, ANO_REGISTRO_CONTABIL and
    ''' MES_REGISTRO_CONTABIL are not in the SET list, so they keep the values written by Adicionar.
    ''' </summary>
    Public Function Atualizar(ByVal obj As RegistroEsfingeOcorrenciaDTO, ByVal parDatabaseIA As DAODatabase) As Boolean
        sql = ""
        sql &= "UPDATE FENRETEC_REGISTRO_ESFINGE_OCORRE SET "
        sql &= " ID_FENRETEC_REGISTRO_ESFINGE = " & obj.ID_FENRETEC_REGISTRO_ESFINGE
        sql &= " ,CODIGO_REGISTRO_INFO = '" & modSULIB.supDuplicaAspas(obj.CODIGO_REGISTRO_INFO) & "'"
        sql &= " ,ID_FENRETEC_TIPO_OPERACAO = " & obj.ID_FENRETEC_TIPO_OPERACAO
        sql &= " ,ID_FENRETEC_SITUACAO_TRANSMISSAO = " & obj.ID_FENRETEC_SITUACAO_TRANSMISSAO
        sql &= " ,CODIGO_CONTROLE_RETORNO = '" & modSULIB.supDuplicaAspas(obj.CODIGO_CONTROLE_RETORNO) & "'"
        sql &= " ,ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = " & IIf(Not obj.ID_FENRETEC_REGISTRO_ESFINGE_CANCELA.HasValue, "Null", obj.ID_FENRETEC_REGISTRO_ESFINGE_CANCELA)
        sql &= " ,CODIGO_USUARIO = " & obj.CODIGO_USUARIO
        sql &= " ,CODIGO_UNIDADE_GESTORA = " & obj.CODIGO_UNIDADE_GESTORA
        sql &= " ,NUMERO_SEQUENCIA = " & obj.NUMERO_SEQUENCIA
        sql &= " ,ID_FUNDAMENTO_LEGAL = " & obj.ID_FUNDAMENTO_LEGAL
        sql &= " ,FL_AGUARDANDO_TRANSMISSAO = " & IIf(Not obj.FL_AGUARDANDO_TRANSMISSAO, 0, -1)
        sql &= " ,JSON_ENVIO = '" & If(String.IsNullOrEmpty(obj.JSON_ENVIO), "", modSULIB.supDuplicaAspas(obj.JSON_ENVIO.Replace("'", ""))) & "'"
        sql &= " ,JUSTIFICATIVA_ALT_EXC = '" & modSULIB.supDuplicaAspas(obj.JUSTIFICATIVA_ALT_EXC.Replace("'", "")) & "'"
        sql &= " ,CODIGO_STATUS_RETORNO = " & IIf(obj.CODIGO_STATUS_RETORNO Is Nothing, "Null", obj.CODIGO_STATUS_RETORNO)
        sql &= " ,DATA_HORA_GERACAO = " & fugAjustaConsultaSQLComData(obj.DATA_HORA_GERACAO)
        sql &= " ,DATA_HORA_TRANSMISSAO = " & fugAjustaConsultaSQLComData(obj.DATA_HORA_TRANSMISSAO)
        sql &= " ,JSON_RETORNO = '" & If(String.IsNullOrEmpty(obj.JSON_RETORNO), "", modSULIB.supDuplicaAspas(obj.JSON_RETORNO.Replace("'", ""))) & "'"
        ' obj.ID must hold the row key, taken from Adicionar or from one of the read methods.
        sql &= " WHERE ID = " & obj.ID

        Return modSUSQL.supExecutaSQL(sql, 0, parDatabaseIA)
    End Function

    ''' <summary>
    ''' Deletes by primary key and reports the helper's success flag instead of throwing.
    ''' </summary>
    Public Function Remover(id As Integer, ByVal parDatabaseIA As DAODatabase) As Boolean
        sql = "DELETE FROM FENRETEC_REGISTRO_ESFINGE_OCORRE WHERE ID = " & id

        Return modSUSQL.supExecutaSQL(sql, 0, parDatabaseIA)
    End Function

    ''' <summary>
    ''' Filters on the situation table's CODIGO column, reached through the join, and not on the
    ''' foreign key itself. The result therefore depends on the code value 1, not on the situation
    ''' row's ID. Returns an empty list when nothing matches.
    ''' </summary>
    Public Function RetornaIDPendentePorRegistroEsfinge(ByVal idRegistroEsfinge As Integer, ByVal parDatabaseIA As DAODatabase) As List(Of Integer)
        sql = "SELECT E.ID FROM FENRETEC_REGISTRO_ESFINGE_OCORRE E "
        sql &= "  INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO S ON S.ID = E.ID_FENRETEC_SITUACAO_TRANSMISSAO "
        sql &= String.Format(" WHERE E.ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge)
        sql &= String.Format(" AND S.CODIGO = {0}", 1S)
        Return modSUSQL.supEnumeraSQL(Of Integer)(sql, 512, parDatabaseIA).ToList()
    End Function

    ''' <summary>
    ''' Returns the IDs of all occurrences of the record, whatever their situation, and an empty
    ''' list when there are none.
    ''' </summary>
    Public Function RetornaListaIDPorRegistroEsfinge(ByVal idRegistroEsfinge As Integer, ByVal parDatabaseIA As DAODatabase) As List(Of Integer)
        sql = "SELECT E.ID "
        sql &= "  FROM FENRETEC_REGISTRO_ESFINGE_OCORRE E "
        sql &= String.Format(" WHERE E.ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge)
        Return modSUSQL.supEnumeraSQL(Of Integer)(sql, 512, parDatabaseIA).ToList()
    End Function

    ''' <summary>
    ''' The filter is on ID_FENRETEC_REGISTRO_ESFINGE, not on the row ID. It returns the newest
    ''' occurrence (the highest ID), or Nothing when there is none.
    ''' </summary>
    Public Function RetornaRegistroEsfingePorID(ByVal idRegistroEsfinge As Integer, ByVal parDatabaseIA As DAODatabase) As RegistroEsfingeOcorrenciaDTO
        sql = "    SELECT TOP 1 E.ID "
        sql &= "          ,E.ID_FENRETEC_REGISTRO_ESFINGE "
        sql &= "          ,E.ID_FENRETEC_REGISTRO_ESFINGE_CANCELA "
        sql &= "          ,E.CODIGO_CONTROLE_RETORNO "
        sql &= "          ,E.CODIGO_REGISTRO_INFO "
        sql &= "          ,E.ID_FENRETEC_TIPO_OPERACAO "
        sql &= "          ,E.ID_FENRETEC_SITUACAO_TRANSMISSAO "
        sql &= "          ,E.CODIGO_USUARIO "
        sql &= "          ,E.CODIGO_UNIDADE_GESTORA "
        sql &= "          ,E.NUMERO_SEQUENCIA "
        sql &= "          ,E.ID_FUNDAMENTO_LEGAL "
        sql &= "          ,E.NR_EMPENHO "
        sql &= "          ,E.ANO_EMISSAO "
        sql &= "          ,E.NUMERO_SEQUENCIA_SUBEMPENHO "
        sql &= "          ,FL_AGUARDANDO_TRANSMISSAO "
        sql &= "          ,E.JSON_ENVIO "
        sql &= "          ,E.CODIGO_STATUS_RETORNO "
        sql &= "          ,E.JSON_RETORNO "
        sql &= "          ,E.JUSTIFICATIVA_ALT_EXC "
        sql &= "          ,E.ANO_GESTAO_FISCAL "
        sql &= "          ,E.BIMESTRE_GESTAO_FISCAL "
        sql &= "          ,E.ANO_REGISTRO_CONTABIL "
        sql &= "          ,E.MES_REGISTRO_CONTABIL "
        sql &= "     FROM FENRETEC_REGISTRO_ESFINGE_OCORRE E "
        sql &= String.Format("   WHERE E.ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge)
        sql &= " ORDER BY E.ID DESC "
        Return modSUSQL.supEnumeraSQL(Of RegistroEsfingeOcorrenciaDTO)(sql, 512, parDatabaseIA).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Keeps only rows stored with the flag True (-1). Only the ID column is selected, so each
    ''' RegistroESfinge returned is filled from ID alone. The record key comes from
    ''' evento.IDTCESCRegistroEsfinge.
    ''' </summary>
    Public Function RetornaIDAguardandoRetorno(ByVal evento As EventoEsfinge, ByVal parDatabaseIA As DAODatabase) As List(Of RegistroESfinge)
        Return modSUSQL.supEnumeraSQL(Of RegistroESfinge)(String.Format(" SELECT ID 
                      FROM FENRETEC_REGISTRO_ESFINGE_OCORRE 
                     WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}
                       AND FL_AGUARDANDO_TRANSMISSAO = -1", evento.IDTCESCRegistroEsfinge), 512, parDatabaseIA).ToList()
    End Function

    ''' <summary>
    ''' When the cancel key is 0, the filter is on the record key. Otherwise it is on the cancel key
    ''' alone, and the record key argument is ignored. For example, record 7, cancel 0, operation 2
    ''' and code "A" give WHERE ID_FENRETEC_REGISTRO_ESFINGE = 7 And ID_FENRETEC_TIPO_OPERACAO = 2
    ''' And (CODIGO_CONTROLE_RETORNO Is NULL Or CODIGO_CONTROLE_RETORNO = 'A').
    ''' </summary>
    Public Function RetornaIDPopulaDTO(ByVal iD_FENRETEC_REGISTRO_ESFINGE As Integer, ByVal iD_FENRETEC_TIPO_OPERACAO As Integer, ByVal cODIGO_CONTROLE_RETORNO As String, iD_FENRETEC_REGISTRO_ESFINGE_CANCELA As Integer, ByVal parDatabaseIA As DAODatabase) As Integer
        sql = "Select ID "
        sql &= "  FROM FENRETEC_REGISTRO_ESFINGE_OCORRE "
        If iD_FENRETEC_REGISTRO_ESFINGE_CANCELA = 0 Then
            sql &= String.Format(" WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}", iD_FENRETEC_REGISTRO_ESFINGE)
        Else
            sql &= String.Format(" WHERE ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = {0}", iD_FENRETEC_REGISTRO_ESFINGE_CANCELA)
        End If
        sql &= String.Format("   And ID_FENRETEC_TIPO_OPERACAO = {0}", iD_FENRETEC_TIPO_OPERACAO)
        ' A stored NULL control code matches any argument. A Nothing argument is compared as '',
        ' and apostrophes in the argument are doubled.
        sql &= String.Format("   And (CODIGO_CONTROLE_RETORNO Is NULL Or CODIGO_CONTROLE_RETORNO = '{0}')", If(cODIGO_CONTROLE_RETORNO, "").Replace("'", "''"))
        Return CInt(modSUSQL.supValorSQL(sql, 512, parDatabaseIA, "ID", -1))
    End Function

    ''' <summary>
    ''' Reads every column of the row with this primary key. FirstOrDefault gives Nothing when no
    ''' row has that ID.
    ''' </summary>
    Public Function RetornaRegistrosPorID(ByVal ID As Integer, ByVal parDatabaseIA As DAODatabase) As RegistroEsfingeOcorrenciaDTO
        sql = "SELECT * "
        sql &= "  FROM FENRETEC_REGISTRO_ESFINGE_OCORRE "
        sql &= String.Format(" WHERE ID = {0}", ID)
        Return modSUSQL.supEnumeraSQL(Of RegistroEsfingeOcorrenciaDTO)(sql, 512, parDatabaseIA).FirstOrDefault()
    End Function

End Class
