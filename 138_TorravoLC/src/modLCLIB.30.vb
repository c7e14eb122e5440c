' Provides database helper routines that read and maintain parameters, size codes, views and
' temporary tables through the global connections glbDatabase and glbDataBaseODBC. Each routine
' builds its SQL by string concatenation, often reusing the shared glbSQL variable, and opens
' results with supCreateRecordset into a DAORecordset that it closes before leaving. Queries that
' fail make the routine exit early with its default result, which is 0, False or the input value
' depending on the routine. Exceptions are shown to the user as a translated message through
' supSMsgBox, and only the two string filters raise them again.
Imports System.IO
Imports [AS].Comum
Imports [AS].GridPaginada
Imports [AS].PainelProcesso
Imports LC.Comum.Entidades
Imports LC.Comum.Classes
Imports SUControls
Imports LC.Comum.Infraestrutura
Imports LC.Comum.Negocios
Imports LC.Comum.Tela
Imports LC.Resources
Imports SULibrary
Imports VBLIBRARY

Partial Public Module modLCLIB

    ''' <summary>
    ''' Returns the company size code of a bidder in a given process, or 0 when it cannot be found.
    ''' The code looks first at the bidder row and, if that row is empty, falls back to the supplier
    ''' registration. For example, a bidder row holding 0 whose supplier has size 3 yields 3, and a
    ''' supplier with a null size yields 1.
    ''' </summary>
    Public Function funRetornaCdPorteEmpresaProponente(parCodigo As Object, pardtAnoProcesso As Short, parNrProcesso As Integer, parModalidade As Integer) As Short
        Try
            funRetornaCdPorteEmpresaProponente = 0

            ' A blank supplier code returns the default 0 without querying.
            If Trim(parCodigo) = "" Then Exit Function
            If Trim(pardtAnoProcesso) = "" Then Exit Function
            If Trim(parNrProcesso) = "" Then Exit Function

            Dim rstParamPorte As DAORecordset

            If Not supCreateRecordset("SELECT cdPorteEmpresa" _
                                      & " FROM Proponente" _
                                      & " WHERE cdFornecedor = " & parCodigo _
                                      & " AND dtAnoProcesso = " & pardtAnoProcesso _
                                      & " AND nrProcesso = " & parNrProcesso, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, rstParamPorte) Then Exit Function

            If Not rstParamPorte.EOF Then
                ' A null or zero size on the bidder row is treated as not set, so the size is
                ' taken from the supplier joined to PorteEmpresa. The same recordset variable is
                ' reused, so the current one is closed before it is reopened.
                If IsNull(rstParamPorte("cdPorteEmpresa").Value) OrElse rstParamPorte("cdPorteEmpresa").Value = 0 Then
                    rstParamPorte.Close()
                    If Not supCreateRecordset("SELECT PE.cdPorteEmpresa" _
                                              & " FROM PROPONENTE AS L INNER JOIN" _
                                              & " FORNECEDOR AS F ON L.cdFornecedor = F.cdFornecedor INNER JOIN" _
                                              & " PorteEmpresa AS PE ON F.cdPorteEmpresa = PE.cdPorteEmpresa " _
                                              & " WHERE L.cdFornecedor =" & parCodigo _
                                              & " AND L.dtAnoProcesso = " & pardtAnoProcesso _
                                              & " AND L.nrProcesso = " & parNrProcesso, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, rstParamPorte) Then Exit Function

                    If Not rstParamPorte.EOF Then
                        ' In the fallback query a null size becomes 1, while an empty result
                        ' leaves 0.
                        funRetornaCdPorteEmpresaProponente = If(IsNull(rstParamPorte("cdPorteEmpresa").Value), 1, rstParamPorte("cdPorteEmpresa").Value)
                    End If
                Else
                    funRetornaCdPorteEmpresaProponente = rstParamPorte("cdPorteEmpresa").Value
                End If
            Else
                ' When no bidder row exists, modality 8 keeps the result at 0; any other modality
                ' reads the size straight from Fornecedor.
                If parModalidade <> 8 Then
                    rstParamPorte.Close()
                    If Not supCreateRecordset("SELECT cdPorteEmpresa" _
                                              & " FROM Fornecedor" _
                                              & " WHERE cdFornecedor = " & parCodigo, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, rstParamPorte) Then Exit Function
                    If Not rstParamPorte.EOF Then
                        funRetornaCdPorteEmpresaProponente = If(IsNull(rstParamPorte("cdPorteEmpresa").Value), 1, rstParamPorte("cdPorteEmpresa").Value)
                    End If
                End If
            End If
            ' One Close here releases whichever query was opened last in the branches above.
            rstParamPorte.Close()

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Changes every negative inSaidaPadrao in PARAMETROSRELATORIO to 2 inside one transaction. It
    ''' returns True only after the commit. If the first select fails, nothing is updated, but the
    ''' routine still commits and returns True.
    ''' </summary>
    Public Function funAtualizaSaidaRelatorio() As Boolean
        Try
            supBeginTrans()

            Dim rstAux As DAORecordset

            glbSQL = "SELECT cdRelatorio, inSaidaPadrao FROM PARAMETROSRELATORIO WHERE inSaidaPadrao < 0"

            If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, rstAux) Then
                Do While Not rstAux.EOF
                    ' Each row gets its own UPDATE keyed by cdRelatorio. The first failed UPDATE
                    ' rolls back all earlier ones and returns False.
                    If rstAux("inSaidaPadrao").Value < 0 Then
                        glbSQL = "UPDATE PARAMETROSRELATORIO SET inSaidaPadrao = 2 WHERE cdRelatorio = " & rstAux("cdRelatorio").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTable, glbPlataforma) Then
                            supRollback()
                            Exit Function
                        End If
                    End If
                    rstAux.MoveNext()
                Loop
            End If
            supCommitTrans()
            funAtualizaSaidaRelatorio = True
        Catch e As Exception
            ' If an exception occurs, the routine returns False after showing the error.
            If Err.Number <> 0 Then
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Drops leftover views named QUERYPP% or QUERYXREF%, then user tables named
    ''' TMPPERMISSAOUSUARIOxUG_% or Tmp_%. This runs only when FunUnicoUsuarioSistema reports a
    ''' single user for the system, identified by the first two letters of glbnmSistema in upper
    ''' case.
    ''' </summary>
    Public Sub subExcluiViewsETabelasTemp()
        Try
            If FunUnicoUsuarioSistema(UCase(Left(glbnmSistema, 2)), glbDataBaseODBC.Connect) Then
                Dim rstExcluir As DAORecordset
                glbSQL = "SELECT * FROM SYSOBJECTS"
                glbSQL = glbSQL & " WHERE XTYPE = 'V'"
                glbSQL = glbSQL & " AND (NAME LIKE 'QUERYPP%' OR NAME LIKE 'QUERYXREF%') ORDER BY NAME"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, rstExcluir) Then Exit Sub

                Do While Not rstExcluir.EOF
                    ' The name is wrapped in brackets and any "]" in it is doubled, so a name such
                    ' as a]b becomes [a]]b], which is still one identifier.
                    glbSQL = "DROP VIEW [" & Replace(rstExcluir("Name").Value, "]", "]]") & "]"

                    ' The first failed DROP ends the whole routine, so the remaining views and the
                    ' table step are skipped.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTable, glbPlataforma) Then Exit Sub

                    rstExcluir.MoveNext()
                Loop

                rstExcluir.Close()

                'exclui tabelas temporárias
                glbSQL = Nothing

                ' glbSQL was set to Nothing, and concatenating onto Nothing yields a plain string,
                ' so this starts a fresh query. In SQL Server LIKE, "_" matches any single
                ' character, so 'Tmp_%' matches every name that starts with Tmp and has at least
                ' one more character.
                glbSQL = glbSQL & " SELECT name FROM SYSOBJECTS "
                glbSQL = glbSQL & " WHERE XTYPE = 'U'"
                glbSQL = glbSQL & "   AND (NAME LIKE 'TMPPERMISSAOUSUARIOxUG_%' OR NAME LIKE 'Tmp_%') "

                ' The table step uses supConsultaSQL and supExecutaSQL rather than
                ' supCreateRecordset. A failed lookup here just skips the drops.
                If supConsultaSQL(glbSQL, 0, glbDataBaseODBC, rstExcluir) Then
                    Do While Not rstExcluir.EOF
                        glbSQL = "DROP TABLE [" & Replace(rstExcluir("Name").Value, "]", "]]") & "]"

                        If Not supExecutaSQL(glbSQL, 0, glbDatabase) Then Exit Sub

                        rstExcluir.MoveNext()
                    Loop
                    rstExcluir.Close()
                End If
            End If
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the database is marked as blocked in PARAMETROSGERAIS. Only the exact value
    ''' "-1" counts as blocked.
    ''' </summary>
    Public Function funBancoBloqueado() As Boolean
        Try
            funBancoBloqueado = False
            Dim rst As DAORecordset
            glbSQL = "SELECT dsValor "
            glbSQL += " From PARAMETROSGERAIS"
            glbSQL += " WHERE  dsChave = 'inBancoBloqueado'"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, rst) Then Exit Function


            If Not rst.EOF Then
                funBancoBloqueado = rst("dsValor").Value = "-1"
            Else
                ' A missing key is created with value 0, so the first call on a new database
                ' returns False and leaves the parameter in place for later calls.
                glbSQL = " INSERT INTO PARAMETROSGERAIS (dsChave, dsValor) VALUES ('inBancoBloqueado', 0)"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTable, glbPlataforma) Then Exit Function
            End If
            rst.Close()
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Keeps only the digits 0 to 9 (ASCII 48 to 57) and the dot (ASCII 46), dropping everything
    ''' else. For example, "R$ 1.234,56" becomes "1.23456", and an empty input gives "".
    ''' </summary>
    Public Function funRemoveCaracteresEspeciais(ByVal parString As String) As String
        Dim auxCaractere As Short

        funRemoveCaracteresEspeciais = ""

        Try
            funRemoveCaracteresEspeciais = ""
            For auxCaractere = 1 To VB6Methods.Len6(parString)
                If ((Asc(Mid(parString, auxCaractere, 1)) >= 48) And (Asc(Mid(parString, auxCaractere, 1)) <= 57)) Or Asc(Mid(parString, auxCaractere, 1)) = 46 Then
                    funRemoveCaracteresEspeciais = funRemoveCaracteresEspeciais & Mid(parString, auxCaractere, 1)
                End If
            Next
        Catch e As Exception
            ' The error number is raised again, so the caller handles the failure instead of
            ' getting a message here.
            Err.Raise(Err.Number)
        End Try
    End Function

    ''' <summary>
    ''' Removes carriage returns (13) and tabs (9) and keeps every other character, including line
    ''' feeds.
    ''' </summary>
    Public Function funRemoveCaracteresEspeciaisEx(ByVal parString As String) As String
        Dim auxCaractere As Short

        funRemoveCaracteresEspeciaisEx = ""

        Try
            ' The result starts from a single space, so "a" & vbTab & "b" returns " ab", and an
            ' empty input returns " ".
            funRemoveCaracteresEspeciaisEx = " "
            For auxCaractere = 1 To VB6Methods.Len6(parString)
                If (Not Asc(Mid(parString, auxCaractere, 1)) = 13 And Not Asc(Mid(parString, auxCaractere, 1)) = 9) Then
                    funRemoveCaracteresEspeciaisEx = funRemoveCaracteresEspeciaisEx & Mid(parString, auxCaractere, 1)
                End If
            Next
        Catch e As Exception
            Err.Raise(Err.Number)
        End Try
    End Function


    ''' <summary>
    ''' Rebuilds the licitatory-process views against the CP database for glbExercicio when
    ''' parAbreBanco is True. The rebuild happens only if the integration row for that year has
    ''' idIntegracao 2 and the CP version matches.
    ''' </summary>
    Public Sub SubRefazViewCP(parAbreBanco As Boolean)

        Try
            If parAbreBanco Then
                glbdsCaminhoCP = ""

                Dim rstCPPath As DAORecordset
                If Not supCreateRecordset("SELECT * FROM ParametrosIntegracaoLCCP" _
                                          & " WHERE dtAnoExercicio = " & glbExercicio, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, rstCPPath) Then
                    Exit Sub
                End If

                ' Only the first integration row is read. When there is no row, glbdsCaminhoCP
                ' stays empty and nothing is rebuilt.
                If rstCPPath.RecordCount > 0 Then
                    If rstCPPath("idIntegracao").Value = 2 Then

                        ' On the desktop the CP folder comes from dsCaminho; otherwise it is the
                        ' application folder combined with the exercise year.
                        glbdsCaminhoCP = If(supAmbienteDesktop(), rstCPPath("dsCaminho").Value, Path.Combine(supCaminhoAplicacao(), glbExercicio))
                        ' A backslash is added only when the path lacks one, so both C:\CP and
                        ' C:\CP\ lead to C:\CP\CPODBC.INI.
                        If Not supAbreBancoDadosODBC(glbdsCaminhoCP & If(Right(glbdsCaminhoCP, 1) = "\", "", "\") & "CPODBC.INI", "ODBC32", glbDataBaseCPODBC) Then Exit Sub
                        If Not glbSistema.Modulo = 1 Then
                            ' This call passes no recordset, and the next line reads nrVersao from
                            ' glbSnapShot, so the CP parameters are expected to land there.
                            If Not supCreateRecordset("SELECT * FROM ParametrosIntegracaoLC", 0, glbDatabaseCP, glbDataBaseCPODBC, tpSnapshot, glbPlataformaCP) Then Exit Sub
                            ' When the LC and CP versions differ, the divergence message is shown
                            ' and both recordsets are closed. The routine then exits before
                            ' recreating the views.
                            If rstCPPath("nrVersao").Value <> glbSnapShot("nrVersao").Value Then supSMsgBox(RetornaMensagemDivergenciaIntegracao("LC", "CP"), vbExclamation) : glbSnapShot.Close() : rstCPPath.Close() : Exit Sub
                            glbSnapShot.Close()
                        End If
                        ' The view is recreated only after the CP connection is open and, outside
                        ' module 1, after the version check has passed.
                        clsViewUtils.RecriaViews(Of clsView_VW_PROCESSO_LICITATORIO)(TTipoView.ViewProcessoLicitatorioCP, True, glbExercicio)

                        If parAbreBanco Then glbDataBaseCPODBC.Close()
                    End If
                Else
                    rstCPPath.Close() : Exit Sub
                End If

                rstCPPath.Close()
            End If

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the UG to use for numbering sequences in parAno, defaulting to the UG passed in.
    ''' When the UG's idSequenciaPropria is "N", the code instead returns a UG with
    ''' idTipoInstituicao 1 and a code below 9990.
    ''' </summary>
    Public Function funPesquisaSequenciaUG(ByVal parcdUnidadeGestora As Short, parAno As Short) As Short
        On Error GoTo L_funPesquisaSequenciaUG_Err

        Dim Snapshot As DAORecordset

        Dim strDivide As String = ""
        funPesquisaSequenciaUG = parcdUnidadeGestora
        glbSQL = "SELECT * FROM PARAMETROSUGMODALIDADE where cdUnidadeGestora = " & parcdUnidadeGestora
        glbSQL = glbSQL & " AND DtAno = " & parAno
        ' Here a failed query and a runtime error both go to the same handler, which shows the
        ' message.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, Snapshot) Then GoTo L_funPesquisaSequenciaUG_Err
        If Not Snapshot.EOF Then
            strDivide = Snapshot("idSequenciaPropria").Value
        End If
        Snapshot.Close()
        ' If no PARAMETROSUGMODALIDADE row exists, strDivide stays "", so the input UG is
        ' returned.
        If strDivide = "N" Then
            glbSQL = "SELECT UG.* FROM UNIDADEGESTORA UG "
            ' For each UG, the correlated subquery keeps only its latest year not after parAno.
            ' For example, with rows for 2019 and 2021 and parAno 2020, the 2019 row is used.
            glbSQL = glbSQL & " WHERE UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL = glbSQL & "                   WHERE UG2.cdunidadegestora =  UG.cdunidadegestora"
            glbSQL = glbSQL & "                   AND UG2.dtAno <= " & parAno
            glbSQL = glbSQL & "                  )"
            glbSQL = glbSQL & " AND UG.idTipoInstituicao = 1"
            glbSQL = glbSQL & " AND cdUnidadeGestora < 9990"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, Snapshot) Then GoTo L_funPesquisaSequenciaUG_Err
            ' The first returned row wins, and the query has no ORDER BY.
            If Not Snapshot.EOF Then
                funPesquisaSequenciaUG = Snapshot("cdUnidadeGestora").Value
            End If
            Snapshot.Close()
        End If
        Exit Function
L_funPesquisaSequenciaUG_Err:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Checks that the LC source and application mask sizes for parExercicio fit the CP masks read
    ''' from the PPA database. Any missing parameter or oversized CP mask shows a warning and
    ''' returns False.
    ''' </summary>
    Public Function funValidaTamMascarasLCCP(parExercicio As Short, parPrefixoCP As String) As Boolean
        Try
            funValidaTamMascarasLCCP = False

            ' The last three characters of the prefix are dropped, so "XYZ123" becomes "XYZ". A
            ' prefix shorter than three characters gives Left a negative length, which raises and
            ' ends in the Catch.
            parPrefixoCP = Left(parPrefixoCP, VB6Methods.Len6(parPrefixoCP) - 3)

            '------------------------------------------------------------
            ' Valida se existe parâmetro da Máscara da Fonte de Recurso
            '------------------------------------------------------------
            Dim rst As DAORecordset
            glbSQL = "SELECT dsValor FROM PARAMETROSGERAIS "
            glbSQL = glbSQL & " WHERE dsChave = 'inMascaraFonte" & parExercicio & "'"
            ' Both mask keys are year-suffixed; for example, 2014 reads inMascaraFonte2014.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, rst) Then Exit Function

            If rst.EOF Then
                supSMsgBox("Não existe parâmetro definido para a Máscara da Fonte de Recurso para o ano informado.", vbExclamation)
                Exit Function
            End If

            '-----------------------------------------------------------------
            ' Valida se existe parâmetro da Máscara do Código da Aplicação
            '-----------------------------------------------------------------
            glbSQL = "SELECT dsValor FROM PARAMETROSGERAIS "
            glbSQL = glbSQL & " WHERE dsChave = 'inMascaraAplicacao" & parExercicio & "'"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, rst) Then Exit Function

            If rst.EOF Then
                supSMsgBox("Não existe parâmetro definido para a Máscara do Código da Aplicação para o ano informado.", vbExclamation)
                Exit Function
            End If

            ' Years up to 2012 skip the CP comparison and return True once both parameters exist.
            If parExercicio > 2012 Then
                glbSQL = "SELECT TOP 1"
                glbSQL = glbSQL & "   dsMascaraFR, "
                glbSQL = glbSQL & "   dsMascaraDFFixo, dsMascaraDFVariavel "
                glbSQL = glbSQL & " FROM"
                glbSQL = glbSQL & "   (SELECT"
                glbSQL = glbSQL & "      dtvigencia,"
                glbSQL = glbSQL & "      dsMascaraFR, "
                glbSQL = glbSQL & "      dsMascaraDFFixo, "
                glbSQL = glbSQL & "      dsMascaraDFVariavel "
                glbSQL = glbSQL & "    FROM"
                ' The database name is built from the prefix plus _PPA, so PARAMETROSPPA is read
                ' across databases on the same server.
                glbSQL = glbSQL & "      " & parPrefixoCP & "_PPA.dbo.PARAMETROSPPA"
                ' Among rows whose start year is not after the exercise, the newest dtVigencia is
                ' chosen by the descending sort and TOP 1.
                glbSQL = glbSQL & "    WHERE  YEAR (dtvigencia) <= " & parExercicio & ") AS ParametrosFR "
                glbSQL = glbSQL & " ORDER  BY"
                glbSQL = glbSQL & "   dtVigencia DESC "

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSnapshot, glbPlataforma, rst) Then Exit Function
                Dim StrMascara As String
                Dim StrMascaraAplicacao As String
                Dim intTamMascara As Short
                Dim intTamMascaraAplic As Short
                Dim strMascaraDF As String = ""
                Dim lngTamMascaraDF As Short

                If Not rst.EOF Then
                    ' The sizes are read again through funLeParametro. An empty value falls back
                    ' to 5 for the source mask and 7 for the application mask.
                    StrMascara = funLeParametro("inMascaraFonte" & parExercicio)

                    If StrMascara = "" Then
                        intTamMascara = 5
                    Else
                        intTamMascara = Val(StrMascara)
                    End If

                    StrMascaraAplicacao = funLeParametro("inMascaraAplicacao" & parExercicio)

                    If StrMascaraAplicacao = "" Then
                        intTamMascaraAplic = 7
                    Else
                        intTamMascaraAplic = Val(StrMascaraAplicacao)
                    End If

                    strMascaraDF = Trim(rst("dsMascaraDFFixo").Value)
                    ' The length counts only mask characters. With Audesp the variable part is
                    ' added, but the "." joiner is not counted; for example, fixed "999" and
                    ' variable "9999" give length 7 and display "999.9999".
                    lngTamMascaraDF = VB6Methods.Len6(strMascaraDF)
                    If glbUsaAudesp Then
                        strMascaraDF = strMascaraDF & "." & rst("dsMascaraDFVariavel").Value
                        lngTamMascaraDF = lngTamMascaraDF + VB6Methods.Len6(rst("dsMascaraDFVariavel").Value)
                    End If
                    ' Each 9 is shown as # only for the warning text; the length was already
                    ' taken.
                    strMascaraDF = Replace(strMascaraDF, "9", "#", 1, -1, CompareMethod.Text)

                    ' A CP source mask longer than the LC size fails; for example, "99999" (5)
                    ' against a size of 4 is rejected.
                    If VB6Methods.Len6(rst("dsMascaraFR").Value) > intTamMascara Then
                        supSMsgBox("O parâmetro definido para a máscara da Fonte de Recurso para o ano de " & parExercicio & " (" & VB6Methods.String6(intTamMascara, "#") & ") não está de acordo com o CP (" & Replace(rst("dsMascaraFR").Value, 9, "#") & ").", vbExclamation)
                        Exit Function
                    ElseIf lngTamMascaraDF > intTamMascaraAplic Then
                        supSMsgBox(
                                    "O parâmetro definido para a máscara do Código da Aplicação para o ano de " & parExercicio & " (" & VB6Methods.String6(intTamMascaraAplic, "#") & ") não está de acordo com o CP (" & strMascaraDF &
                                    ")." & ControlChars.CrLf & ControlChars.CrLf &
                                    "Importante: Essa diferença na parâmetrização da máscara pode estar ocorrendo pelo fato do LC ainda não ter atualizado os parâmetros do exercicio " & parExercicio & " em sua base de dados." & ControlChars.CrLf &
                                    "Recomendamos que altere o exercício de trabalho do LC para o exercício " & parExercicio & ", que fica no módulo Principal, na barra de status. Após realizar a alteração, acesse novamente o módulo Virada Anual para realizar a parametrição da nova base do CP.", vbExclamation)

                        Exit Function
                    End If
                End If
            End If

            ' True is also reached when no PPA row matches, since the comparison is then skipped.
            funValidaTamMascarasLCCP = True

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function


End Module
