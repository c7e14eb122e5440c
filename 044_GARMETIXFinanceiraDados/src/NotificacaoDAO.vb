' Records and reads notifications in the Notificacao table, one SQL statement per method, on a
' DAODatabase the caller supplies. Adicionar builds an INSERT from a Notificacao object.
' ExisteNotificacao checks whether an id exists. ObterUltimaNotificacaoInserida reads back the
' newest row for a host name and maps it into a Notificacao. Values are joined into the SQL text,
' with strings and dates passed through FormatacaoStrings helpers. No connection or recordset is
' kept between calls.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports GARMETIX.Financeira.Utils

Public Class NotificacaoDAO
    Implements INotificacaoDAO

    ''' <summary>
    ''' The two cdFinalizaId checks must use the same test, or the column list and the VALUES list
    ''' go out of step. For example, cdFinalizaId = 0 gives six columns and six values; 7 gives
    ''' seven of each.
    ''' </summary>
    Function Adicionar(parNotificacao As Notificacao, parDataBasePPA As DAODatabase) As Boolean Implements INotificacaoDAO.Adicionar
        Dim strSQL As String

        strSQL = "INSERT INTO Notificacao ("
        strSQL += "dsHostName, "
        strSQL += "inTipo,"
        strSQL += "dsTitulo,"
        strSQL += "dsTexto,"
        If parNotificacao.cdFinalizaId > 0 Then
            strSQL += "cdFinalizaId,"
        End If
        strSQL += "dtCadastroData,"
        strSQL += "DS_USUARIO"
        strSQL += ") VALUES ("
        strSQL += FormatacaoStrings.fugAjustaConsultaSQLComString(parNotificacao.dsHostName)
        strSQL += "," & parNotificacao.inTipo
        strSQL += "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parNotificacao.dsTitulo)
        strSQL += "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parNotificacao.dsTexto)
        If parNotificacao.cdFinalizaId > 0 Then
            strSQL += "," & CStr(parNotificacao.cdFinalizaId)
        End If
        ' The date goes through the date-and-time helper, not the string helper, so the same value
        ' is not formatted the same way as the text fields.
        strSQL += "," & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parNotificacao.dtCadastroData)
        strSQL += "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parNotificacao.ds_Usuario)
        strSQL += ")"

        Return supExecutaSQL(strSQL, 512, parDataBasePPA)
    End Function

    Function ExisteNotificacao(parID As Long, parDataBasePPA As DAODatabase) As Boolean Implements INotificacaoDAO.ExisteNotificacao
        Dim sql As String

        ' Selecting the constant 1 with TOP 1 only tests whether the row exists, without reading
        ' any of its columns.
        sql = "SELECT TOP 1 1 FROM Notificacao WHERE id = " & parID

        Return supExisteSQL(sql, 512, parDataBasePPA)
    End Function

    Function ObterUltimaNotificacaoInserida(parHostName As String, parDataBasePPA As DAODatabase) As Notificacao Implements INotificacaoDAO.ObterUltimaNotificacaoInserida
        Dim strSQL As String
        Dim rs As DAORecordset
        Dim Notificacao As Notificacao

        rs = Nothing
        ' The newest row is taken as the one with the highest id for this host, so this depends on
        ' ids growing as rows are inserted.
        strSQL = "SELECT TOP 1 * "
        strSQL += "  FROM Notificacao"
        strSQL += " WHERE dsHostName = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parHostName)
        strSQL += " ORDER BY id DESC"

        ' Returns Nothing both when the query fails and, further down, when no row matches, so
        ' callers cannot tell the two apart.
        If Not supConsultaSQL(strSQL, 512, parDataBasePPA, rs) Then
            ObterUltimaNotificacaoInserida = Nothing
            Exit Function
        End If

        If Not rs.EOF Then
            With rs
                Notificacao = New Notificacao(.Fields("ID").Value,
                                              .Fields("dsHostName").Value,
                                              .Fields("inTipo").Value,
                                              .Fields("dsTitulo").Value,
                                              .Fields("dsTexto").Value,
                                              .Fields("cdFinalizaID").Value,
                                              .Fields("dtCadastroData").Value,
                                              .Fields("ds_Usuario").Value
                                              )
                ' The recordset is closed before returning on the found branch and on the empty
                ' branch, so neither path leaves it open.
                rs.Close()
                Return Notificacao
            End With
        Else
            rs.Close()
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Only suppresses finalization; the class holds no fields to release.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
