' Checks whether a material being registered repeats an existing unique description and unit of
' measure, and also holds character filters and a history loader. The public duplicate check sends
' Proprio and Outras_Tabelas_Oficiais sources through two private checks in order: the
' own-material table first, then the reference-source table in the integration database. It stops
' at the first check that returns True. Each check shows its own message before returning True to
' block registration. subCarregaHistorico refills the shared glbHistorico dataset from
' PRODUTO_HISTORICO.
Imports MelroNex
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modTCE
Imports SULibrary.TabelasApoio
Imports VBLibrary

Partial Public Module modXLIB

    ''' <summary>
    ''' Returns True when registration must stop. For MG a match always blocks after a warning.
    ''' Elsewhere the user decides: No returns True and Yes returns False. Only the first returned
    ''' row is shown in the message.
    ''' </summary>
    Private Function ExisteMaterialProprioComMesmaDescricaoUnidadeMedida(pCodigoMaterial As Integer, pDescricaoUnica As String, pCodigoUnidadeMedida As Integer) As Boolean
        Using query As New clsQuery("", Nothing)
            query.Open(clsMaterialRepository.RetornaSqlMaterialProprioComMesmaDescricaoUnidadeMedida(pCodigoMaterial, pDescricaoUnica, pCodigoUnidadeMedida), -1)
            If Not query.EOF Then
                Dim msg As String
                msg = "Já existe um material cadastrado utilizando a mesma descrição e unidade de medida." & vbNewLine & vbNewLine
                msg &= "Material: " & query("cdMaterial").AsString & " - " & query("dsMaterial").AsString & vbNewLine
                msg &= "Unidade de Medida: " & query("cdUnidadeMedida").AsString & " - " & query("dsUnidadeMedida").AsString & vbNewLine & vbNewLine

                If glbPrefeitura.UF = enuUF.MG Then
                    supSMsgBox(msg & "Segundo regra da prestação de contas do TCE-MG, este conjunto de informações não deve existir em duplicidade.", vbExclamation)
                    Return True
                Else
                    Dim Response As Integer
                    Response = supFMsgBox(msg & "Deseja continuar com o cadastro mesmo assim?", vbQuestion + vbYesNo, 0)

                    If Response = vbNo Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Builds a cross-database query that joins the integration base's material table to its
    ''' reference-source table and to the local UNIDADEMEDIDA table. The source filter is fixed to 3
    ''' whatever the caller passes.
    ''' </summary>
    Private Function RetornaSqlMaterialOutrasFontesReferenciaComMesmaDescricaoUnidadeMedida(pIdMaterial As Integer, pDescricaoUnica As String, pCodigoUnidadeMedida As Integer) As String
        Dim strSQL As String = ""

        strSQL &= " SELECT M.CODIGO_MATERIAL, M.DESCRICAO_MATERIAL, M.CD_UNIDADE_MEDIDA, UM.dsUnidadeMedida, F.PKID AS ID_FONTE_REFERENCIA, F.DS_FONTE_REFERENCIA "
        strSQL &= String.Format(" FROM {0}.dbo.MATERIAL_FONTE_REFERENCIA_TCE M ", glbSistema.IntegracaoLC.NomeBase)
        strSQL &= String.Format(" INNER JOIN {0}.dbo.FONTE_REFERENCIA_VALOR_ESTIMADO_TCE F ON(F.PKID = M.ID_FONTE_REFERENCIA_TCE) ", glbSistema.IntegracaoLC.NomeBase)
        strSQL &= " INNER JOIN UNIDADEMEDIDA UM ON(UM.cdUnidadeMedida = M.CD_UNIDADE_MEDIDA) "
        strSQL &= String.Format(" WHERE F.CD_FONTE_REFERENCIA = {0} ", clsSQL.StringToSQL(CStr(3), False))
        ' A value of zero or less adds no exclusion. A positive id keeps the record being edited
        ' from matching itself.
        If pIdMaterial > 0 Then
            strSQL &= String.Format("   AND M.ID <> {0} ", pIdMaterial)
        End If
        strSQL &= String.Format("   AND M.CD_UNIDADE_MEDIDA = {0} ", pCodigoUnidadeMedida)
        ' Single quotes are doubled so the description can sit inside the SQL literal, e.g. D'AGUA
        ' becomes D''AGUA.
        strSQL &= String.Format("   AND M.DESCRICAO_UNICA = '{0}'", Replace(pDescricaoUnica, "'", "''"))

        Return strSQL
    End Function

    ''' <summary>
    ''' Queries only when the municipality is MG and LC integration is on, and returns False
    ''' otherwise without touching the database. Unlike the own-material check, a match here always
    ''' blocks and offers no option to continue.
    ''' </summary>
    Private Function ExisteMaterialOutrasFontesReferenciaComMesmaDescricaoUnidadeMedida(pCodigoFonteReferencia As enuTipoFonteReferencia, pIdMaterial As Integer, pDescricaoUnica As String, pCodigoUnidadeMedida As Integer) As Boolean

        If glbPrefeitura.UF = enuUF.MG AndAlso glbSistema.IntegracaoLC.Integrado Then
            Using query As New clsQuery("", Nothing)

                query.Open(RetornaSqlMaterialOutrasFontesReferenciaComMesmaDescricaoUnidadeMedida(pIdMaterial, pDescricaoUnica, pCodigoUnidadeMedida), -1)
                If Not query.EOF Then

                    Dim msg As String
                    msg = "Já existe um material cadastrado utilizando a mesma descrição e unidade de medida." & vbNewLine & vbNewLine
                    msg &= "Fonte de Referência: " & query("ID_FONTE_REFERENCIA").AsString & " - " & query("DS_FONTE_REFERENCIA").AsString & vbNewLine
                    msg &= "Material: " & query("CODIGO_MATERIAL").AsString & " - " & query("DESCRICAO_MATERIAL").AsString & vbNewLine
                    msg &= "Unidade de Medida: " & query("CD_UNIDADE_MEDIDA").AsString & " - " & query("dsUnidadeMedida").AsString & vbNewLine & vbNewLine

                    supSMsgBox(msg & "Segundo regra da prestação de contas do TCE-MG, este conjunto de informações não deve existir em duplicidade.", vbExclamation)
                    Return True

                End If
            End Using
        End If

        Return False
    End Function

    Public Function ExisteMaterialComMesmaDescricaoUnidadeMedida(pCodigoFonteReferencia As enuTipoFonteReferencia, pCodigoMaterialProprio As Integer, pIdMaterialOutrasFontesReferencia As Integer, pDescricaoUnica As String, pCodigoUnidadeMedida As Integer) As Boolean

        ' Any other source type skips both checks and returns False.
        If pCodigoFonteReferencia = enuTipoFonteReferencia.Proprio Or
           pCodigoFonteReferencia = enuTipoFonteReferencia.Outras_Tabelas_Oficiais Then

            ' If the user chooses to continue past an own-material match, the reference-source
            ' check still runs and can block.
            If ExisteMaterialProprioComMesmaDescricaoUnidadeMedida(pCodigoMaterialProprio, pDescricaoUnica, pCodigoUnidadeMedida) Then
                Return True
            End If

            If ExisteMaterialOutrasFontesReferenciaComMesmaDescricaoUnidadeMedida(pCodigoFonteReferencia, pIdMaterialOutrasFontesReferencia, pDescricaoUnica, pCodigoUnidadeMedida) Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Keeps only characters whose Asc code is an ASCII digit or an upper or lower case letter. For
    ''' example, "Ab-1 2" becomes "Ab12", and spaces and punctuation are dropped.
    ''' </summary>
    <Obsolete("Método legado. Utilize clsString.RemoveCaracteresEspeciais")>
    Public Function fugRemoveCaracteresEspeciais(parString As String) As String
        Dim i As Short
        Dim intLetra As Short
        Dim lstrTmp As String = ""

        Try

            lstrTmp = ""
            For i = 1 To VB6Methods.Len6(parString)

                intLetra = Asc(Mid(parString, i, 1))

                If (intLetra >= 48 And intLetra <= 57) Or (intLetra >= 65 And intLetra <= 90) Or (intLetra >= 97 And intLetra <= 122) Then
                    lstrTmp = lstrTmp & Mid(parString, i, 1)
                End If

            Next

            fugRemoveCaracteresEspeciais = lstrTmp

        Catch ex As Exception
            ' Errors are re-raised through Err with their number only.
            Err.Raise(Err.Number)
        End Try

    End Function

    ''' <summary>
    ''' Keeps Asc codes 32–126 and 160–255, so a tab (9) or codes 127–159 are removed and a space is
    ''' kept. Asc uses the current ANSI code page, so whether an accented letter falls in 160–255
    ''' depends on that code page.
    ''' </summary>
    Public Function fugRemoveCaracteresEspeciais_Padrao_ISO_8859_1(parString As String) As String

        Dim i As Integer
        Dim intLetra As Short
        Dim lstrTmp As String = ""

        Try

            lstrTmp = ""
            For i = 1 To VB6Methods.Len6(parString)

                intLetra = Asc(Mid(parString, i, 1))

                If (intLetra >= 32 And intLetra <= 126) Or (intLetra >= 160 And intLetra <= 255) Then
                    lstrTmp = lstrTmp & Mid(parString, i, 1)
                End If

            Next

            fugRemoveCaracteresEspeciais_Padrao_ISO_8859_1 = lstrTmp

        Catch ex As Exception
            Err.Raise(Err.Number)
        End Try

    End Function

    Public Sub subCarregaHistorico(parcdMaterial As Integer)

        Dim rstHist As DAORecordset = Nothing

        Try

            ' Clearing first makes glbHistorico hold only this material's rows, sorted by date and
            ' then by sequence.
            glbHistorico.DeleteAll()

            glbSQL = "SELECT * FROM PRODUTO_HISTORICO "
            glbSQL &= " WHERE cdMaterial = " & parcdMaterial
            glbSQL &= " ORDER BY dtAlteracao, nrSequencia"

            ' When the recordset cannot be created the sub exits with glbHistorico left empty.
            If Not supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOnly, glbPlataforma, rstHist) Then Exit Sub

            Do While Not rstHist.EOF

                glbHistorico.Insert()
                glbHistorico.FieldByName("dtAlteracao").AsDate = rstHist("DtAlteracao").Value
                glbHistorico.FieldByName("nrSequencia").AsInteger = rstHist("nrSequencia").Value
                glbHistorico.FieldByName("dsMaterial").AsString = rstHist("dsMaterial").Value
                ' The unit is stored as code, hyphen, description, e.g. code 5 with description KG
                ' becomes "5-KG".
                glbHistorico.FieldByName("cdUnidadeMedida").AsString = rstHist("cdUnidadeMedida").Value & "-" & _
                                funRetornoDescricao(rstHist("cdUnidadeMedida").Value, "Unidademedida", "cdUnidadeMedida", "dsUnidadeMedida")

                rstHist.MoveNext()
            Loop

            rstHist.Close()

        Catch ex As Exception
            ' Failures are shown to the user and not rethrown, so callers cannot tell an empty
            ' history from an error.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Module
