' Shared helpers that look up rows in the TCE tables for measurement units, families and
' subfamilies, check menu permissions and bring open forms forward, convert masked control text to
' and from dates and decimals, pick new material codes, and accumulate SQL statements into
' batches. The TCE lookups build a SELECT by concatenation, load it through clsContainer, read
' only the first row, and return an empty string or zero when no row matches or when an error is
' shown in a message box. Most lookups filter by glbPrefeitura.cdPais and glbPrefeitura.cdUF, so
' results belong to the logged municipality's state. The batch helpers share the global glbSQL:
' sugInicializaBatch resets it, and each concatenate call appends one statement and executes the
' buffer once its threshold is crossed.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Module modXLIB

    ''' <summary>
    ''' Retorna a Descrição da Unidade de Medida de acordo com os parâmetros passados
    ''' </summary>
    Public Function funRetornaDescricaoUnidadeMedidaTCE(ByVal parSGUnidadeMedida As String, ByVal parCdPais As Short, ByVal parCdUF As Short) As String

        Dim varSQL As String = ""
        Dim clsRS As New clsContainer

        Try
            ' Preset so the function returns an empty string when no row is found or an exception
            ' is caught.
            funRetornaDescricaoUnidadeMedidaTCE = ""

            varSQL = "SELECT DS_UNIDADE_MEDIDA FROM UNIDADE_MEDIDA_TCE "
            ' Country and state come from the parameters here rather than from glbPrefeitura, so a
            ' caller can read another state's table; the sigla is formatted by fugAjustaCampoSQL
            ' as dtString.
            varSQL = varSQL & "WHERE CD_PAIS = " & parCdPais
            varSQL = varSQL & " AND CD_UF = " & parCdUF
            varSQL = varSQL & " AND SG_UNIDADE_MEDIDA = " & fugAjustaCampoSQL(parSGUnidadeMedida, enuContainerDataType.dtString, False)

            clsRS.LoadFromSQL(varSQL, Nothing, 0, False)

            ' A missing row with an empty sigla returns silently; a missing row with a non-empty
            ' sigla also shows a warning that names glbPrefeitura.sgUF.
            If Not clsRS.EOF Then
                Return clsRS.FieldByName("DS_UNIDADE_MEDIDA").AsString
            ElseIf parSGUnidadeMedida <> String.Empty Then
                supSMsgBox("Unidade de Medida do TCE/" & glbPrefeitura.sgUF & " não cadastrada.", vbExclamation)
            End If

        Catch ex As Exception
            ' The error is shown and swallowed, so the caller still receives the preset empty
            ' string.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Retorna a PKID da unidade de medida TCE passada como parâmetro
    ''' </summary>
    Public Function funRetornaPKIDSGUnidadeMedidaTCE(ByVal parSGUnidadeMedidaTCE As String) As Integer

        Dim varSQL As String = ""
        Dim clsRS As New clsContainer

        ' Zero means not found, and it is also the result after an exception, because the catch
        ' only shows a message.
        funRetornaPKIDSGUnidadeMedidaTCE = 0
        Try

            varSQL = " SELECT PKID FROM UNIDADE_MEDIDA_TCE  "
            ' Unlike funRetornaDescricaoUnidadeMedidaTCE, country and state come from
            ' glbPrefeitura, so the lookup always targets the logged municipality.
            varSQL = varSQL & "   WHERE CD_PAIS = " & glbPrefeitura.cdPais
            varSQL = varSQL & "   AND CD_UF = " & glbPrefeitura.cdUF
            varSQL = varSQL & "   AND SG_UNIDADE_MEDIDA = " & fugAjustaCampoSQL(parSGUnidadeMedidaTCE, enuContainerDataType.dtString, False)

            clsRS.LoadFromSQL(varSQL, Nothing, 0, False)

            If Not clsRS.EOF Then
                funRetornaPKIDSGUnidadeMedidaTCE = clsRS.FieldByName("PKID").AsInteger
            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Retorna a SIGLA da unidade de medida TCE passada como parâmetro
    ''' </summary>
    Public Function funRetornaSGUnidadeMedidaTCE(ByVal parPkid As Integer) As String

        Dim varSQL As String = ""
        Dim clsRS As New clsContainer

        Try
            funRetornaSGUnidadeMedidaTCE = ""

            varSQL = " SELECT SG_UNIDADE_MEDIDA FROM UNIDADE_MEDIDA_TCE  "
            varSQL = varSQL & "   WHERE CD_PAIS = " & glbPrefeitura.cdPais
            varSQL = varSQL & "   AND CD_UF = " & glbPrefeitura.cdUF
            ' Inverse of funRetornaPKIDSGUnidadeMedidaTCE. It keeps the country and state filter,
            ' so a PKID belonging to another state returns an empty string.
            varSQL = varSQL & "   AND PKID = " & parPkid

            clsRS.LoadFromSQL(varSQL, Nothing, 0, False)

            If Not clsRS.EOF Then
                funRetornaSGUnidadeMedidaTCE = clsRS.FieldByName("SG_UNIDADE_MEDIDA").AsString
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Function


    ''' <summary>
    ''' Turns a family code into the TIPO_FAMILIA_TCE PKID for the logged country and state, and
    ''' returns 0 when no row matches or on error.
    ''' </summary>
    Public Function funRetornaPKIDFamiliaTCE(ByVal parCdFamilia As Short) As Integer
        Dim varSQL As String = ""
        Dim clsRS As New clsContainer

        funRetornaPKIDFamiliaTCE = 0

        Try
            varSQL = ""
            varSQL += "   SELECT PKID FROM TIPO_FAMILIA_TCE "
            varSQL = varSQL & "   WHERE CD_PAIS = " & glbPrefeitura.cdPais
            varSQL = varSQL & "   AND CD_UF = " & glbPrefeitura.cdUF
            varSQL = varSQL & "   AND CD_TIPO_FAMILIA = " & parCdFamilia

            clsRS.LoadFromSQL(varSQL, Nothing, 0, False)

            If Not clsRS.EOF Then
                funRetornaPKIDFamiliaTCE = clsRS.FieldByName("PKID").AsInteger
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Subfamily codes are matched inside a family, so the family code is turned into its PKID and
    ''' both values are used as filters.
    ''' </summary>
    Public Function funRetornaPKIDSubFamiliaTCE(ByVal parCdSubFamilia As Short, ByVal parCdFamilia As Short) As Integer
        Dim varSQL As String = ""
        Dim clsRS As New clsContainer

        funRetornaPKIDSubFamiliaTCE = 0

        Try
            varSQL = ""
            varSQL += "   SELECT PKID FROM TIPO_SUBFAMILIA_TCE "
            varSQL = varSQL & "   WHERE CD_PAIS = " & glbPrefeitura.cdPais
            varSQL = varSQL & "   AND CD_UF = " & glbPrefeitura.cdUF
            ' Nested lookup: when the family is not found, 0 is placed in the filter, so the query
            ' matches only rows whose FK_TIPO_FAMILIA_TCE is 0.
            varSQL = varSQL & "   AND FK_TIPO_FAMILIA_TCE = " & funRetornaPKIDFamiliaTCE(parCdFamilia)
            varSQL = varSQL & "   AND CD_SUBTIPO_FAMILIA = " & parCdSubFamilia

            clsRS.LoadFromSQL(varSQL, Nothing, 0, False)

            If Not clsRS.EOF Then
                funRetornaPKIDSubFamiliaTCE = clsRS.FieldByName("PKID").AsInteger
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Reverse of funRetornaPKIDFamiliaTCE. parPkid is a Short, so only PKIDs up to 32767 can be
    ''' passed.
    ''' </summary>
    Public Function funRetornaCdFamiliaTCE(ByVal parPkid As Short) As Integer
        Dim varSQL As String = ""
        Dim clsRS As New clsContainer

        funRetornaCdFamiliaTCE = 0

        Try
            varSQL = ""
            varSQL += "   SELECT CD_TIPO_FAMILIA FROM TIPO_FAMILIA_TCE "
            varSQL = varSQL & "   WHERE CD_PAIS = " & glbPrefeitura.cdPais
            varSQL = varSQL & "   AND CD_UF = " & glbPrefeitura.cdUF
            varSQL = varSQL & "   AND PKID = " & parPkid

            clsRS.LoadFromSQL(varSQL, Nothing, 0, False)

            If Not clsRS.EOF Then
                funRetornaCdFamiliaTCE = clsRS.FieldByName("CD_TIPO_FAMILIA").AsInteger
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Same pattern against TIPO_SUBFAMILIA_TCE. The PKID identifies the row, so no family filter
    ''' is added.
    ''' </summary>
    Public Function funRetornaCdSubFamiliaTCE(ByVal parPkid As Short) As Integer
        Dim varSQL As String = ""
        Dim clsRS As New clsContainer

        funRetornaCdSubFamiliaTCE = 0

        Try
            varSQL = ""
            varSQL += "   SELECT CD_SUBTIPO_FAMILIA FROM TIPO_SUBFAMILIA_TCE "
            varSQL = varSQL & "   WHERE CD_PAIS = " & glbPrefeitura.cdPais
            varSQL = varSQL & "   AND CD_UF = " & glbPrefeitura.cdUF
            varSQL = varSQL & "   AND PKID = " & parPkid

            clsRS.LoadFromSQL(varSQL, Nothing, 0, False)

            If Not clsRS.EOF Then
                funRetornaCdSubFamiliaTCE = clsRS.FieldByName("CD_SUBTIPO_FAMILIA").AsInteger
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when both the menu permission check and supVerificaAutorizacao pass; in
    ''' that case the function's permissions are read first and the access is logged afterwards.
    ''' </summary>
    Public Function fugInicializaFuncionalidade(ByVal parNomeMenu As String,
                                                ByVal parCaptionMenu As String) As Boolean
        'Verifica se o menu passado tem permissão de acesso pelo usuário logado
        Dim objMenu As clsMenuAutorizacao

        fugInicializaFuncionalidade = False

        Try
            ' If this check fails, nothing else runs and the result stays False.
            If modPermissaoAcesso.funVerificaPermissaoAcesso(parNomeMenu, True) Then
                ' A temporary clsMenuAutorizacao carries the menu name in Tag and the caption,
                ' which the authorization, permission and log helpers receive.
                objMenu = New clsMenuAutorizacao

                objMenu.Tag = parNomeMenu
                objMenu.Caption = parCaptionMenu

                If supVerificaAutorizacao(objMenu, "") Then
                    supLePermissoesFuncao(objMenu)
                    supLog(objMenu, "")

                    objMenu = Nothing
                Else
                    ' Skips the True assignment, so a denied authorization returns False.
                    GoTo FIM
                End If

                fugInicializaFuncionalidade = True
                Exit Function
            End If
FIM:
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            objMenu = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Matches open forms by caption, not by form type. A form that is already open is brought
    ''' forward instead of being shown a second time.
    ''' </summary>
    Public Function fugAbreFormulario(ByVal parFormulario As VB6Form, ByVal parCaption As String) As Boolean
        Dim i As Integer

        fugAbreFormulario = False

        Try

            ' When the caption is found, the function exits with False whether or not focus was
            ' set; a disabled form is left as it is.
            For i = 0 To VisualBasic6_Support.Forms6.Count - 1
                If VisualBasic6_Support.Forms6(i).Caption = parCaption Then
                    If VisualBasic6_Support.Forms6(i).Enabled Then
                        If VisualBasic6_Support.Forms6(i).WindowState = FormWindowState.Minimized Then
                            VisualBasic6_Support.Forms6(i).WindowState = vbNormal
                        End If
                        VisualBasic6_Support.Forms6(i).SetFocus()
                    End If
                    Exit Function
                End If
            Next

            ' Reached only when no open form has this caption; the 0 style shows the form
            ' modeless.
            parFormulario.Show(0, Nothing)

            fugAbreFormulario = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Function

    Public Function funAdd_FD_FORMATACAMPOQUERY(ByVal parnrQuery As Integer, _
                                                ByVal parnmCampo As String, _
                                                ByVal pardsCampoUsuario As String, _
                                                ByVal partpCampo As Double) As Boolean
        Dim blnExito As Boolean = False

        ' glbSQL is reset here, so this must not be called while a batch is being accumulated in
        ' glbSQL. The next number for the field is computed inside the INSERT as the query's
        ' current MAX(nrCampo) plus one, which gives 1 for a query with no fields, and single
        ' quotes in the text are doubled.
        glbSQL = String.Empty
        'gera o sql
        glbSQL &= vbCr & "INSERT INTO FD_FORMATACAMPOQUERY (nrQuery, nrCampo, nmCampo, dsCampoUsuario, tpCampo) " & _
                            "VALUES (" & parnrQuery & ", " & _
                            "(SELECT COALESCE(MAX(nrCampo),0) + 1 AS nrCampo FROM FD_FORMATACAMPOQUERY WHERE nrQuery = " & parnrQuery & "), " & _
                            "'" & Replace(parnmCampo, "'", "''") & "', " & _
                            "'" & Replace(pardsCampoUsuario, "'", "''") & "', " & _
                            partpCampo & _
                            ")"

        'executa o sql
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
            ' The (Not ...) = 0 test holds when supCreateRecordset returns True. Any other result
            ' returns False without a message.
            blnExito = True
        End If

        Return blnExito
    End Function

    ''' <summary>
    ''' Empty text gives Nothing, which is the default Date value; otherwise CDate converts the
    ''' mask's FormattedText using the current culture.
    ''' </summary>
    Public Function fugRetornaValorCampoData(ByVal parCampo As SUControls.ISUMask) As Date
        If Not String.IsNullOrEmpty(parCampo.Text) Then
            Return CDate(DirectCast(parCampo, SUControls.ISUMask).FormattedText)
        End If

        Return Nothing
    End Function

    Public Function fugRetornaTextoData(ByVal parData As Date) As String
        Try
            ' A date equal to Empty6 becomes an empty string; any other date passes through CObj
            ' and becomes String on return.
            Return If(parData = VB6VariantMethods.Empty6, String.Empty, CObj(parData))
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    Public Function fugRetornaValorCampoMoeda(ByVal parCampo As SUControls.ISUMask) As Decimal
        fugRetornaValorCampoMoeda = 0
        Try
            ' Empty text counts as 0. Text that CDec cannot convert shows a message, and the
            ' preset 0 is returned.
            Return CDec(If(String.IsNullOrEmpty(parCampo.Text), CObj(0), parCampo.Text))
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    Public Function fugRetornaTextoMoeda(ByVal parMoeda As Decimal) As String
        Try
            ' Zero is shown as an empty field, which mirrors fugRetornaValorCampoMoeda reading an
            ' empty field as 0.
            Return If(parMoeda = 0, String.Empty, CObj(parMoeda))
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    Public Function fugValidaData(ByVal parCampo As Object) As Boolean
        Dim intData As Short

        fugValidaData = False
        Try

            ' Controls are checked late-bound through .text and supValidaDataEx with 1753 as the
            ' minimum year; plain values are checked below. An empty value in either case returns
            ' False without a message.
            If VB6VariantMethods.IsObject6(parCampo) Then
                If parCampo.text = Nothing Then
                    Exit Function
                End If
                If Not supValidaDataEx(parCampo, "(Missing Value)" & Chr(11) & Chr(12), 1753) Then
                    Exit Function
                End If
            Else
                If parCampo = Nothing Then
                    Exit Function
                End If
                If Not supIsDate(parCampo) Then
                    GoTo ErrorTrap
                End If

                ' The year is read from the last four characters, so this path assumes a value
                ' that ends in a four-digit year; a value ending in 1700 gives 1700 < 1753 and
                ' jumps to ErrorTrap.
                intData = Right(parCampo, 4)
                ' The upper limit moves with the clock: in year Y the largest accepted year is Y +
                ' 500.
                If intData < 1753 OrElse intData > Year(Today) + 500 Then
                    GoTo ErrorTrap
                End If
            End If

            ' Returning here skips ErrorTrap, which is reached only through the GoTo statements.
            Return True

ErrorTrap:

            ' When supIsDate fails, intData is still 0, so an unparsable value gets the
            ' lower-bound message. The function then returns False.
            If intData < 1753 Then
                supSMsgBox("A data não pode ser menor que 01/01/1753 (" & parCampo & ").", vbExclamation)
            Else
                supSMsgBox("A data não pode ser maior que 31/12/" & Year(Today) + 500 & " (" & parCampo & ").", vbExclamation)
            End If

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Sets the current cell before calling supVoltaCampo, so supVoltaCampo works on that cell.
    ''' </summary>
    Public Sub sugVoltaCampoGrid(ByVal parGrid As ISUGrid, ByVal parLinha As Integer, ByVal parColuna As Short)
        parGrid.RowIndex = parLinha
        parGrid.ColumnIndex = parColuna
        supVoltaCampo(parGrid)
    End Sub

    Public Function fugRetornaNomeModulo() As String
        Return VisualBasic6_Support.App6.EXEName
    End Function

    ''' <summary>
    ''' Finds the first unused cdMaterial. Every code whose successor is free yields that successor,
    ''' and the smallest one is taken. With codes 1, 2, 3 and 5 the candidates are 4 and 6, and TOP
    ''' 1 ordered by code returns 4.
    ''' </summary>
    Public Function funNovoMaterial(ByVal parAPartirDe As Integer) As Integer

        Dim clsRS As DAORecordset
        Dim varSQL As String = String.Empty

        ' 1 is returned for an empty table and also when the query fails.
        funNovoMaterial = 1

        varSQL += " SELECT TOP 1 p1.cdMaterial + 1 AS cdMaterial"
        varSQL += " FROM PRODUTO P1"
        varSQL += " WHERE NOT EXISTS (SELECT CDMATERIAL FROM PRODUTO WHERE CDMATERIAL = P1.cdMaterial + 1)"
        ' Nothing is 0 for an Integer, so 0 means no lower bound. Otherwise only codes at or above
        ' parAPartirDe produce candidates; with the codes above, 5 gives 6.
        If parAPartirDe <> Nothing Then
            varSQL += " AND cdMaterial >= " & parAPartirDe
        End If
        varSQL += " ORDER BY CDMATERIAL"

        If (Not supCreateRecordset(varSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, clsRS)) = 0 Then
            If Not clsRS.EOF Then
                funNovoMaterial = CInt(clsRS("cdMaterial").Value)
            End If
            clsRS.Close()
        End If

    End Function

    Public Function funProximoNumero() As Integer

        'retorna o valor do proximo numero de materiais disponivel
        Dim clsRS As DAORecordset

        ' Returns MAX(cdMaterial) + 1, or 1 when the table is empty or the query fails.
        funProximoNumero = 1

        Try
            glbSQL = "SELECT MAX(cdMaterial) AS PROXIMO FROM Produto"
            ' For this one copy serial number, the first query takes the maximum only below a
            ' fixed code.
            If glbGenericas.NumeroSerieCopia = "09871007003" Then
                glbSQL &= " WHERE cdMaterial < 33379"
            End If

            Do While True

                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, clsRS)) = 0 Then
                    ' A NULL maximum means there are no rows, so the code jumps to Fechar, closes
                    ' the recordset and keeps the preset 1.
                    If IsNull(clsRS("Proximo").Value) Then
                        GoTo Fechar
                    End If

                    If glbGenericas.NumeroSerieCopia = "09871007003" Then
                        ' If the capped maximum is the code just below the cap, the query is
                        ' replaced by the uncapped maximum and the loop runs again.
                        If Val(clsRS("Proximo").Value) = 33378 Then
                            glbSQL = "SELECT MAX(cdMaterial) AS PROXIMO FROM Produto"
                        Else
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If

                Else
                    ' On query failure the function returns the preset 1.
                    Exit Function
                End If

            Loop

            funProximoNumero = Val(clsRS("Proximo").Value) + 1
Fechar:
            clsRS.Close()

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Call before a batch. It clears the caller's counter, the shared glbSQL buffer and the
    ''' caller's pending statement.
    ''' </summary>
    Public Sub sugInicializaBatch(ByRef parContadorSQL As Short, ByRef parSQL As String)
        parContadorSQL = 0
        glbSQL = ""
        parSQL = ""
    End Sub

    ''' <summary>
    ''' Counts first and only then decides whether to flush. After 400 appends the counter is 400;
    ''' the 401st call raises it to 401, runs the 400 buffered statements, sets the counter to 1 and
    ''' starts a new buffer with the current statement.
    ''' </summary>
    Public Function fugConcatenaSQLBatch(ByRef parContadorSQL As Short, ByRef parSQL As String) As Boolean
        fugConcatenaSQLBatch = False

        parContadorSQL += 1

        If parContadorSQL > 400 And glbSQL <> "" Then

            ' On failure the transaction is rolled back and False is returned, and parSQL keeps
            ' its text because it was not appended.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            parContadorSQL = 1
            glbSQL = ""

        End If

        ' Statements are joined with "; ", and parSQL is cleared so the caller can build the next
        ' one. The last partial batch stays in glbSQL for the caller to run.
        glbSQL = glbSQL & parSQL & "; "
        parSQL = ""

        fugConcatenaSQLBatch = True

    End Function

    Public Function fugConcatenaSQLBatchLen(ByVal parContadorSQL As Short, ByRef parSQL As String) As Boolean
        fugConcatenaSQLBatchLen = False

        ' Length-based variant. It checks the size before appending, so a batch can exceed 8000
        ' characters by the length of the statement that was appended last. A counter of -99
        ' forces the flush; any other counter value is ignored.
        If VB6Methods.Len6(glbSQL) > 8000 Or parContadorSQL = -99 Then

            If glbSQL <> "" Then
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Function
                End If
            End If

            glbSQL = ""

        End If

        ' After a forced -99 flush, parSQL is still appended, so glbSQL is left holding that
        ' statement plus "; ".
        glbSQL = glbSQL & parSQL & "; "
        parSQL = ""

        fugConcatenaSQLBatchLen = True

    End Function

    ''' <summary>
    ''' Returns inPessoaFisicaJuridica of the representative whose document matches, or 0 when no
    ''' row matches, when the query fails, or on error.
    ''' </summary>
    Public Function funRetornaTipoDocumentoRepresentante(ByVal pNrDocumentoRepresentante As String) As Short
        Dim clsRSRepresentante As DAORecordset
        Dim sql As String = ""
        Dim masc As String = ""

        funRetornaTipoDocumentoRepresentante = 0

        Try
            ' Removes the mask, hyphens and slashes, so a formatted CPF or CNPJ is compared as
            ' plain characters.
            pNrDocumentoRepresentante = supTiraMascara(pNrDocumentoRepresentante, masc)
            pNrDocumentoRepresentante = Replace(pNrDocumentoRepresentante, "-", "")
            pNrDocumentoRepresentante = Replace(pNrDocumentoRepresentante, "/", "")

            sql = " SELECT inPessoaFisicaJuridica "
            sql &= "  FROM representante "
            ' A digits-only document is compared with nrCNPJCPF directly. Otherwise the numeric
            ' column is converted with STR(..., 14, 0) and trimmed, and the comparison is done as
            ' text.
            If clsString.PossuiSomenteNumeros(pNrDocumentoRepresentante) Then
                sql &= " WHERE nrCNPJCPF = " & fugAjustaCampoSQL(pNrDocumentoRepresentante, enuContainerDataType.dtString, False)
            Else
                sql &= " WHERE (TRIM(STR(nrCNPJCPF, 14,0))) = " & fugAjustaCampoSQL(pNrDocumentoRepresentante, enuContainerDataType.dtString, False)
            End If

            ' A failed query exits with 0 and shows no message.
            If Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, clsRSRepresentante) Then Exit Function
            If Not clsRSRepresentante.EOF Then
                funRetornaTipoDocumentoRepresentante = clsRSRepresentante!inPESSOAFISICAJURIDICA.Value
            Else
                ' Only for RS and MG, a document not found as CNPJ/CPF is searched again in
                ' NR_DOCUMENTO_ESTRANGEIRO, with single quotes doubled.
                If {"RS", "MG"}.Contains(glbPrefeitura.sgUF) Then
                    sql = "SELECT inPessoaFisicaJuridica FROM representante WHERE NR_DOCUMENTO_ESTRANGEIRO = '" & Replace(pNrDocumentoRepresentante, "'", "''") & "'"

                    If Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, clsRSRepresentante) Then Exit Function
                    If Not clsRSRepresentante.EOF Then
                        funRetornaTipoDocumentoRepresentante = clsRSRepresentante!inPESSOAFISICAJURIDICA.Value
                    End If
                End If
            End If
            clsRSRepresentante.Close()

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Module
