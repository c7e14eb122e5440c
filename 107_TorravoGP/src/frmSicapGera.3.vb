' Converts text to uppercase, unaccented ASCII, and creates or drops a named temporary table in
' the company database for the SICAP generation form. Both table routines build their statement in
' the shared glbSQL global and run it through supCreateRecordset, so CriaTabelaTemp and
' ExcluiTabelaTemp work as a pair on the same table name.
Imports VB = Microsoft.VisualBasic
Imports SysClass = SUControls.SUAxActiveXGrid.ClassTypes
Imports SUControls.SUAxActiveXGrid
Imports SUControls
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.Comum.modComum
Imports VBLibrary.VB6Methods

Partial Friend Class frmSicapGera
    Inherits frmBase

#Region "Métodos Privados"

	''' <summary>
	''' Builds the result one character at a time. Accented vowels, ç, ñ and the ordinal marks º/ª
	''' become their base letter, printable ASCII (codes 32 to 126) passes through, and anything
	''' else becomes a space. For example, "Nº São" gives "NO SAO", and a tab becomes a space.
	''' </summary>
	Private Function funTiraAcentuacao(ByVal pLinha)
        Dim i As Short
        Dim xLetra As String = ""
        Dim xRetorno As String = ""

        For i = 1 To Len6(pLinha)
            On Error GoTo ERRO_INTERNO
            On Error Resume Next
            xLetra = Mid(pLinha, i, 1)
            Select Case xLetra
                Case "á", "à", "â", "ä", "ã" : xLetra = "A"
                Case "Á", "À", "Â", "Ä", "Ã" : xLetra = "A"
                Case "é", "è", "ê", "ë" : xLetra = "E"
                Case "É", "È", "Ê", "Ë" : xLetra = "E"
                Case "í", "ì", "î", "ï" : xLetra = "I"
                Case "Í", "Ì", "Î", "Ï" : xLetra = "I"
                Case "ó", "ò", "ô", "ö", "õ" : xLetra = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ" : xLetra = "O"
                Case "ú", "ù", "û", "ü" : xLetra = "U"
                Case "Ú", "Ù", "Û", "Ü" : xLetra = "U"
                Case "ý", "ÿ" : xLetra = "Y"
                Case "Ý" : xLetra = "Y"
                Case "ç" : xLetra = "C"
                Case "Ç" : xLetra = "C"
                Case "ñ" : xLetra = "N"
                Case "Ñ" : xLetra = "N"
                Case "º" : xLetra = "O"
                Case "ª" : xLetra = "A"
                Case Else
                    ' The Then branch is empty, so printable characters are kept unchanged and
                    ' only the Else branch replaces a character.
                    If Asc(xLetra) > 31 And Asc(xLetra) < 127 Then
                    Else
                        xLetra = " "
                    End If
            End Select
            xRetorno = xRetorno & xLetra
        Next i

        ' Uppercasing runs last, so lowercase ASCII letters that passed through unchanged also end
        ' up uppercase.
        funTiraAcentuacao = UCase(xRetorno)
        Exit Function
ERRO_INTERNO:
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", 16)
    End Function

#End Region
#Region "Métodos Privados"

    ''' <summary>
    ''' Returns -1 unless building or running the CREATE raises an exception. In that case False is
    ''' stored, which converts to 0 in the Short result.
    ''' </summary>
    Private Function CriaTabelaTemp(ByVal PTipo As Short, ByVal PNomeTabela As String) As Short

        CriaTabelaTemp = -1
        Try
            glbSQL = "CREATE TABLE " & PNomeTabela & " ("
            glbSQL = glbSQL & "cdMatricula int NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "ValorFicha FLOAT NOT NULL,"
            glbSQL = glbSQL & "inOperacao VARCHAR ,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "dtRef DATETIME)"
            If Not supCreateRecordset(glbSQL, 128,
                  glbDataBaseEmpresa,
                  glbDatabaseEmpresaODBC,
                  TipoRecordset.clngTipoRecordsetSnapShot,
                  glbPlataforma) Then
            End If
        Catch ex As Exception
            CriaTabelaTemp = False
        End Try
    End Function

    ''' <summary>
    ''' PNomeTabela is concatenated directly into the DROP statement, so it must match the name
    ''' given to CriaTabelaTemp.
    ''' </summary>
    Private Sub ExcluiTabelaTemp(ByVal PNomeTabela As String)
        'Exclui tabela temporária
        glbSQL = "Drop Table " & PNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clngTipoRecordsetSnapShot, glbPlataforma) Then
        End If
    End Sub

#End Region
End Class
