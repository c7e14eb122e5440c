' Adds and removes a process's favourite marks in PROCESSO_FAVORITO by building SQL text from
' numeric arguments and running it with supExecutaSQL. Each change is then recorded as a one-row
' log through supLogRemoto under "LC_ProcessoFavorito". Errors are shown in a message box instead
' of being thrown, and the Boolean result tells the caller whether the statement ran.
Imports SULibrary
Imports VBLibrary

Public Class clsProcessoFavorito

  ''' <summary>
  ''' A shared SQL buffer; each method rebuilds it from a fresh string, so no text carries over
  ''' between calls.
  ''' </summary>
  Dim locSQL As String
  Public Sub New()

    locSQL = ""

  End Sub

  ''' <summary>
  ''' When pcdUsuario is 0 or less, the user filter is left out and the process's favourite is
  ''' removed for every user; Exclui(15, year) deletes where NR_PROCESSO = 15 and DT_ANO_PROCESSO
  ''' matches year.
  ''' </summary>
  Public Function Exclui(ByVal pNrProcesso As Integer, ByVal pdtAnoProcesso As Short, Optional ByVal pcdUsuario As Integer = 0) As Boolean
    Try

      Exclui = False

      locSQL = "DELETE PROCESSO_FAVORITO "
      locSQL = locSQL & " WHERE NR_PROCESSO = " & pNrProcesso
      locSQL = locSQL & " AND DT_ANO_PROCESSO = " & pdtAnoProcesso

      If pcdUsuario > 0 Then locSQL = locSQL & " AND CD_USUARIO = " & pcdUsuario

      supExecutaSQL(locSQL, 0, Nothing)

      ' The log result is not checked, so a failed log still leaves the return value True.
      Call LOG("Exclusão", pNrProcesso, pdtAnoProcesso, pcdUsuario)

      Exclui = True

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try
  End Function

  ''' <summary>
  ''' Inserts one row, with values given in the column order year, process number, user.
  ''' </summary>
  Public Function INCLUI(ByVal pNrProcesso As Integer, ByVal pdtAnoProcesso As Short, ByVal pcdUsuario As Integer) As Boolean
    Try

      INCLUI = False

      locSQL = "INSERT INTO PROCESSO_FAVORITO (DT_ANO_PROCESSO, NR_PROCESSO, CD_USUARIO) VALUES ("
      locSQL = locSQL & pdtAnoProcesso
      locSQL = locSQL & ", " & pNrProcesso
      locSQL = locSQL & ", " & pcdUsuario
      locSQL = locSQL & ")"

      supExecutaSQL(locSQL, 0, Nothing)
      Call LOG("Inclusão", pNrProcesso, pdtAnoProcesso, pcdUsuario)

      INCLUI = True

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try
  End Function


  ''' <summary>
  ''' Builds a container with four text fields and one row. The numbers are stored in their string
  ''' form, and an empty operation is stored as "Não informado". Returns True after supLogRemoto
  ''' completes, or False after showing the error.
  ''' </summary>
  Public Function LOG(ByVal pOperacao As String, ByVal pNrProcesso As Integer, ByVal pdtAnoProcesso As Short, ByVal pcdUsuario As Integer) As Object

    LOG = Nothing
    Dim lofLog As clsContainer = New clsContainer

    Try
      LOG = False

      With lofLog
        .AddField("Operacao", enuContainerDataType.DATATYPECHAR)
        .AddField("AnoProcesso", enuContainerDataType.DATATYPECHAR)
        .AddField("NumeroProcesso", enuContainerDataType.DATATYPECHAR)
        .AddField("Usuario", enuContainerDataType.DATATYPECHAR)
        .Insert()

        .FieldByName("Operacao").AsString = If(pOperacao = "", "Não informado", pOperacao)
        .FieldByName("AnoProcesso").AsString = pdtAnoProcesso
        .FieldByName("NumeroProcesso").AsString = pNrProcesso
        .FieldByName("Usuario").AsString = pcdUsuario

      End With

      supLogRemoto("LC_ProcessoFavorito", lofLog)

      LOG = True

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try
  End Function


End Class
