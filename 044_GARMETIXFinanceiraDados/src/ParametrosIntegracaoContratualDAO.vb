' Persists the single contract-integration parameter record and its XML backup by building SQL
' strings and running them on the DAODatabase the caller supplies. Every write goes through
' supExecutaSQL, and a False result becomes a DataException carrying glbMensagemErroODBC, so
' callers see failures as exceptions rather than as return values. Obter reads the parameter table
' back and returns only its first row, or Nothing.
Imports System.String
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.extDAORecordset
Imports SULibrary.modSUSQL
Public Class ParametrosIntegracaoContratualDAO
    Implements IParametrosIntegracaoContratualDAO

    ''' <summary>
    ''' Status is written with CStr of the enum, which gives its numeric value, and HASH is embedded
    ''' through ToSqlComString. No ID column is listed, so this insert never sets it.
    ''' </summary>
    Public Sub Adicionar(parametro As ParametroIntegracaoContrato, dataBasePPA As VBLibrary.DAODatabase) Implements IParametrosIntegracaoContratualDAO.Adicionar
        Dim consulta As String

        consulta = _
        "" & _
        " INSERT INTO PARAMETROS_INTEGRACAO_CONTRATUAL (STATUS, HASH) " & _
        " VALUES " & _
        "(" & _
        CStr(parametro.Status) & "," & _
        parametro.HASH.ToSqlComString &
        ")"
        If Not supExecutaSQL(consulta, 128, dataBasePPA) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

    End Sub

    Public Sub Atualizar(parametro As ParametroIntegracaoContrato, dataBasePPA As VBLibrary.DAODatabase) Implements IParametrosIntegracaoContratualDAO.Atualizar
        Dim consulta As String

        ' Unlike Adicionar, the status is mapped explicitly here: Ativo becomes 1 and any other
        ' status becomes 0.
        consulta = _
            "" & _
            " UPDATE PARAMETROS_INTEGRACAO_CONTRATUAL " & _
            " SET STATUS = " & CStr(If(parametro.Status = StatusIntegracaoContrato.Ativo, 1, 0)) & _
            ",HASH = " & parametro.HASH.ToSqlComString

        If Not supExecutaSQL(consulta, 128, dataBasePPA) Then
            Throw New DataException(glbMensagemErroODBC)
        End If
    End Sub

    Public Function Obter(dataBasePPA As VBLibrary.DAODatabase) As ParametroIntegracaoContrato Implements IParametrosIntegracaoContratualDAO.Obter
        ' Declared outside the Try so that the Finally block can close whatever recordset
        ' supConsultaSQL handed back, including when the query fails and an exception is thrown.
        Dim objBDRecordset As VBLibrary.DAORecordset = Nothing

        Try

            If Not (supConsultaSQL("SELECT * FROM PARAMETROS_INTEGRACAO_CONTRATUAL", 128, dataBasePPA, objBDRecordset)) Then
                Throw New DataException(glbMensagemErroODBC)
            End If
            ' FirstOrDefault is evaluated as part of the Return, before Finally closes the
            ' recordset, so the row is read while the recordset is still open. An empty table
            ' yields Nothing.
            Return objBDRecordset.AsEnumerable(Of ParametroIntegracaoContrato).FirstOrDefault


        Finally
            If objBDRecordset IsNot Nothing Then
                objBDRecordset.Close()
            End If
        End Try

    End Function
    Public Sub AdicionarBackup(ByVal parParametro As ParametroIntegracaoContratoBackup, ByVal parDatabasePPA As VBLibrary.DAODatabase) Implements IParametrosIntegracaoContratualDAO.AdicionarBackup
        Dim consulta As String

        consulta = _
        "INSERT INTO PARAMETROS_INTEGRACAO_CONTRATUAL_BACKUP" & _
           "("
        ' The backup's ID comes from the caller's object and is written as given, so
        ' AtualizarBackup can later find the row by that same value.
        consulta &= _
        "     ID" & _
        "   , XML" & _
        ")" & _
        " VALUES " & _
        "(" & _
        "   " & CStr(parParametro.Id) & _
        " , " & fugAjustaConsultaSQLComString((parParametro.XML)) & _
        ")"

        If Not supExecutaSQL(consulta, 128, parDatabasePPA) Then
            Throw New DataException(glbMensagemErroODBC)
        End If
    End Sub

    Public Sub AtualizarBackup(ByVal parParametro As ParametroIntegracaoContratoBackup, ByVal parDatabasePPA As VBLibrary.DAODatabase) Implements IParametrosIntegracaoContratualDAO.AtualizarBackup
        Dim consulta As String

        ' Only the XML column changes. The WHERE clause appended below picks the row by the
        ' backup's Id.
        consulta = "UPDATE PARAMETROS_INTEGRACAO_CONTRATUAL_BACKUP" & _
            " SET " & _
            "   XML = " & fugAjustaConsultaSQLComString((parParametro.XML))

        consulta &= _
            " WHERE ID = " & CStr(parParametro.Id)

        If Not supExecutaSQL(consulta, 128, parDatabasePPA) Then
            Throw New DataException(glbMensagemErroODBC)
        End If
    End Sub
End Class
