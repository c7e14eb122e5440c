' Lookup and document helpers for the budget-tracking forms. Each lookup builds a SQL string, runs
' it through supCreateRecordset, reads at most one row from the shared glbSnapShot recordset, and
' closes it before returning. When nothing is found the caller gets an empty string or zero, and a
' message box appears only if asked for. Because glbSnapShot and glbSQL are module-wide globals,
' one lookup must finish before the next one starts. The document helpers pick a file through the
' form's dialog, store a file in a database field in 16 KB chunks, and normalise file extensions.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Module modPROJCORP

    ''' <summary>
    ''' ANSI ("A") Win32 entry points, declared with window handles as 32-bit Integer.
    ''' </summary>
    Declare Function SetWindowText Lib "user32" Alias "SetWindowTextA" (ByVal hWnd As Integer, ByVal lpString As String) As Integer
    Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' Standard Windows message number (0x000C) that sets a window's text.
    ''' </summary>
    Public Const WM_SETTEXT As Short = &HC

    ''' <summary>
    ''' Returns the description of a resource-source group, or "" when the query fails or no row
    ''' matches.
    ''' </summary>
    Function funBuscaGrupoFonteRecurso(ByVal parcdGrupoFonteRecurso As Integer,
                                       ByVal parMensagem As Boolean) As String
        Dim strGrupoFonteRecurso As String

        strGrupoFonteRecurso = ""

        ' supCreateRecordset counts as successful only when Not of its result is 0, that is when
        ' it returns True (-1). The matching row is then read from glbSnapShot.
        If (Not supCreateRecordset("SELECT dsGrupoFonteRecurso FROM GrupoFonteRecurso " & _
                              " WHERE cdGrupoFonteRecurso = " & _
                              Val(parcdGrupoFonteRecurso), _
                              0, glbDatabaseMvto, _
                              glbDataBaseCPODBC, enuSOMENTE_LEITURA, _
                              glbPlataforma)) = 0 Then

            ' On a missing row the recordset is still closed, so the next lookup can reuse
            ' glbSnapShot.
            If glbSnapShot.EOF = True Then
                If parMensagem Then
                    supSMsgBox("Grupo de Fonte de Recursos não cadastrado!", vbExclamation + vbOKOnly)
                End If
                glbSnapShot.Close
            Else
                strGrupoFonteRecurso = CStr(glbSnapShot("dsGrupoFonteRecurso").Value)
                glbSnapShot.Close
            End If
        End If

        funBuscaGrupoFonteRecurso = strGrupoFonteRecurso
    End Function

    ''' <summary>
    ''' Any value other than the two handled cases falls through and returns "".
    ''' </summary>
    Function funBuscaDescricaoIDTipoFonteRecurso(ByVal idTipoVinculo As enuIDTipoFonteRecurso) As String

        funBuscaDescricaoIDTipoFonteRecurso = ""

        Select Case idTipoVinculo
            Case enuIDTipoFonteRecurso.enuProprio
                funBuscaDescricaoIDTipoFonteRecurso = "Próprio"
            Case enuIDTipoFonteRecurso.enuVinculado
                funBuscaDescricaoIDTipoFonteRecurso = "Vinculado"
        End Select

    End Function

    ''' <summary>
    ''' Only enuProprio maps to the "own" ID. Every other source type, including unexpected values,
    ''' becomes enuVinculado.
    ''' </summary>
    Function funRetornaIDTipoFonteRecurso(ByVal parTipoFonteRecurso As enuTipoFonteRecurso) As enuIDTipoFonteRecurso

        funRetornaIDTipoFonteRecurso = enuIDTipoFonteRecurso.enuVinculado

        If parTipoFonteRecurso = enuTipoFonteRecurso.enuProprio Then
            funRetornaIDTipoFonteRecurso = enuIDTipoFonteRecurso.enuProprio
        End If
    End Function

    ''' <summary>
    ''' Turns a code into a display classification, chosen by movement type. 453, 454 and 464–467
    ''' give a masked ledger account. 472–475 give a revenue nature. 445 and 446 give a formatted
    ''' supplier tax number. Every other type gives an expense nature. If no row is found or the
    ''' query fails, the result is never assigned, so the function returns Nothing.
    ''' </summary>
    Public Function funBuscaClassificacao(ByVal parTipoMovto As Short, _
                                           ByVal parUG As Short, _
                                           ByVal parCodigo As Short) As String
        Dim strMascaraContaContabil As String
        Dim dtInicioVigencia As Date

        ' #12/30/1899# is the zero value of the OLE date system. The mask is fetched with it
        ' before any branch runs, even though only the ledger branch uses the mask.
        dtInicioVigencia = CDate(#12/30/1899#)

        strMascaraContaContabil = fugRetornaMascaraContaContabil(dtInicioVigencia)

        ' Ledger branch: cdNivelContabil is formatted through the account mask by supEditaMascara.
        If parTipoMovto = 453 Or _
           parTipoMovto = 454 Or _
           parTipoMovto = 464 Or _
           parTipoMovto = 465 Or _
           parTipoMovto = 466 Or _
           parTipoMovto = 467 Then


            glbSQL = " Select * from QueryContaContabil"
            glbSQL += " Where cdContaContabil = " & parCodigo
            glbSQL += " And cdUnidadeGestora = " & parUG

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSOMENTE_LEITURA, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    funBuscaClassificacao = supEditaMascara(glbSnapShot("cdNivelContabil").Value, strMascaraContaContabil)
                End If
                glbSnapShot.Close()
            End If

        ElseIf parTipoMovto = 472 Or _
            parTipoMovto = 473 Or _
            parTipoMovto = 474 Or _
            parTipoMovto = 475 Then

            ' TOP 1 keeps a single revenue nature even if the join returns several rows.
            glbSQL = "SELECT TOP 1 PPANaturezaReceita.cdNaturezaReceita FROM Receita "
            ' The join crosses into another database whose name is glbPrefixoPPA followed by
            ' "PPA", through its dbo schema.
            glbSQL += " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita PPANaturezaReceita ON PPANaturezaReceita.idNaturezaReceita = Receita.idNaturezaReceita "
            glbSQL += " WHERE Receita.cdReceita = " & parCodigo
            glbSQL += " And Receita.cdUnidadeGestora = " & parUG

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSOMENTE_LEITURA, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    funBuscaClassificacao = glbSnapShot("cdNaturezaReceita").Value
                End If
                glbSnapShot.Close()
            End If

        ElseIf parTipoMovto = 445 Or _
               parTipoMovto = 446 Then

            ' Supplier branch: the row is filtered by supplier code and by management unit.
            glbSQL = "select cdUnidadeGestora, nrCgcCpf, nmFornecedor, IdTipoFornecedor from QueryFornecedor"
            glbSQL += " Where cdFornecedor = " & parCodigo
            glbSQL += " And cdUnidadeGestora = " & parUG

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSOMENTE_LEITURA, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    ' idTipoFornecedor = 1 selects the 11-digit mask 000.000.000-00. Any other
                    ' type selects the 14-digit mask 00.000.000/0000-00. The backslashes make the
                    ' dots literal rather than format placeholders.
                    funBuscaClassificacao = _
                     If(glbSnapShot("idTipoFornecedor").Value = 1, _
                         VB6Methods.Format6(glbSnapShot("nrCGCCPF").Value, "000\.000\.000-00", 0, 0), _
                         VB6Methods.Format6(glbSnapShot("nrCGCCPF").Value, "00\.000\.000/0000-00", 0, 0))
                End If

                glbSnapShot.Close()
            End If
        Else
            ' Fallback branch for every movement type not listed above; it reads the expense
            ' nature from the same database.
            glbSQL = "SELECT TOP 1 PPANaturezaDespesa.cdNaturezaDespesa FROM Despesa "
            glbSQL += " INNER JOIN PPANaturezaDespesa ON PPANaturezaDespesa.idNaturezaDespesa = Despesa.idNaturezaDespesa "
            glbSQL += " WHERE Despesa.cdDespesa = " & parCodigo
            glbSQL += " And Despesa.cdUnidadeGestora = " & parUG

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSOMENTE_LEITURA, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    funBuscaClassificacao = glbSnapShot("cdNaturezaDespesa").Value
                End If
                glbSnapShot.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' True when any group the user belongs to has inAdministrador = -1, the VB True value. The
    ''' query runs against the database pair passed in, for the user held in glbCdUsuario.
    ''' </summary>
    Function funUsuarioAdministrador(ByVal parDataBase As DAODatabase, _
                                     ByVal parDatabaseODBC As DAODatabase, _
                                     ByVal parcdUsuario As Short) As Boolean

        funUsuarioAdministrador = False

        glbSQL = "SELECT inAdministrador FROM Usuario INNER JOIN GrupoUsuarios_Usuario "
        glbSQL += " ON Usuario.cdUsuario = GrupoUsuarios_Usuario.cdUsuario "
        glbSQL += " INNER JOIN GrupoUsuarios "
        glbSQL += " ON GrupoUsuarios_Usuario.cdGrupoUsuarios = GrupoUsuarios.cdGrupoUsuarios "
        glbSQL += " Where Usuario.cdUsuario = " & glbCdUsuario
        glbSQL += " AND inAdministrador = -1"

        ' No matching row leaves the result False.
        If (Not supCreateRecordset(glbSQL, 0, parDataBase, parDatabaseODBC, enuSOMENTE_LEITURA, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                funUsuarioAdministrador = True
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Asks the user for a file through the form's dlgSelecionar control and passes the chosen path
    ''' on to subCaminhoDocumento.
    ''' </summary>
    Sub subSelecionarDocumento(ByVal parForm As VB6Form, ByVal parRegistroExiste As Short)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Try
            ' The file name is cleared first, so a cancelled dialog leaves an empty name.
            ' funArquivoDisponivel then checks that name.
            CObj(parForm).dlgSelecionar.FileName = ""
            ' Action = 1 on a common dialog control shows the Open dialog. The control is reached
            ' late-bound through CObj, so the form must have such a control.
            CObj(parForm).dlgSelecionar.Action = 1

            If Not funArquivoDisponivel(CStr(CObj(parForm).dlgSelecionar.FileName)) Then
                Exit Sub
            End If

            ' Any nonzero parRegistroExiste becomes True.
            subCaminhoDocumento(parForm, CStr(CObj(parForm).dlgSelecionar.FileName), CBool(parRegistroExiste))

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Exceptions are swallowed; the mouse pointer is only reset to the default.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Returns the latest description of a project/activity that was valid up to 31 December of a
    ''' given year, or "" when none is found.
    ''' </summary>
    Function funBuscaProjetoAtivPPA(ByVal parPPA As Integer, _
                                    ByVal parVersao As Integer, _
                                    ByVal parcdDestino As Integer, _
                                    ByVal parcdProjetoAtividade As Integer, _
                                    ByVal parcdSubProjetoSubAtividade As Integer, _
                                    ByVal parMensagem As Boolean) As String
        Dim intPPA As Short
        Dim intVersao As Short
        Dim dtUltimoAnoExercicio As Date


        funBuscaProjetoAtivPPA = ""

        intPPA = CShort(parPPA)
        intVersao = CShort(parVersao)

        ' With no PPA given, the lookup uses key 0, version 0 and the end of the current fiscal
        ' year. Example: glbExercicio = 2015 gives 31/12/2015.
        If intPPA = 0 Then
            intPPA = 0
            intVersao = 0
            dtUltimoAnoExercicio = CDate("31/12/" & CStr(glbExercicio))
        Else

            ' If the PPA query cannot run, the function returns "" at once.
            If (Not supCreateRecordset("SELECT dtInicioPPA, dtFinalPPA FROM PPA WHERE " & _
                                   "cdChavePrimaria = " & intPPA, 0, glbDataBasePA, _
                                   glbDataBasePAODBC, enuSOMENTE_LEITURA, glbPlataforma)) <> 0 Then
                Exit Function
            End If

            ' For a PPA whose dtInicioPPA is 2010 or later, the rows are read under key 0 and
            ' version 0 rather than the PPA's own number.
            If glbSnapShot("dtInicioPPA").Value >= 2010 Then
                intPPA = 0
                intVersao = 0
            End If

            ' dtFinalPPA is placed after "31/12/", so it acts as a year. A value of 2017 gives a
            ' cutoff of 31/12/2017.
            dtUltimoAnoExercicio = CDate("31/12/" & glbSnapShot("dtFinalPPA").Value)

            glbSnapShot.Close()

        End If

        ' The rows are sorted newest-first by dtAlteracao, so the first row read is the latest
        ' change on or before the cutoff.
        If (Not supCreateRecordset("SELECT dsProjetoAtividade, dtAlteracao FROM PPAProjetoAtividade " & _
                   " WHERE " & _
                   " cdChavePrimaria = " & Val(intPPA) & _
                   " AND nrVersao = " & Val(intVersao) & _
                   " AND cdDestino = " & Val(parcdDestino) & _
                   " AND cdProjetoAtividade = " & Val(parcdProjetoAtividade) & _
                   " AND cdSubprojetoSubatividade = " & Val(parcdSubProjetoSubAtividade) & _
                   " AND dtAlteracao <= " & funSQLAjustaData(dtUltimoAnoExercicio) & _
                   " ORDER by dtAlteracao DESC", 0, _
                    glbDataBasePA, glbDataBasePAODBC, enuSOMENTE_LEITURA, _
                    glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = True Then
                If parMensagem Then
                    supSMsgBox("M1503 - Projeto/Atividade não cadastrado!", vbExclamation + vbOKOnly)
                End If
                glbSnapShot.Close
            Else
                funBuscaProjetoAtivPPA = CStr(glbSnapShot("dsProjetoAtividade").Value)
                glbSnapShot.Close
            End If
        End If

    End Function
    ''' <summary>
    ''' Writes a file into a database field through AppendChunk. It returns -1 (True) on success and
    ''' 0 when the file is unavailable or an error occurs. A zip copy is created first and deleted
    ''' at the end.
    ''' </summary>
    Function funArquivoParaBDO(ByVal parForm As VB6Form, _
                               ByVal parArquivo As String, _
                               ByVal parCampo As Object) As Short

        Dim stbArquivoComp As String
        Dim intIndice As Short
        Dim lngLileSize As Integer
        Dim varTrecho() As Byte
        Dim shtSizeTrecho As Short

        funArquivoParaBDO = 0
        stbArquivoComp = ""

        If Not funArquivoDisponivel(parArquivo) Then
            Exit Function
        End If

        ' The zip name replaces the last three characters of the path, so "C:\tmp\relatorio.doc"
        ' becomes "C:\tmp\relatorio.zip".
        stbArquivoComp = Left(parArquivo, VB6Methods.Len6(parArquivo) - 3) & "zip"

        Call subInicializaZip(parForm)

        Call subCompactaZIP(stbArquivoComp, parArquivo)

        On Error GoTo ErroOpen

        intIndice = VB6FileMethods.FreeFile6(0)

        VB6FileMethods.FileOpen6(intIndice, parArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

        ' Chunk size is 16384 bytes, which fits in a Short.
        shtSizeTrecho = 16384
        lngLileSize = CInt(VB6FileMethods.LOF6(intIndice))

        ' FileSeek6 is 1-based, so the loop continues while the next byte lies inside the file. A
        ' zero-length file appends nothing.
        Do While VB6FileMethods.FileSeek6(intIndice) <= lngLileSize
            ' The last chunk shrinks to the remaining bytes. For a 40000-byte file: two chunks of
            ' 16384, then 40000 − 32769 + 1 = 7232.
            If lngLileSize - VB6FileMethods.FileSeek6(intIndice) + 1 < shtSizeTrecho Then
                shtSizeTrecho = lngLileSize - VB6FileMethods.FileSeek6(intIndice) + 1
            End If

            ReDim varTrecho(shtSizeTrecho - 1)
            VB6FileMethods.FileGet6(intIndice, varTrecho, VB6FileMethods.FileSeek6(intIndice), False, False)

            ' AppendChunk is called late-bound, so parCampo must be a field object that supports
            ' chunked writes.
            parCampo.AppendChunk(varTrecho)

        Loop

        VB6FileMethods.FileClose6(intIndice)

        If Not IsNull(parCampo) Then
            funArquivoParaBDO = True
        End If

        Call subFinalizaZip(parForm)

        ' The Short result receives True, which converts to -1.
        funArquivoParaBDO = True

        ' A failed delete of the temporary zip is ignored, so the success result stands.
        On Error Resume Next 'pode acontecer da pasta temporaria enche.
        Kill(stbArquivoComp)

        Exit Function

' Errors raised after On Error GoTo are shown translated, and the result stays 0.
ErroOpen:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Function

    ''' <summary>
    ''' Blank input returns a single space. Otherwise the function returns the upper-cased text
    ''' after the last dot, with JPEG mapped to JPG and TIFF mapped to TIF.
    ''' </summary>
    Public Function funRetornaExtensao(ByVal pNomeArquivo As String) As String
        ' Entrada : Nome do Arquivo com sua extensão.
        ' Saida : Extensão do arquivo.
        Dim strExtensao As String
        Dim inPosicao As Short
        Dim intPonto As Short

        funRetornaExtensao = " "
        strExtensao = ""

        If Trim(pNomeArquivo) = "" Then
            Exit Function
        End If

        intPonto = 0

        ' The scan runs backwards, so for "a.b.jpg" the last dot is found and the result is "JPG".
        For inPosicao = VB6Methods.Len6(Trim(pNomeArquivo)) To 1 Step -1
            If Mid(pNomeArquivo, inPosicao, 1) = "." Then
                intPonto = inPosicao
                Exit For
            End If
        Next

        ' Without a dot, the last three characters are used. "ARQUIVO" has length 7, so intPonto =
        ' 4 and the result is "IVO".
        If intPonto = 0 Then
            intPonto = VB6Methods.Len6(Trim(pNomeArquivo)) - 3
        End If

        ' Example: "foto.jpeg" has length 9 with the dot at 5, so Right takes 4 characters,
        ' "JPEG", which maps to "JPG".
        strExtensao = UCase(Right(pNomeArquivo, VB6Methods.Len6(Trim(pNomeArquivo)) - intPonto))

        ' Only the JPEG/JPG and TIFF/TIF pairs are normalised. Every other extension is returned
        ' unchanged.
        Select Case strExtensao
            Case "JPEG", "JPG"
                funRetornaExtensao = "JPG"
            Case "TIFF", "TIF"
                funRetornaExtensao = "TIF"
            Case "GIF", "DOC", "BMP", "SXW"
                funRetornaExtensao = strExtensao
            Case Else
                funRetornaExtensao = strExtensao
        End Select
    End Function

    ''' <summary>
    ''' Returns the cdTCE code for an organ/unit/department in a fiscal year. The result is 0 when
    ''' the code is NULL, when no row exists, when the query fails, or when a required code is 0.
    ''' </summary>
    Function funBuscaEntidadeExecRestosTCE(ByVal parExercicio As Short, _
                                           ByVal parCdOrgao As Integer, _
                                           ByVal parcdUnidade As Integer, _
                                           ByVal parCdDepartamento As Integer, _
                                           ByVal parCdUG As Integer, _
                                           ByVal parMensagem As Boolean, _
                                           Optional ByVal parEntidade As Short = -1) As Short

        funBuscaEntidadeExecRestosTCE = 0

        Dim strSQL As String
        strSQL = ""

        ' The default of -1 skips these checks. Entity levels 1, 2 and 3 return 0 without querying
        ' when their own code (organ, unit or department) is 0.
        If parEntidade <> -1 Then
            Select Case parEntidade
                Case 1
                    If parCdOrgao = 0 Then
                        Exit Function
                    End If

                Case 2
                    If parcdUnidade = 0 Then
                        Exit Function
                    End If

                Case 3
                    If parCdDepartamento = 0 Then
                        Exit Function
                    End If
            End Select
        End If

        ' All four keys are always part of the filter, whatever entity level was passed.
        strSQL = "SELECT cdTCE FROM OrgaoUnidadeRestos"
        strSQL += " WHERE dtExercicio =" & CStr(parExercicio)
        strSQL += " AND cdOrgao =" & CStr(parCdOrgao)
        strSQL += " AND cdUnidade =" & CStr(parcdUnidade)
        strSQL += " AND cdDepartamento =" & CStr(parCdDepartamento)

        If (Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSOMENTE_LEITURA, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = True Then
                If parMensagem Then
                    supSMsgBox("Departamento não cadastrado(a) !", vbExclamation + vbOKOnly)
                End If
                glbSnapShot.Close()
            Else
                ' A NULL cdTCE is returned as 0; any other value is converted with Val.
                If IsNull(glbSnapShot("cdTCE").Value) Then
                    funBuscaEntidadeExecRestosTCE = 0
                Else
                    funBuscaEntidadeExecRestosTCE = Val(glbSnapShot("cdTCE").Value)
                End If
                glbSnapShot.Close()
            End If
        End If

    End Function
End Module
