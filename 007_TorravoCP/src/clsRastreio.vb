' Collects trace lines in a shared list and sends them to the remote log through SULibrary. As the
' IChamavel tracker installed by AtivaRastreioTransacao, Chama records a timestamped line with the
' caller chain for each call. EnviaLog sends the collected lines when tracing is on and then
' empties the list. EnviaLogRecordSetAberto reports the recordsets still open on each global
' connection: it turns tracing on, sends the report and always leaves tracing off afterwards.
Imports System.Text
Imports VBLibrary
Imports SULibrary.modSULIB

Public Class clsRastreio
    Implements SULibrary.IChamavel

    Private Shared ReadOnly shaLog As List(Of String) = New List(Of String)
    Private Shared LogTransacaoAtivo As Boolean

    Public Shared Sub EnviaLog(parOpcao As String)
        If LogTransacaoAtivo = True Then
            Try
                Dim locContainer As New SULibrary.clsContainer

                ' Writes one container row per line, each stamped with the current release number.
                For Each locLog As String In shaLog
                    locContainer.Insert()
                    locContainer.Fields("Versao").AsString = modControleVersao.fugRetornaNumeroRelease(True)
                    locContainer.Fields("dsMensagem").AsString = locLog
                Next
                If locContainer.Count > 0 Then
                    SULibrary.modSULIB.supLogRemoto(parOpcao, locContainer)
                End If

            Catch
                'Se ocorrer erro na gravação, não fazer nada.
            End Try
            ' The list is cleared after the send attempt even when it failed, so failed lines are
            ' not sent again.
            shaLog.Clear()
        End If

    End Sub

    Private Shared Sub subMontaRecordSetAbertoConexao(parDataBase As DAODatabase, parNomeConexao As String)
        If Not parDataBase Is Nothing Then
            If parDataBase.Recordsets.Count > 0 Then
                For Each locRecordSet As DAORecordset In parDataBase.Recordsets
                    ' Each entry is the connection label, a dash, and the recordset name cut to
                    ' 250 characters.
                    shaLog.Add(parNomeConexao & "-" & Mid(locRecordSet.Name, 1, 250))
                Next
            End If
        End If
    End Sub
    Public Shared Sub EnviaLogRecordSetAberto()
        Try
            shaLog.Clear()
            LogTransacaoAtivo = True

            subMontaRecordSetAbertoConexao(glbDataBaseCPODBC, "CPC")
            subMontaRecordSetAbertoConexao(glbDataBaseTCODBC, "CPI")
            subMontaRecordSetAbertoConexao(glbDatabaseMvtoODBC, "CPE")
            subMontaRecordSetAbertoConexao(glbDataBaseSTODBC, "CPT")
            subMontaRecordSetAbertoConexao(glbDataBaseORODBC, "CPO")
            subMontaRecordSetAbertoConexao(glbDataBasePAODBC, "PPA")
            subMontaRecordSetAbertoConexao(glbDataBaseIAODBC, "IA")

            clsRastreio.EnviaLog("CP_INF_0006")

        Catch
            'Ocorreu erro para enviar os recordsets abertos, não fazer nada

        Finally
            LogTransacaoAtivo = False
        End Try
    End Sub
    Public Shared Sub LimpaLog()
        If LogTransacaoAtivo = True Then
            shaLog.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Needs at least two parameters: the first is padded to 15 characters and the second is
    ''' appended as is. Lines are added whether or not tracing is active, and the function returns
    ''' Nothing.
    ''' </summary>
    Public Function Chama(ParamArray parParametros() As Object) As Object Implements SULibrary.IChamavel.Chama
        Dim locMsg As New StringBuilder
        Dim locStack As System.Diagnostics.StackFrame()

        Chama = Nothing
        locMsg.Append(Date.Now)
        locMsg.Append("-")
        locMsg.Append(CType(parParametros(0), String).PadRight(15))
        locMsg.Append("-")
        locMsg.Append(parParametros(1))
        locMsg.Append("-")

        locStack = New System.Diagnostics.StackTrace().GetFrames
        ' Frames 0 to 2 are skipped, and only frames 3 to 10 are written. A line therefore names
        ' up to eight callers, joined by " -- ".
        For cont As Integer = 3 To locStack.Length - 1
            If cont > 10 Then Exit For
            If cont > 3 Then locMsg.Append(" -- ")
            locMsg.Append(locStack(cont).GetMethod.DeclaringType.Name)
            locMsg.Append(".")
            locMsg.Append(locStack(cont).GetMethod.Name)
        Next

        shaLog.Add(locMsg.ToString)

    End Function


    ''' <summary>
    ''' Turning tracing off leaves the current Rastreador in place; turning it on replaces it with a
    ''' fresh instance.
    ''' </summary>
    Public Shared Sub AtivaRastreioTransacao(parAtivaRastreioTransacao As Boolean)
        LogTransacaoAtivo = parAtivaRastreioTransacao

        If parAtivaRastreioTransacao Then
            glbGenericas.Rastreador = New clsRastreio
        End If
    End Sub
End Class
