' Maintains and queries each user's access rights to management units (Unidade Gestora) through
' the PERMISSAOUSUARIOxUG table. sugVerificaNovoUsuarioXPermissaoUG keeps that table in step with
' Usuario inside one transaction. The lookup functions read it alongside process, contract and
' unit tables to find a unit code, choose the unit of a contract number, check a permission flag,
' or fetch a unit's description. Every query is built in a string and run through
' supCreateRecordset, which returns False on failure. Most queries go through the shared glbSQL,
' so a nested call that reuses it overwrites the text the caller built.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modLCUG

    ''' <summary>
    ''' Gives every user who has no permission row one row per unit, then removes rows whose user no
    ''' longer exists, committing only when every statement succeeds.
    ''' </summary>
    Public Sub sugVerificaNovoUsuarioXPermissaoUG()

        On Error GoTo Err_sugVerificaNovoUsuarioXPermissaoUG

        Dim rsUsuario As DAORecordset
        Dim rsUnidadeGestora As DAORecordset
        Dim rsPermissao As DAORecordset
        Dim locUsuarios As String = ""

        ' All inserts and the delete share this transaction, and each failure path rolls it back
        ' before leaving.
        supBeginTrans()

        ' Selects only users with no permission row, so running the routine twice adds nothing
        ' new. The correlated TOP 1 subquery takes inAdministrador from one of the user's groups.
        glbSQL = "select U.cdusuario, (select top 1 G1.inAdministrador"
        glbSQL = glbSQL + "            from GrupoUsuarios G1"
        glbSQL = glbSQL + "            inner join grupousuarios_usuario G2 on G2.cdGrupoUsuarios = G1.cdGrupoUsuarios"
        glbSQL = glbSQL + "                                               and G2.cdUsuario = U.CdUsuario) as inAdministrador"
        glbSQL = glbSQL + " from Usuario U"
        glbSQL = glbSQL + " where not exists (select * from PermissaoUsuarioxUG"
        glbSQL = glbSQL + "                   where PermissaoUsuarioxUG.cdUsuario  = U.CdUsuario)"
        glbSQL = glbSQL + " order by U.CdUsuario"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsUsuario) Then
            supRollback()
            Exit Sub
        End If

        While Not rsUsuario.EOF

            ' The unit list is queried again for each user, and units 9999 and 9998 never get
            ' permission rows.
            glbSQL = "SELECT DISTINCT (cdUnidadeGestora) FROM UNIDADEGESTORA WHERE cdUnidadeGestora NOT IN (9999,9998)"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsUnidadeGestora) Then
                supRollback()
                Exit Sub
            End If

            While Not rsUnidadeGestora.EOF

                glbSQL = "INSERT INTO PERMISSAOUSUARIOxUG (cdUnidadeGestora,cdUsuario,inPossuiPermissao)"
                glbSQL = glbSQL + " Values "

                glbSQL &= " ( " & rsUnidadeGestora("cdUnidadeGestora").Value
                glbSQL &= " , " & rsUsuario("cdUsuario").Value

                ' The administrator flag is compared with -1, the Boolean True value, so
                ' administrators start with permission on every unit and other users start without
                ' it.
                If rsUsuario("inAdministrador").Value = -1 Then
                    glbSQL = glbSQL + " , " + CStr(True) + ")"
                Else
                    glbSQL = glbSQL + " , " + CStr(False) + ")"
                End If

                ' Mode 4 runs the statement as an action query with no recordset returned.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                rsUnidadeGestora.MoveNext()
            End While

            rsUnidadeGestora.Close()

            rsUsuario.MoveNext()
        End While

        rsUsuario.Close()

        'DELETANDO USUÁRIOS INATIVOS
        glbSQL = " SELECT DISTINCT(cdUsuario)"
        ' Finds user codes that still have permission rows but no longer exist in Usuario.
        glbSQL = glbSQL + " FROM PERMISSAOUSUARIOxUG"
        glbSQL = glbSQL + " WHERE  NOT EXISTS(SELECT *"
        glbSQL = glbSQL + "                   FROM Usuario"
        glbSQL = glbSQL + "                   WHERE  USUARIO.CdUsuario = PERMISSAOUSUARIOxUG.cdUsuario)"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsPermissao) Then
            supRollback()
            Exit Sub
        End If

        ' The delete is built only when at least one orphaned user exists, so an empty list never
        ' yields "IN ()".
        If Not rsPermissao.EOF Then

            While Not rsPermissao.EOF

                locUsuarios &= rsPermissao("cdUsuario").Value & ","

                rsPermissao.MoveNext()
            End While

            ' Drops the trailing comma, so codes 12 and 15 give "12,15," and then "12,15".
            locUsuarios = Left(locUsuarios, Len6(locUsuarios) - 1)

            glbSQL = "DELETE PERMISSAOUSUARIOxUG WHERE cdUsuario IN (" + locUsuarios + ")"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

        End If

        rsPermissao.Close()

        ' Commits only when the loops and the delete have all finished without a failed call.
        supCommitTrans()

        Exit Sub
' Shows the translated error and leaves.
Err_sugVerificaNovoUsuarioXPermissaoUG:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Returns the unit code of a bidding process, or of a price survey when parInRequisicao is
    ''' True, and returns 0 when the record is missing or the query fails.
    ''' </summary>
    Public Function funProcuraCDUG(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parInRequisicao As Boolean) As Short

        Dim rsProcesso As DAORecordset

        Try
            funProcuraCDUG = 0

            If parInRequisicao = False Then
                ' RIGHT('0000' + code, 4) pads the code, so 7 becomes '0007'. Assigning it to the
                ' Short result turns it back into 7.
                If Not supCreateRecordset("SELECT RIGHT('0000' + CAST(cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora " & " FROM ProcessoLicitatorio" & " WHERE dtAnoProcesso = " & CStr(pardtAnoProcesso) & " AND nrProcesso = " & Val(parNrProcesso), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsProcesso) Then
                    Exit Function
                End If

                If Not rsProcesso.EOF Then
                    funProcuraCDUG = rsProcesso("cdUnidadeGestora").Value
                End If

                rsProcesso.Close()
            Else
                If Not supCreateRecordset("SELECT RIGHT('0000' + CAST(cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora " & " FROM ProcessoPesquisa" & " WHERE dtAnoPesquisa = " & CStr(pardtAnoProcesso) & " AND nrPesquisa = " & Val(parNrProcesso), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsProcesso) Then
                    Exit Function
                End If

                If Not rsProcesso.EOF Then
                    funProcuraCDUG = rsProcesso("cdUnidadeGestora").Value
                End If

                rsProcesso.Close()
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Resolves which unit a contract number belongs to for the current user (glbCdUsuario). It
    ''' returns True with parcdUnidadeGestora set when exactly one permitted row matches or when the
    ''' user picks one in the lookup dialog. Otherwise it shows a message and clears the code.
    ''' </summary>
    Public Function funSelecionaContratoPorUG(ByVal parnrContrato As String, ByVal pardtAnoContrato As String, ByRef parcdUnidadeGestora As String, Optional ByVal partpInstrumentoContratual As Short = -1,
            Optional ByVal parProcesso As clsProcessoLicitatorio = Nothing) As Boolean

        Dim rsContrato As DAORecordset
        Dim locqtRegistros As Short = 0
        Dim locMsgAvisoLocal As String = ""
        Dim locTextoErro As String = ""
        Dim locMsgDocumento As String = ""
        Dim locMsgDocumento2 As String = ""
        Dim locNomeDocumento As String = ""
        Dim locNomeDocumento2 As String = ""
        Dim locPluralDocumento As String = ""

        funSelecionaContratoPorUG = False

        ' The empenho year column, the empenho join and the GROUP BY entry are all skipped for
        ' type 2, and these three places must change together.
        glbSQL = "SELECT RIGHT('0000' + CAST(IC.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora, F.nmFornecedor as nmFornecedor, "
        glbSQL += " IC.dtAnoProcesso as dtAnoProcesso, IC.nrInstrumentoContratual, "

        If partpInstrumentoContratual <> 2 Then
            glbSQL = glbSQL & " ICE.DT_ANO_EMPENHO, "
        End If


        ' Joining the permission table for the current user makes each row carry that user's flag
        ' for the contract's unit.
        glbSQL += " PU.InPossuiPermissao FROM InstrumentoContratual IC"

        If partpInstrumentoContratual <> 2 Then
            glbSQL += " LEFT JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE"
            glbSQL += "  ON IC.nrInstrumentoContratual = ICE.NR_INSTRUMENTO_CONTRATUAL"
            glbSQL += "  AND IC.dtanoInstrumentoContratual = ICE.DT_ANO_INSTRUMENTO_CONTRATUAL"
            glbSQL += "  AND IC.tpInstrumentoContratual = ICE.TP_INSTRUMENTO_CONTRATUAL"
            glbSQL += "  AND IC.cdUnidadeGestora = ICE.CD_UG"
        End If

        glbSQL += " INNER JOIN PERMISSAOUSUARIOxUG PU"
        glbSQL += " ON PU.cdUnidadeGestora = IC.cdUnidadeGestora"

        glbSQL += " INNER JOIN Fornecedor F ON F.cdfornecedor = IC.cdfornecedor"

        glbSQL += " WHERE PU.cdUsuario = " & glbCdUsuario

        ' The default type -1 applies no type filter, so a number shared by different instrument
        ' types can match several rows.
        If partpInstrumentoContratual > -1 Then
            glbSQL = glbSQL & " AND tpInstrumentoContratual = " & partpInstrumentoContratual
        End If

        glbSQL = glbSQL & " AND dtAnoInstrumentoContratual = " & Val(pardtAnoContrato)

        glbSQL = glbSQL & " AND nrInstrumentoContratual = " & Val(parnrContrato)

        ' When a process is given, only contracts of that process and process type are kept.
        If parProcesso IsNot Nothing Then
            glbSQL = glbSQL & " AND nrProcesso = " & parProcesso.NrProcesso
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parProcesso.DtAnoProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & parProcesso.cdTipoProcesso
        End If

        ' GROUP BY collapses duplicates from the joins. Each distinct empenho year still gives its
        ' own row.
        glbSQL += " GROUP BY"
        glbSQL += "     IC.cdUnidadeGestora,"
        glbSQL += "     F.nmfornecedor,"
        glbSQL += "     IC.dtanoprocesso,"
        glbSQL += "     IC.nrinstrumentocontratual,"

        If partpInstrumentoContratual <> 2 Then
            glbSQL += "     ICE.DT_ANO_EMPENHO,"
        End If

        glbSQL += "     PU.inpossuipermissao"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsContrato) Then
            Exit Function
        End If

        ' Sets the default masculine wording for contracts, which types 2, 3 and 4 replace with
        ' their own wording.
        locMsgAvisoLocal = "Contrato não cadastrado."
        locMsgDocumento = "o Contrato informado"
        locNomeDocumento = "Contrato"
        locMsgDocumento2 = "do Contrato"
        locNomeDocumento2 = "Contratos"

        If partpInstrumentoContratual = 2 Then
            locMsgAvisoLocal = "Carta Contrato não cadastrada."
            locMsgDocumento = "a Carta Contrato informada"
            locNomeDocumento = "Carta Contrato"
            locMsgDocumento2 = "da Carta Contrato"
            locNomeDocumento2 = "Cartas Contrato"
        ElseIf partpInstrumentoContratual = 3 Then
            locMsgAvisoLocal = "Autorização de Compra não cadastrada."
            locMsgDocumento = "a Autorização de Compra informada"
            locNomeDocumento = "Autorização de Compra"
            locMsgDocumento2 = "da Autorização"
            locNomeDocumento2 = "Autorizações de Compra"
        ElseIf partpInstrumentoContratual = 4 Then
            locMsgAvisoLocal = "Ordem de Serviço não cadastrada."
            locMsgDocumento = "a Ordem de Serviço informada"
            locNomeDocumento = "Ordem de Serviço"
            locMsgDocumento2 = "da Ordem"
            locNomeDocumento2 = "Ordens de Serviço "
        End If

        ' No rows means the number doesn't exist for this user's permission rows, so a "not
        ' registered" warning is shown.
        If rsContrato.EOF Then
            parcdUnidadeGestora = ""
            supSMsgBox(locMsgAvisoLocal, vbExclamation)
        ElseIf rsContrato.RecordCount = 1 And rsContrato("inPossuiPermissao").Value = 0 Then
            supSMsgBox("Este usuário não tem permissão de acesso à Unidade Gestora " & Format6(rsContrato("cdUnidadeGestora").Value, "0000", 0, 0) & " - " & funProcuraDescricaoUG(rsContrato("cdUnidadeGestora").Value, Val(pardtAnoContrato)) & ", à qual " & locMsgDocumento & " está vinculado(a).", vbExclamation)
            parcdUnidadeGestora = ""
        Else
            ' Counts the permitted rows and keeps the unit of the first one. The count is of rows,
            ' so one unit with two empenho years counts twice.
            While rsContrato.EOF = False

                If rsContrato("inPossuiPermissao").Value = -1 Then
                    locqtRegistros += 1

                    If locqtRegistros = 1 Then
                        parcdUnidadeGestora = rsContrato("cdUnidadeGestora").Value
                    End If

                End If

                rsContrato.MoveNext()
            End While

            ' With more than one permitted row, the user must choose one. The same query in glbSQL
            ' feeds the lookup dialog, so glbSQL must not be reused before supConsultaTabela2.
            If locqtRegistros > 1 Then

                locTextoErro = "O Número " & locMsgDocumento2 & " '" & parnrContrato & "'"
                locTextoErro = locTextoErro & " está sendo utilizado por " & locqtRegistros & " Unidades Gestoras." & vbCr
                ' Uses the article "o" for the masculine contract wording and "a" for the three
                ' feminine document types.
                If partpInstrumentoContratual <> 2 And partpInstrumentoContratual <> 3 And partpInstrumentoContratual <> 4 Then
                    locTextoErro = locTextoErro & "Selecione o "
                Else
                    locTextoErro = locTextoErro & "Selecione a "
                End If
                locTextoErro = locTextoErro & locNomeDocumento & " da Unidade Gestora desejada."

                supSMsgBox(locTextoErro, vbInformation)

                ' These globals set up the lookup dialog's title, columns and widths. glbRetorno
                ' names the column whose value comes back in glbItemSelect.
                glbTituloConsulta = locNomeDocumento2 & " por Unidade Gestora"
                glbNomeTabela = ""
                glbCampo = "@cdUnidadeGestora dtAnoProcesso nrInstrumentoContratual nmFornecedor "
                glbNomeColunas = "[UG] [Ano Processo]  [Número " & locNomeDocumento & "] [Fornecedor]"
                glbTamanhoColunas = "[06] [12] [25] [40] "
                glbRetorno = "cdUnidadeGestora"

                ' The empenho year column appears in the dialog only for types 3 and 4, although
                ' the query includes it for every type other than 2.
                If partpInstrumentoContratual = 3 Or partpInstrumentoContratual = 4 Then
                    glbCampo += " dt_Ano_Empenho "
                    glbNomeColunas += " [Ano de Empenho]"
                    glbTamanhoColunas += " [15]"
                End If

                glbConnect = glbDataBaseODBC.Connect

                supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

                ' A Null or empty selection means the dialog was cancelled, so the function
                ' returns False with an empty code.
                parcdUnidadeGestora = If(IsNull(glbItemSelect), "", glbItemSelect)

                If parcdUnidadeGestora = "" Then
                    Exit Function
                End If

                funSelecionaContratoPorUG = True

            ElseIf locqtRegistros = 0 Then
                ' Rows exist, but every one carries flag 0, so every matching unit is forbidden.
                supSMsgBox("Este número de " & locNomeDocumento & " está relacionado(a) a uma ou mais Unidades Gestoras às quais o usuário não tem permissão de acesso.", vbExclamation)
                parcdUnidadeGestora = ""
            Else
                ' Exactly one permitted row gives True with the code already set in the loop.
                funSelecionaContratoPorUG = True

            End If
        End If

        rsContrato.Close()

    End Function

    ''' <summary>
    ''' Returns True only when the user's permission row for the unit has the flag -1.
    ''' </summary>
    Public Function funVerificaPermissaoUG(ByVal parcdUnidadeGestora As Short, ByVal parExercicio As Integer, ByVal parcdUsuario As Integer, Optional parMostraMensagem As Boolean = True) As Boolean

        Dim rsUnidadeGestora As DAORecordset

        Try
            funVerificaPermissaoUG = False

            locSQL = "Select UG.CdUnidadeGestora, UG.DsUnidadeGestora, PERMISSAOUG.InPossuiPermissao"
            locSQL += " from UnidadeGestora UG, PERMISSAOUSUARIOxUG PERMISSAOUG"
            locSQL += " Where UG.cdUnidadeGestora = PERMISSAOUG.cdUnidadeGestora"
            locSQL = locSQL & " AND UG.cdUnidadeGestora = " & Val(parcdUnidadeGestora)

            ' With a nonzero exercise, the unit version picked is the latest year up to it. Years
            ' 2019 and 2022 with exercise 2021 pick 2019.
            If parExercicio <> 0 Then
                locSQL += "   AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
                locSQL += "                   WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora"
                locSQL = locSQL & "                   AND UG2.dtAno <= " & parExercicio
                locSQL += "                  )"
            End If

            locSQL = locSQL & " AND PERMISSAOUG.cdusuario = " & parcdUsuario

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsUnidadeGestora) Then
                Exit Function
            End If

            ' A missing unit, a missing permission row for this user and a year earlier than any
            ' version all end here with the same "not registered" message.
            If rsUnidadeGestora.EOF Then
                supSMsgBox("Unidade Gestora não cadastrada.", vbExclamation)
                rsUnidadeGestora.Close()
                Exit Function
            End If

            ' parMostraMensagem silences only this denial message and not the not-registered one.
            If Not rsUnidadeGestora("inPossuiPermissao").Value = -1 Then
                If parMostraMensagem Then supSMsgBox("Este usuário não tem permissão de acesso à Unidade Gestora " & Format6(rsUnidadeGestora("cdUnidadeGestora").Value, "0000", 0, 0) & " - " & rsUnidadeGestora("dsUnidadeGestora").Value & ".", vbExclamation)
                rsUnidadeGestora.Close()
                Exit Function
            End If

            rsUnidadeGestora.Close()

            funVerificaPermissaoUG = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns a unit's description, or an empty string when none is found or the query fails.
    ''' </summary>
    Public Function funProcuraDescricaoUG(ByVal parcdUnidadeGestora As Short, Optional ByVal pardtAno As Short = 0) As String

        Dim rsUnidadeGestora As DAORecordset

        Try
            funProcuraDescricaoUG = ""

            glbSQL = "SELECT TOP 1 dsUnidadeGestora, idTipoInstituicao FROM UnidadeGestora where cdUnidadeGestora = " & parcdUnidadeGestora

            ' A nonzero year picks the latest unit version not after it. With year 0, ORDER BY
            ' dtAno DESC plus TOP 1 gives the newest version.
            If pardtAno <> 0 Then
                glbSQL += "   AND UNIDADEGESTORA.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
                glbSQL += "                               WHERE UG2.cdunidadegestora =  UNIDADEGESTORA.cdunidadegestora"
                glbSQL = glbSQL & "                               AND UG2.dtAno <= " & pardtAno
                glbSQL += "                              )"
            End If

            glbSQL += " ORDER BY dtAno DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsUnidadeGestora) Then
                Exit Function
            End If

            If rsUnidadeGestora.RecordCount > 0 Then
                funProcuraDescricaoUG = rsUnidadeGestora("dsUnidadeGestora").Value

                ' This function also sets the global glbIdTipoInstituicao from the row it finds,
                ' so calling it changes that global for later code.
                glbIdTipoInstituicao = rsUnidadeGestora("idTipoInstituicao").Value
            End If

            rsUnidadeGestora.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Module
