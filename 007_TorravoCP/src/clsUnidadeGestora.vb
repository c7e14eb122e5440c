' Reads management-unit data from the database and returns it as single codes, DTOs, collections
' or SQL IN-list text. Each query is built by concatenating the numeric code into the SQL text and
' is run through either the SULibrary SQL helpers or a clsContainer. ObterLista loads every unit
' into a Collection keyed by its code. ObterUnidadeGestoraLista keeps that collection in
' glfListaUGs after its first use, and the two List-returning methods filter it with LINQ. Error
' handling differs by method: one shows a message box, some fill a message parameter, and the rest
' have no handler.
Option Explicit On

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class clsUnidadeGestora

    ''' <summary>
    ''' Filled by ObterUnidadeGestoraLista only while it is still Nothing, so later calls search the
    ''' same collection without querying the database again.
    ''' </summary>
    Private glfListaUGs As Collection

    ''' <summary>
    ''' Returns the unit's idTipoInstituicao from the movement database. Any runtime error in the
    ''' query or in the field read is shown as a translated critical message box, and the function
    ''' then returns 0, the Short default.
    ''' </summary>
    Public Function funRetornaTipoInstituicao(ByVal parCdUnidadeGestora As Short) As Short
        Dim locrsUnidadeGestora As DAORecordset

        On Error GoTo Erro_funRetornaUnidadeGestora
        'Chama a funcao para retornar a unidade gestora
        modSUSQL.supConsultaSQL("" &
                             " SELECT idTipoInstituicao FROM UnidadeGestora " &
                                " WHERE cdUnidadeGestora = " & parCdUnidadeGestora, 0, glbDatabaseMvtoODBC, locrsUnidadeGestora)

        ' Reads the field from the current row only, which is the first row the query returned.
        funRetornaTipoInstituicao = locrsUnidadeGestora("idTipoInstituicao").Value()

SAIDA_Normal:
        Exit Function

Erro_funRetornaUnidadeGestora:
        modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err(), True), vbCritical)
        GoTo SAIDA_Normal
    End Function
    'FimFuncao

    ' - Retorna se a unidade gestora é adm direta ou adm indireta - funRetornaAdmDiretaAdmIndireta
    '       -> parCdUnidadeGestora: Numero da unidade gestora repassado para o retorno;
    '       -> parAnoLDO: Ano da LDO
    '       -> parChavePPA: Chave primaria do PPA
    '       <- parOutInstituicao: Se é adm direta ou adm indireta
    '       <- funRetornaAdmDiretaAdmIndireta
    Public Function funRetornaAdmDiretaAdmIndireta(ByVal parCdUnidadeGestora As Short, ByVal parAnoLDO As Short, ByVal parChavePPA As Short, ByRef parOutInstituicao As Short) As Boolean

        'Declarando as variaveis locais:
        Dim loc_sql As String
        Dim loc_cn As clsContainer

        loc_sql = ""
        loc_cn = New clsContainer

        ' parOutInstituicao stays 0, and the result stays False, when both parAnoLDO and
        ' parChavePPA are 0, when the query fails, or when no row is found.
        parOutInstituicao = 0
        If Not (parAnoLDO = 0 And parChavePPA = 0) Then
            loc_sql = "SELECT idTipoInstituicao FROM PPAUnidadeGestora"
            ' The subquery finds the latest dtVigencia among rows of the same unit that have
            ' idSituacao 0 and a year no later than the cutoff. The outer query then returns this
            ' unit's rows that carry that date.
            loc_sql &= "               WHERE PPAUnidadeGestora.cdUnidadeGestora = " & parCdUnidadeGestora
            loc_sql += "                 AND PPAUnidadeGestora.dtVigencia = "
            loc_sql += "                         (SELECT MAX(dtVigencia)"
            loc_sql += "                            FROM PPAUnidadeGestora PPAUG"
            loc_sql += "                           WHERE YEAR(PPAUG.dtVigencia) <= "

            ' A positive parAnoLDO is written directly as the cutoff. Zero or a negative year
            ' instead appends a subquery that takes MAX(dtFinalPPA) from the PPA row with
            ' cdChavePrimaria equal to parChavePPA.
            If parAnoLDO > 0 Then
                loc_sql &= parAnoLDO
            Else
                loc_sql += "                         (SELECT MAX(dtFinalPPA)"
                loc_sql += "                            FROM PPA"
                loc_sql &= "                           WHERE PPA.cdChavePrimaria = " & parChavePPA & ")"
            End If
            loc_sql += "                                AND PPAUG.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora"
            loc_sql += "                                AND PPAUG.idSituacao = 0)"

            If loc_cn.LoadFromSQL(loc_sql, glbDataBasePAODBC, 0, False) Then
                If Not loc_cn.EOF Then
                    ' Institution types 1, 2 and 7 give 1 and any other type gives 2, so a row
                    ' that is found always sets 1 or 2 and makes the function return True.
                    If loc_cn.FieldByName("idTipoInstituicao").AsInteger = 1 Or
                       loc_cn.FieldByName("idTipoInstituicao").AsInteger = 2 Or
                       loc_cn.FieldByName("idTipoInstituicao").AsInteger = 7 Then

                        parOutInstituicao = 1
                    Else
                        parOutInstituicao = 2
                    End If
                End If

                'Retornando que Existe PPA
                funRetornaAdmDiretaAdmIndireta = (parOutInstituicao > 0)
            End If
            loc_cn = Nothing
        End If

    End Function

    ''' <summary>
    ''' Fills a new DTO for one unit code. The function returns True whenever no exception occurs,
    ''' including when the unit does not exist, so callers must also check parMensagem. After an
    ''' exception parMensagem is set and the result is False.
    ''' </summary>
    Public Function ObterUnidadeGestora(ByVal parCdUnidadeGestora As Short, ByRef parUnidadeGestora As UnidadeGestoraDTO, ByRef parMensagem As String) As Boolean
        Try
            parMensagem = ""

            Dim loc_rs As New clsContainer

            Call CarregaSQL_Mvto("SELECT dsUnidadeGestora, idFormaContabilizacao, idRPPS, idSegregacaoMassa, TC_nrRegistro, idTipoInstituicao" &
                                     " FROM UnidadeGestora WHERE cdUnidadeGestora = " & parCdUnidadeGestora, loc_rs, False)
            ' When no row is found, parUnidadeGestora is not assigned and keeps whatever value the
            ' caller passed in.
            If loc_rs.EOF Then
                parMensagem = "Unidade gestora não cadastrada."
            Else
                parUnidadeGestora = New UnidadeGestoraDTO
                parUnidadeGestora.cdUnidadeGestora = parCdUnidadeGestora
                parUnidadeGestora.dsUnidadeGestora = loc_rs.FieldByName("dsUnidadeGestora").AsString
                parUnidadeGestora.idFormaContabilizacao = CType(loc_rs.FieldByName("idFormaContabilizacao").AsInteger, enuTipoBaseDados)
                parUnidadeGestora.idRPPS = loc_rs.FieldByName("idRPPS").AsString
                parUnidadeGestora.idSegregacaoMassa = CType(loc_rs.FieldByName("idSegregacaoMassa").AsInteger, enuSegregacaoMassas)
                parUnidadeGestora.TC_nrRegistro = loc_rs.FieldByName("TC_nrRegistro").AsString
                ' The value is read as a string and then converted to the enum, so a non-numeric
                ' stored value raises a conversion error that ends in the Catch block.
                parUnidadeGestora.idTipoInstituicao = CType(CStr(loc_rs.FieldByName("idTipoInstituicao").AsString), enumTipoInstituicao)
            End If
            loc_rs = Nothing

            Return True
        Catch ex As Exception
            parMensagem = "Ocorreu um problema ao obter a unidade gestora."
        End Try
    End Function

    ''' <summary>
    ''' Searches the cached list for the unit. parUnidadeGestoraDTO is assigned only when a code
    ''' matches; otherwise it keeps the caller's value.
    ''' </summary>
    Public Function ObterUnidadeGestoraLista(ByVal parCdUnidadeGestora As Short, ByRef parUnidadeGestoraDTO As UnidadeGestoraDTO) As Boolean
        Dim locin_ug As Integer
        Dim locUnidadeGestoraDTO As UnidadeGestoraDTO
        Dim loc_mensagem As String = ""

        If glfListaUGs Is Nothing Then glfListaUGs = ObterLista(loc_mensagem)

        ' Collection indices start at 1. The scan is linear and stops at the first DTO whose code
        ' matches.
        For locin_ug = 1 To glfListaUGs.Count
            locUnidadeGestoraDTO = glfListaUGs.Item(locin_ug)

            If locUnidadeGestoraDTO.cdUnidadeGestora = parCdUnidadeGestora Then
                parUnidadeGestoraDTO = locUnidadeGestoraDTO

                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds a parenthesised, comma-separated list of unit codes for a SQL IN clause. Code 9999
    ''' selects every unit whose code is below 8000. Any other code is looked up as a group, and the
    ''' code itself is used when no group exists. Returns Nothing if a query fails.
    ''' </summary>
    Public Function ObterListaUnidadesGestorasGrupo(ByVal parCdUnidadeGestora As Short) As String
        Dim locrsUnidadesGestoras As DAORecordset

        Dim loc_inGrupoUnidadeGestora As String = ""

        If parCdUnidadeGestora = 9999 Then
            If SULibrary.modSUSQL.supConsultaSQL("SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 8000",
                                        0, glbDatabaseMvtoODBC, locrsUnidadesGestoras) Then
                ' A comma is added only once the text is non-empty, so codes 1, 2 and 5 give
                ' "1,2,5", which is later wrapped as "(1,2,5)".
                While Not locrsUnidadesGestoras.EOF
                    If Trim(loc_inGrupoUnidadeGestora) <> "" Then loc_inGrupoUnidadeGestora += ","

                    loc_inGrupoUnidadeGestora &= locrsUnidadesGestoras("cdUnidadeGestora").Value

                    locrsUnidadesGestoras.MoveNext()
                End While
            Else
                Return Nothing
            End If
        Else
            'Pesquisa se os códigos são de um grupo de unidades gestoras
            If Not SULibrary.modSUSQL.supConsultaSQL("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & parCdUnidadeGestora,
                                    0, glbDatabaseMvtoODBC, locrsUnidadesGestoras) Then
                Return Nothing
            End If

            If Not locrsUnidadesGestoras.EOF Then
                loc_inGrupoUnidadeGestora = locrsUnidadesGestoras("inGrupoUnidadeGestora").Value
            Else
                ' A code with no group becomes a one-element list; for example, 12 gives "(12)".
                loc_inGrupoUnidadeGestora = "(" & parCdUnidadeGestora & ")"
            End If
        End If

        ' Parentheses are added only when the text has no "(" yet, so a stored group list that
        ' already contains one is passed through unchanged. An empty 9999 result becomes "()".
        loc_inGrupoUnidadeGestora = If(InStr(1, loc_inGrupoUnidadeGestora, "(") <> 0, loc_inGrupoUnidadeGestora, "(" & loc_inGrupoUnidadeGestora & ")")

        locrsUnidadesGestoras.Close()

        Return loc_inGrupoUnidadeGestora
    End Function

    ''' <summary>
    ''' Maps the LDO segregation code to the local code: 2 gives 1, 1 gives 2 and 99 gives 0. Any
    ''' other value falls through the Select and returns the Short default, 0.
    ''' </summary>
    Public Function ObterDeParaSegregacaoMassa(ByVal parIdSegregacaoMassaLDO As Short) As Short
        Select Case parIdSegregacaoMassaLDO
            Case 2 : Return 1
            Case 1 : Return 2
            Case 99 : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Loads every UnidadeGestora row into a Collection of DTOs keyed by the code as a string. An
    ''' empty table returns an empty collection and sets parMensagem. An exception sets parMensagem
    ''' and returns Nothing.
    ''' </summary>
    Public Function ObterLista(ByRef parMensagem As String) As Collection
        Dim locCollectionUnidadeGestora As New Collection

        Try
            parMensagem = ""

            Dim loc_rs As New clsContainer

            Call CarregaSQL_Mvto("SELECT cdUnidadegestora, dsUnidadeGestora, idFormaContabilizacao, idRPPS, idSegregacaoMassa, TC_nrRegistro, PERMITE_IMPORTAR_MSC" &
                                     " FROM UnidadeGestora ", loc_rs, False)
            If loc_rs.EOF Then
                parMensagem = "Unidades gestoras não cadastrada."
            Else
                While Not loc_rs.EOF
                    Dim locUnidadeGestoraDTO = New UnidadeGestoraDTO

                    locUnidadeGestoraDTO.cdUnidadeGestora = loc_rs.FieldByName("cdUnidadegestora").AsInteger
                    locUnidadeGestoraDTO.dsUnidadeGestora = loc_rs.FieldByName("dsUnidadeGestora").AsString
                    locUnidadeGestoraDTO.idFormaContabilizacao = CType(loc_rs.FieldByName("idFormaContabilizacao").AsInteger, enuTipoBaseDados)
                    locUnidadeGestoraDTO.idRPPS = loc_rs.FieldByName("idRPPS").AsString
                    locUnidadeGestoraDTO.idSegregacaoMassa = CType(loc_rs.FieldByName("idSegregacaoMassa").AsInteger, enuSegregacaoMassas)
                    locUnidadeGestoraDTO.TC_nrRegistro = loc_rs.FieldByName("TC_nrRegistro").AsString
                    locUnidadeGestoraDTO.PERMITE_IMPORTAR_MSC = loc_rs.FieldByName("PERMITE_IMPORTAR_MSC").AsString

                    ' The string key allows lookup with Item(CStr(code)). A duplicate key makes
                    ' Add raise an error, which ends in the Catch block. idTipoInstituicao is not
                    ' loaded into these DTOs.
                    locCollectionUnidadeGestora.Add(locUnidadeGestoraDTO, CStr(locUnidadeGestoraDTO.cdUnidadeGestora))

                    loc_rs.MoveNext()
                End While

            End If
            loc_rs = Nothing

            Return locCollectionUnidadeGestora
        Catch ex As Exception
            parMensagem = "Ocorreu um problema ao obter a unidade gestora."
        End Try
    End Function

    Public Function ObterListaUnidadesGestoras(ByRef parMensagem As String) As List(Of UnidadeGestoraDTO)
        Return ObterLista(parMensagem).ToList(Of UnidadeGestoraDTO)()
    End Function

    Public Function ObterListaUnidadesGestorasImportadas(ByRef parMensagem As String) As List(Of UnidadeGestoraDTO)
        ' Keeps only the units whose PERMITE_IMPORTAR_MSC value equals "S".
        Return ObterLista(parMensagem).ToList(Of UnidadeGestoraDTO)().Where(Function(locinUG) locinUG.PERMITE_IMPORTAR_MSC = "S").ToList

    End Function

End Class
