' Gathers shared helpers: character-by-character cleanup of person names, turning '#' masks into
' zero strings, padding values to a mask's width with underscores, counting sessions on a database
' through SQL Server's master.dbo.sysprocesses, adding and defaulting two flag columns on
' SegurancaVerba before reading its inViradaOk value, and batching SQL statements. The three query
' functions build their text in the shared glbSQL, run it through supCreateRecordset and read the
' rows from the shared glbSnapShot, so each call overwrites what those globals held before.
' TrataComandoInsert appends the current glbSQL to a batch the caller keeps, so glbSQL must be set
' before each call.
Imports SULibrary
Imports VB = VBLibrary.VB6Methods

Partial Public Module modGPLIB
    '------------------------------------------------------------------------------------------------------------------------
    Public Function funTiraAcentuacaoPessoa(ByVal pLinha As String) As String
        '----------------------------------------------------------------------------------------------
        'MARCADORES
        '----------------------------------------------------------------------------------------------
        Dim intCount As Short
        ' Holds one input character at a time, replaced in place by its mapped value before it is
        ' appended.
        Dim strLinha As String
        ' Accumulates the converted characters; it is upper-cased only once, after the loop.
        Dim strColuna As String
        '##FIM_DECLARACOES
        '----------------------------------------------------------------------------------------------
        strLinha = ""
        strColuna = ""

        '---------------------------------------------------------------------------------------------
        For intCount = 1 To VB.Len6(pLinha)
            On Error GoTo Err_funTiraAcentuacao
            On Error Resume Next
            strLinha = Mid(pLinha, intCount, 1)
            'MARCADORES
            '----------------------------------------------------------------------------------------------
            Select Case strLinha
                ' Accented vowels in both cases, ç, ñ and the ordinal signs º and ª map to one
                ' plain capital letter, so the output keeps the input's length, e.g. "João Nº 5"
                ' becomes "JOAO NO 5".
                Case "á"
                    strLinha = "A"
                Case "à"
                    strLinha = "A"
                Case "â"
                    strLinha = "A"
                Case "ä"
                    strLinha = "A"
                Case "ã"
                    strLinha = "A"
                Case "Á"
                    strLinha = "A"
                Case "À"
                    strLinha = "A"
                Case "Â"
                    strLinha = "A"
                Case "Ä"
                    strLinha = "A"
                Case "Ã"
                    strLinha = "A"
                Case "é"
                    strLinha = "E"
                Case "è"
                    strLinha = "E"
                Case "ê"
                    strLinha = "E"
                Case "ë"
                    strLinha = "E"
                Case "É"
                    strLinha = "E"
                Case "È"
                    strLinha = "E"
                Case "Ê"
                    strLinha = "E"
                Case "Ë"
                    strLinha = "E"
                Case "í"
                    strLinha = "I"
                Case "ì"
                    strLinha = "I"
                Case "î"
                    strLinha = "I"
                Case "ï"
                    strLinha = "I"
                Case "Í"
                    strLinha = "I"
                Case "Ì"
                    strLinha = "I"
                Case "Î"
                    strLinha = "I"
                Case "Ï"
                    strLinha = "I"
                Case "ó"
                    strLinha = "O"
                Case "ò"
                    strLinha = "O"
                Case "ô"
                    strLinha = "O"
                Case "ö"
                    strLinha = "O"
                Case "õ"
                    strLinha = "O"
                Case "Ó"
                    strLinha = "O"
                Case "Ò"
                    strLinha = "O"
                Case "Ô"
                    strLinha = "O"
                Case "Ö"
                    strLinha = "O"
                Case "Õ"
                    strLinha = "O"
                Case "ú"
                    strLinha = "U"
                Case "ù"
                    strLinha = "U"
                Case "û"
                    strLinha = "U"
                Case "ü"
                    strLinha = "U"
                Case "Ú"
                    strLinha = "U"
                Case "Ù"
                    strLinha = "U"
                Case "Û"
                    strLinha = "U"
                Case "Ü"
                    strLinha = "U"
                Case "ý"
                    strLinha = "Y"
                Case "ÿ"
                    strLinha = "Y"
                Case "Ý"
                    strLinha = "Y"
                Case "ç"
                    strLinha = "C"
                Case "Ç"
                    strLinha = "C"
                Case "ñ"
                    strLinha = "N"
                Case "Ñ"
                    strLinha = "N"
                Case "º"
                    strLinha = "O"
                Case "ª"
                    strLinha = "A"
                Case Else
                    ' Printable ASCII (codes 32 to 126) passes through unchanged, to be
                    ' upper-cased later; tabs, line breaks and any other unmapped character become
                    ' a space, so no character is dropped.
                    If Asc(strLinha) > 31 And Asc(strLinha) < 127 Then
                    Else
                        strLinha = " "
                    End If
            End Select
            '----------------------------------------------------------------------------------------------
            strColuna = strColuna & strLinha
        Next intCount
        '----------------------------------------------------------------------------------------------
        funTiraAcentuacaoPessoa = UCase(strColuna)
        Exit Function
        '----------------------------------------------------------------------------------------------
Err_funTiraAcentuacao:
        ' Style 16 shows the message with the critical icon; the function's return value is not
        ' assigned on this path.
        supSMsgBox("Ocorreu um erro na conversão da acentuação.", 16)
    End Function

    '-------------------------------------------------------------------------------------------------
    Public Function funTrocaMascara(ByVal PMascara As String) As String
        '----------------------------------------------------------------------------------------------
        'Percorrer a mascara até encontrar # e troca por NUmeros sem espaços
        'MARCADORES
        '----------------------------------------------------------------------------------------------
        Dim intTam As Short
        ' Receives one "0" for each '#' in the mask; every other mask character is discarded.
        Dim strString As String
        '##FIM_DECLARACOES
        '----------------------------------------------------------------------------------------------
        strString = ""
        '----------------------------------------------------------------------------------------------
        For intTam = 1 To VB.Len6(PMascara)
            ' For example "##.###-#" yields "000000", six zeros for six '#' and nothing for the
            ' dot or the dash.
            If Mid(PMascara, intTam, 1) = "#" Then
                strString = strString & "0"
            End If
        Next intTam
        '----------------------------------------------------------------------------------------------
        funTrocaMascara = strString
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Public Function funTrocaString(ByVal pString As String, ByVal PMascara As String) As String
        '----------------------------------------------------------------------------------------------
        'Ao encontrar espaço coloca um sublinhado
        'MARCADORES
        '----------------------------------------------------------------------------------------------
        Dim intTam As Short
        Dim strVariavel As String
        Dim strString As String
        '##FIM_DECLARACOES
        '----------------------------------------------------------------------------------------------
        strVariavel = Trim(pString)
        strString = ""
        ' Only shorter values are padded, with spaces up to the mask's length; a longer value
        ' keeps its full length and is not cut.
        If VB.Len6(strVariavel) < VB.Len6(PMascara) Then
            strVariavel = strVariavel & Space(VB.Len6(PMascara) - VB.Len6(strVariavel))
        End If
        '----------------------------------------------------------------------------------------------
        For intTam = 1 To VB.Len6(strVariavel)
            ' Interior spaces and padding spaces alike become underscores, e.g. "AB C" against a
            ' six-character mask gives "AB_C__".
            If Mid(strVariavel, intTam, 1) = " " Then
                strString = strString & "_"
            Else
                strString = strString & Mid(strVariavel, intTam, 1)
            End If
        Next intTam
        '----------------------------------------------------------------------------------------------
        funTrocaString = strString
    End Function

    Public Function FunUsuariosAtivos() As Short
        '-----------------------------------------------------------------
        '  Retorna a quantidade de usuarios conectados ao SQL Server com o banco da empresa selecionada
        'MARCADORES
        '-----------------------------------------------------------------
        Dim rdoTemp As VBLibrary.DAORecordset = Nothing
        Dim strdbName As String = ""
        '##FIM_DECLARACOES
        '-----------------------------------------------------------------
        On Error Resume Next
        ' With On Error Resume Next active, either failed supCreateRecordset call leaves the count
        ' at this 0.
        FunUsuariosAtivos = 0
        ' Resolves the database name for the company in glbCdEmpresa; quotes in it are doubled
        ' before it is placed in the literal.
        strdbName = TraduzBancoDadosINI(glbCdEmpresa, "")
        If Not supCreateRecordset("Parametros", 0, glbDatabase, _
            glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, rdoTemp) Then Exit Function
        ' Counts distinct client host names with a process on that database, ignoring rows with an
        ' empty host name.
        glbSQL = "SELECT distinct(hostname) FROM master.dbo.sysprocesses, master.dbo.sysdatabases WHERE hostname <> '' "
        glbSQL &= " and master.dbo.sysdatabases.dbid = master.dbo.sysprocesses.dbid and master.dbo.sysdatabases.name = '" & Replace(strdbName, "'", "''") & "'"
        ' The subquery looks up the host of the current connection (@@spid), so every session from
        ' this machine is left out and only other machines are counted.
        glbSQL &= " And hostname <> (SELECT hostname FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid)) "

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, _
            glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then Exit Function

        ' RecordCount of the snapshot is the number of distinct hosts returned.
        FunUsuariosAtivos = glbSnapShot.RecordCount
        glbSnapShot.Close()
        rdoTemp.Close()
    End Function

    Public Function funUsuarioSistema() As Short
        '--------------------------------------------------------------------------------------------------------
        'Retorna a quantidade de usuarios utilizando o sistema
        'MARCADORES
        '--------------------------------------------------------------------------------------------------------
        Dim intNumeroUsuarios As Short
        Dim rdoTemp As VBLibrary.DAORecordset = Nothing
        '##FIM_DECLARACOES
        '--------------------------------------------------------------------------------------------------------
        On Error Resume Next
        intNumeroUsuarios = 0
        If Not supCreateRecordset("Parametros", 0, glbDatabase, _
            glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, rdoTemp) Then GoTo Err_funUsuarioSistema
        ' Counts distinct client process ids rather than host names, so two copies running on one
        ' machine count twice; unlike FunUsuariosAtivos, the current connection is included.
        glbSQL = "SELECT distinct(hostprocess) FROM master.dbo.sysprocesses WHERE hostname <> '' AND upper(db_name(dbid)) = '" & Replace(UCase(glbDataBaseODBC.Name), "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, _
            glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then GoTo Err_funUsuarioSistema
        intNumeroUsuarios = glbSnapShot.RecordCount
        rdoTemp.Close()
        glbSnapShot.Close()
        funUsuarioSistema = intNumeroUsuarios
        Exit Function
' Either failed recordset call jumps here and the function returns 0.
Err_funUsuarioSistema:
        intNumeroUsuarios = 0
        funUsuarioSistema = intNumeroUsuarios
    End Function

    Public Function funVerificaCalculoOK() As Short
        '-----------------------------------------------------------------
        ' Verifica se o Cálculo foi finalizado na Virada Mensal
        'MARCADORES
        '-----------------------------------------------------------------
        Dim blnRetorno As Short
        '##FIM_DECLARACOES
        '-----------------------------------------------------------------
        blnRetorno = True

        glbSQL = "Select inViradaOk from SegurancaVerba"
        ' This probe and the one at inViradaErro run with option 128; a result above zero leads to
        ' adding the column and then setting its nulls to -1, so existing rows start as True.
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
             glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) > 0 Then
            glbSQL = "ALTER TABLE SegurancaVerba ADD inViradaOk SMALLINT NULL"
            ' The results of the ALTER and UPDATE are not checked; either failure leaves the final
            ' read to decide the return value.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                 glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma) Then
            End If
            'Atualiza o compo em null para true
            glbSQL = " update SegurancaVerba set inViradaOk = -1 where inViradaOk is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma) Then
            End If
        End If

        glbSQL = "Select inViradaErro from SegurancaVerba"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
             glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) > 0 Then
            glbSQL = "ALTER TABLE SegurancaVerba ADD inViradaErro SMALLINT NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                 glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma) Then
            End If
            'Atualiza o compo em null para true
            glbSQL = " update SegurancaVerba set inViradaErro = -1 where inViradaErro is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma) Then
            End If
        End If

        glbSQL = "Select inViradaOk from SegurancaVerba"
        ' Not binds more loosely than =, so this tests for a nonzero result, and only then is
        ' glbSnapShot read and closed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
             glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) = 0 Then
            ' Only the current row of the snapshot, the first one after opening, is examined; a
            ' false value there makes the function return False.
            If Not glbSnapShot![inViradaOk].Value Then
                blnRetorno = False
            End If
            glbSnapShot.Close()
        End If

        funVerificaCalculoOK = blnRetorno
    End Function

    Private Function TrataComandoInsert(parComandoSQL As String) As String
        ' The length is checked before the new statement is added, so a batch can go past 30000
        ' characters by up to one statement before it is sent.
        If VBLibrary.VB6Methods.Len6(parComandoSQL) > 30000 Then
            ' Runs the whole pending batch on the company connection and starts an empty one.
            glbDatabaseEmpresaODBC.Execute(parComandoSQL, 0)
            parComandoSQL = ""
        End If

        ' Each call adds glbSQL followed by "; ", e.g. an empty batch with glbSQL "INSERT ..."
        ' returns "INSERT ...; "; whatever this returns has not yet been executed here.
        Return parComandoSQL & glbSQL & "; "
    End Function
End Module
