' Reads and writes rows of INSTALACAOCREDITOBANCARIO keyed by NmBanco over the company ODBC
' connection. Salva first calls Obtem to choose between UPDATE and INSERT, and both build their
' SQL by concatenation, doubling single quotes in text values. The last execution error is kept in
' glfErro for TemErro and ObtemErro, and both Obtem and Salva clear it on entry.
Imports SULibrary

Friend Class clsInstalacaoCredBancDAL

    Public Sub New()

    End Sub
    Private glfErro As String = ""

    Public Function TemErro() As Boolean

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If

    End Function

    Public Function ObtemErro() As String

        ObtemErro = glfErro

    End Function

    ''' <summary>
    ''' Returns True only when the query runs and yields at least one row; the rows stay in the
    ''' container the caller passed in.
    ''' </summary>
    Public Function Obtem(ByVal parNmBanco As String, ByVal locContainer As SULibrary.clsContainer) As Boolean

        Dim locSql As String

        locSql = "SELECT * FROM INSTALACAOCREDITOBANCARIO WHERE NmBanco = " & LiteralNmBanco(parNmBanco)
        glfErro = ""

        If Not locContainer.LoadFromSQL(locSql, glbDatabaseEmpresaODBC, 0, False) Then
            Obtem = False
            Exit Function
        End If

        If locContainer.EOF Then
            Obtem = False
            Exit Function
        End If

        Obtem = True

    End Function

    Public Function Salva(ByVal parNmBanco As String, ByVal parCdBanco As Short, ByVal parDigitoAgencia As Object, ByVal parNrAgenciaDebito As String,
                           ByVal parNrConvenioEmpresa As String, ByVal parNrSequenciaArquivo As Double, ByVal parNrContaDebito As String, ByVal pardgContaDebito As String,
                           ByVal pardgAgenciaDebito As String, ByVal cdInstrucaoMovimento As String) As Boolean

        Dim locSucesso As Boolean
        Dim locSql As String
        Dim locContainer As New SULibrary.clsContainer

        locSucesso = False

        glfErro = ""
        ' A local container is used for the existence check so a caller's loaded data is left
        ' untouched; a row for the bank means update, no row or a failed read means insert.
        If Obtem(parNmBanco, locContainer) Then

            locSql =
"UPDATE INSTALACAOCREDITOBANCARIO SET NrConvenioLote = '" & parCdBanco & "', NrAgenciaDebito = '" & Replace(parNrAgenciaDebito, "'", "''") & "', NrConvenioEmpresa = '" & Replace(parNrConvenioEmpresa, "'", "''") _
& "', dgAgenciaConta = '" & Replace(CStr(parDigitoAgencia), "'", "''") & "'" & ", NrSequenciaArquivo = " & parNrSequenciaArquivo & ", nrContaDebito= '" & Replace(parNrContaDebito, "'", "''") _
& "'" & ", dgContaDebito='" & Replace(pardgContaDebito, "'", "''") & "'" & ", dgAgenciaDebito='" & Replace(pardgAgenciaDebito, "'", "''") & "'" & ", cdInstrucaoMovimento='" & Replace(cdInstrucaoMovimento, "'", "''") _
& "' WHERE NmBanco = " & LiteralNmBanco(parNmBanco)

        Else
            locSql = "insert into INSTALACAOCREDITOBANCARIO (NmBanco, NrConvenioLote, NrAgenciaDebito, NrConvenioEmpresa, NrSequenciaArquivo, dgAgenciaConta, nrContaDebito, " _
& "dgContaDebito, dgAgenciaDebito, cdInstrucaoMovimento) " _
& " values ( " & LiteralNmBanco(parNmBanco) & " , " & parCdBanco & " , '" & Replace(parNrAgenciaDebito, "'", "''") & "' , '" & Replace(parNrConvenioEmpresa, "'", "''") & "' , " & parNrSequenciaArquivo & " , '" & Replace(CStr(parDigitoAgencia), "'", "''") _
& "' , '" & Replace(parNrContaDebito, "'", "''") & "' , '" & Replace(pardgContaDebito, "'", "''") & "' , '" & Replace(pardgAgenciaDebito, "'", "''") & "' , '" & Replace(cdInstrucaoMovimento, "'", "''") & "')"
        End If

        ' On failure the VB error number and message are stored, so TemErro reports True until the
        ' next Obtem or Salva; the function returns True only when the statement executes.
        If Not SULibrary.modSUSQL.supExecutaSQL(locSql, 0, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString()
        Else
            locSucesso = True
        End If

        Salva = locSucesso

    End Function

    ''' <summary>
    ''' Turns a bank name into an SQL string literal without quoting it twice; Nothing is treated as
    ''' empty text.
    ''' </summary>
    Private Function LiteralNmBanco(ByVal parNmBanco As String) As String

        Dim locTexto As String = If(parNmBanco, "")

        ' A value already wrapped in quotes whose inner quotes all come in doubled pairs is kept
        ' as is, so 'ABC' stays 'ABC'; anything else is wrapped with inner quotes doubled, so
        ' O'Brien becomes 'O''Brien' and 'A'B' becomes '''A''B'''.
        If locTexto.Length >= 2 AndAlso locTexto.Chars(0) = "'"c AndAlso locTexto.Chars(locTexto.Length - 1) = "'"c _
            AndAlso Not locTexto.Substring(1, locTexto.Length - 2).Replace("''", "").Contains("'") Then
            Return locTexto
        End If

        Return "'" & locTexto.Replace("'", "''") & "'"

    End Function

End Class
