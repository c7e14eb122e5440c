' Checks the values proposed for a person's registration, held in glfGrid.Dados, and writes a
' message into each grid row's Critica field when a value fails. One routine enforces mandatory
' fields with exemptions, another checks address codes against the lookup tables of each company
' database in glfPessoaLista, and another resolves the civil-status code from its description. All
' of these read or update the same glfPessoaDadosPessoa record and rewind the shared cursors
' themselves, so the cursor position after a call is not meaningful. Generic lookups build a
' SELECT and return the requested columns joined with "@", and the tag helpers find form controls
' in mskCampo by their Tag.
Imports GP.Comum.comObjetoNegocio
Imports GP.Comum.comModuloVariavel
Imports GP.Comum.comVariavelGlobal
Imports SULibrary

Partial Class frmPortalAtualizaCadastro

    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Checks address data against each company's own database and returns False if any lookup
    ''' fails or finds nothing. cr has no declared type, so callers get a boxed Boolean. The grid is
    ''' rewound for every company, so every row is checked once per company. A later company's
    ''' message overwrites an earlier one in Critica, but cr stays False once set.
    ''' </summary>
    Private Function zzzValidaDadosPropostosPorEmpresa() '13/01/16
        Dim cr
        Dim vBanco As String
        Dim rs As VBLibrary.DAORecordset
        vBanco = ""
        cr = True

        ' The person record is rewound once, outside the company loop, so every company is checked
        ' against the same person row.
        glfPessoaLista.MoveFirst()
        glfPessoaDadosPessoa.MoveFirst()
        Do While glfPessoaLista.EOF = False
            ' The physical database name is used as a prefix in the form vBanco.dbo.Table for the
            ' company-specific tables.
            vBanco = Me.zzzBancoDadosNomeFisico(glfPessoaLista.FieldByName("cdEmpresa").AsInteger)
            If vBanco <> "" Then
                glfGrid.Dados.MoveFirst()
                Do While glfGrid.Dados.EOF = False
                    Select Case glfGrid.Dados.Fields("nmCampo").AsString
                        ' Runs only when the street code is above zero. The street must match on
                        ' code, country, state and municipality, and its uppercased name must
                        ' contain the stored name: "rua a" becomes LIKE "%RUA A%". Pais,
                        ' UnidadeFederacao and Municipio have no prefix, so they come from the
                        ' connection's default database.
                        Case "CD_LOGRADOURO"
                            'verifica se o Logradouro está cadastrado na empresa
                            If glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).AsInteger > 0 Then
                                ' A nonzero return from supCreateRecordset is treated as a read
                                ' failure. In that case rs is not closed, because only the success
                                ' branch closes it.
                                If supCreateRecordset("Select * From " & vBanco & ".dbo.Logradouro L" &
                                                      " Inner Join Pais P ON (P.cdPais = L.cdPais)" &
                                                      " Inner Join UnidadeFederacao UF ON (UF.cdPais = L.cdPais And UF.cdUF = L.cdUF)" &
                                                      " Inner Join Municipio M ON (M.cdPais = L.cdPais And M.cdUF = L.cdUF And M.cdMunicipio = L.cdMunicipio)" &
                                                      " Where L.cdLogradouro = " & glfPessoaDadosPessoa.FieldByName("CD_LOGRADOURO").AsInteger &
                                                      " And L.cdPais = " & glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger &
                                                      " And L.cdUF = " & glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger &
                                                      " And L.cdMunicipio = " & glfPessoaDadosPessoa.FieldByName("CdMunicipio").AsInteger &
                                                     " And UPPER(L.nmLogradouro) LIKE ""%" &
                                                     supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName("NM_LOGRADOURO").Value))) & "%""",
                                                     0, Nothing, glbDataBaseODBC, dbUseODBC, glbPlataforma, rs) <> 0 Then 'Carrega dados da tabela
                                    glfGrid.Dados.Fields("Critica").Value = "Ocorreu erro na leitura do Logradouro na empresa " & glfPessoaLista.FieldByName("cdEmpresa").AsInteger & "."
                                    cr = False
                                Else
                                    ' An empty result means the record is not registered for this
                                    ' company. The message names the company code.
                                    If rs.EOF Then
                                        glfGrid.Dados.Fields("Critica").Value = "Logradouro não cadastrado na empresa " & glfPessoaLista.FieldByName("cdEmpresa").AsInteger & "."
                                        cr = False
                                    End If
                                    rs.Close()
                                End If
                            End If
                        ' Runs only when the stored district name is not blank. This is an exact
                        ' match on the uppercased name plus district code and location, not a LIKE
                        ' search.
                        Case "NM_BAIRRO"
                            'verifica se o Bairro está cadastrado na empresa
                            If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) <> "" Then
                                If supCreateRecordset("SELECT * FROM " & vBanco & ".dbo.Bairro" &
                                                        " WHERE UPPER(nmBairro) = """ &
                                                        supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName("NM_BAIRRO").Value))) & """" &
                                                        " AND cdBairro = " & glfPessoaDadosPessoa.FieldByName("CD_BAIRRO").AsInteger &
                                                        " And cdPais = " & glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger &
                                                        " And cdUF = " & glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger &
                                                        " And cdMunicipio = " & glfPessoaDadosPessoa.FieldByName("CdMunicipio").AsInteger,
                                                        0, Nothing, glbDataBaseODBC, dbUseODBC, glbPlataforma, rs) <> 0 Then 'Carrega dados da tabela
                                    glfGrid.Dados.Fields("Critica").Value = "Ocorreu erro na leitura do Bairro na empresa " & glfPessoaLista.FieldByName("cdEmpresa").AsInteger & "."
                                    cr = False
                                Else
                                    If rs.EOF Then
                                        glfGrid.Dados.Fields("Critica").Value = "Bairro não cadastrado na empresa " & glfPessoaLista.FieldByName("cdEmpresa").AsInteger & "."
                                        cr = False
                                    End If
                                    rs.Close()
                                End If
                            End If
                        ' Unlike the street and district checks, this branch first copies the
                        ' proposed CEP into the person record. The check and any later reader then
                        ' use the new value.
                        Case "NR_CEP"
                            'verifica se o CEP está cadastrado na tabela de Logradouro 
                            glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                            ' Runs only when a street code exists and the CEP is not blank. The
                            ' CEP is compared as an integer through AsInteger.
                            If glfPessoaDadosPessoa.FieldByName("CD_LOGRADOURO").Value > 0 And
                               Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) <> "" Then
                                If supCreateRecordset("SELECT * FROM " & vBanco & ".dbo.PosicaoLogradouro" &
                                                        " WHERE cdLogradouro = " & glfPessoaDadosPessoa.FieldByName("CD_LOGRADOURO").AsInteger &
                                                        " AND cdPais = " & glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger &
                                                        " AND cdUF = " & glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger &
                                                        " AND cdMunicipio = " & glfPessoaDadosPessoa.FieldByName("CdMunicipio").AsInteger &
                                                        " AND cdCEP = " & glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).AsInteger,
                                                        0, Nothing, glbDataBaseODBC, dbUseODBC, glbPlataforma, rs) <> 0 Then 'Carrega dados da tabela
                                    glfGrid.Dados.Fields("Critica").Value = "Ocorreu erro na leitura do CEP na empresa " & glfPessoaLista.FieldByName("cdEmpresa").AsInteger & "."
                                    cr = False
                                Else
                                    If rs.EOF Then
                                        glfGrid.Dados.Fields("Critica").Value = "CEP não cadastrado na empresa " & glfPessoaLista.FieldByName("cdEmpresa").AsInteger & "."
                                        cr = False
                                    End If
                                    rs.Close()
                                End If
                            End If
                    End Select
                    glfGrid.Dados.MoveNext()
                Loop
            Else
                ' If a company has no physical database name, the function returns the result so
                ' far. It skips the remaining companies and also skips the final rewind of
                ' glfPessoaLista.
                Return cr
            End If
            glfPessoaLista.MoveNext()
        Loop
        ' The list is rewound only after a full pass, leaving it on the first company for the
        ' caller.
        glfPessoaLista.MoveFirst()
        '***********************************************************************************
        Return cr

    End Function

    ''' <summary>
    ''' Checks that mandatory fields are filled. It runs in several passes over the grid: flag
    ''' mandatory blanks, clear flags for fields exempted by the person's data, then look for any
    ''' flag that remains.
    ''' </summary>
    Private Function zzzValidaDadosPropostosVerificaCamposObrigatorios() As Boolean
        Dim cr As Boolean

        cr = True
        '***********************************************************************************
        'Valida se campos obrigatórios foram preenchidos
        '-----------------------------------------------
        glfGrid.Dados.MoveFirst()
        ' The first pass blanks Critica on every row. Any message written before this call, such
        ' as one from the company check, is erased, so the order in which the validations run
        ' matters.
        Do While glfGrid.Dados.EOF = False
            'apaga criticas
            glfGrid.Dados.Fields("Critica").Value = ""
            ' Only rows marked "S" with a field code above zero are required.
            If glfGrid.Dados.Fields("Obrigatorio").AsString = "S" And glfGrid.Dados.Fields("cdCampo").AsInteger > 0 Then
                Select Case glfGrid.Dados.Fields("tpCampo").AsString
                    Case "N"
                        ' Numeric fields ("N") count as empty when the value is 0. Date ("D") and
                        ' all other types count as empty when the trimmed text is blank, so both
                        ' branches below apply the same test.
                        If glfGrid.Dados.Fields("DadosPropostos").Value = 0 Then
                            glfGrid.Dados.Fields("Critica").Value = "Campo obrigatório."
                        End If
                    Case "D"
                        If Trim(glfGrid.Dados.Fields("DadosPropostos").Value) = "" Then
                            glfGrid.Dados.Fields("Critica").Value = "Campo obrigatório."
                        End If
                    Case Else
                        If Trim(glfGrid.Dados.Fields("DadosPropostos").Value) = "" Then
                            glfGrid.Dados.Fields("Critica").Value = "Campo obrigatório."
                        End If
                End Select
            End If
            glfGrid.Dados.MoveNext()
        Loop
        '***********************************************************************************
        '***********************************************************************************
        'Se o Sexo do colaborador for 'Feminino', os campos Carteira, Série, Categoria, Data de Emissão, UF e Município serão Não Obrigatórios.
        '------------------------------------------------------------------------------------------------------------------------------------
        glfGrid.Dados.MoveFirst()
        Do While glfGrid.Dados.EOF = False
            ' The exemption reads TpSexo from the stored person record, not from the grid's
            ' proposed values. A sex changed only in the grid does not affect this pass.
            If glfPessoaDadosPessoa.FieldByName("TpSexo").AsString = "F" Then
                ' For "F", the reserve-service fields lose any message from the first pass,
                ' whatever it said.
                Select Case glfGrid.Dados.Fields("nmCampo").AsString
                    Case "NrCarteiraReservista"
                        glfGrid.Dados.Fields("Critica").Value = ""
                    Case "nrSerieCartReservista"
                        glfGrid.Dados.Fields("Critica").Value = ""
                    Case "CategoriaReservista"
                        glfGrid.Dados.Fields("Critica").Value = ""
                    Case "dtEmissaoCartreservista"
                        glfGrid.Dados.Fields("Critica").Value = ""
                    Case "SG_UF_RESERVISTA"
                        glfGrid.Dados.Fields("Critica").Value = ""
                    Case "NM_MUNICIPIO_RESERVISTA"
                        glfGrid.Dados.Fields("Critica").Value = ""
                End Select
            End If
            glfGrid.Dados.MoveNext()
        Loop
        '***********************************************************************************

        '***********************************************************************************
        'Se o estado civil atual do colaborador <> 'Casado', o campo 'Regime de Casamento' será Não Obrigatório.
        '-------------------------------------------------------------------------------------------------------
        glfGrid.Dados.MoveFirst()
        Do While glfGrid.Dados.EOF = False
            ' Any stored civil-status text other than exactly "Casado" removes the requirement on
            ' the marriage-regime field. The comparison is case-sensitive.
            If glfPessoaDadosPessoa.FieldByName("DS_ESTADO_CIVIL").AsString <> "Casado" Then
                Select Case glfGrid.Dados.Fields("nmCampo").AsString
                    Case "DS_REGIME_CASAMENTO"
                        glfGrid.Dados.Fields("Critica").Value = ""
                End Select
            End If
            glfGrid.Dados.MoveNext()
        Loop
        '***********************************************************************************

        '***********************************************************************************
        'Se o cdDeficiente do colaborador = '2', os campos 'Tipo de Deficiência' e 'Observação' serão Não Obrigatório.
        '---------------------------------------------------------------------------------------------------------------
        glfGrid.Dados.MoveFirst()
        Do While glfGrid.Dados.EOF = False
            ' cdDeficiente is compared as the string "2". The disability type and its observation
            ' are then cleared of messages.
            If glfPessoaDadosPessoa.FieldByName("cdDeficiente").AsString = "2" Then
                Select Case glfGrid.Dados.Fields("nmCampo").AsString
                    Case "DS_TIPO_DEFICIENCIA"
                        glfGrid.Dados.Fields("Critica").Value = ""
                    Case "dsObservacaoDeficiencia"
                        glfGrid.Dados.Fields("Critica").Value = ""
                End Select
            End If
            glfGrid.Dados.MoveNext()
        Loop
        '***********************************************************************************

        cr = True
        '***********************************************************************************
        'Verifica se restou crítica de campo obrigatório
        '-----------------------------------------------
        glfGrid.Dados.MoveFirst()
        ' Only the exact text "Campo obrigatório." makes the result False. Other messages in
        ' Critica do not affect it, and the loop stops at the first match.
        Do While glfGrid.Dados.EOF = False
            If glfGrid.Dados.Fields("Critica").Value = "Campo obrigatório." Then
                cr = False
                Exit Do
            End If
            glfGrid.Dados.MoveNext()
        Loop
        '***********************************************************************************
        Return cr
    End Function
    ''' <summary>
    ''' Resolves the civil-status code from the proposed description. The proposed DS_ESTADO_CIVIL
    ''' is copied into the person record even when the lookup fails. A failed query or an empty or
    ''' ambiguous result leaves cdEstadoCivil unchanged and produces no message.
    ''' </summary>
    Private Sub zzzValidaDadosReferenciaUnica()
        Dim rs As VBLibrary.DAORecordset
        glfPessoaDadosPessoa.MoveFirst()
        glfGrid.Dados.MoveFirst()
        Do While glfGrid.Dados.EOF = False
            Select Case glfGrid.Dados.Fields("nmCampo").AsString
                Case "DS_ESTADO_CIVIL"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) <> "" Then
                        ' The lookup matches the uppercased, trimmed description, quoted with
                        ' double quotes after passing through supDuplicaAspas. The table has no
                        ' database prefix, so it comes from the default connection.
                        If supCreateRecordset("SELECT * FROM EstadoCivil " &
                                            " WHERE UPPER(dsEstadoCivil) = """ &
                                            supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """",
                                            0, Nothing, glbDataBaseODBC, dbUseODBC, glbPlataforma, rs) = 0 Then 'Carrega dados da tabela
                            If rs.EOF = False Then
                                ' The code is replaced only when exactly one row matches and the
                                ' stored code differs from it. The description comparison repeats
                                ' the case-insensitive equality.
                                If rs.RecordCount = 1 Then
                                    If glfPessoaDadosPessoa.FieldByName("CdEstadoCivil").AsInteger <> rs.Fields("cdEstadoCivil").Value And
                                       UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs.Fields("DSEstadoCivil").Value) Then
                                        glfPessoaDadosPessoa.FieldByName("cdEstadoCivil").Value = rs.Fields("cdEstadoCivil").Value
                                    End If

                                End If
                            End If
                            rs.Close()
                        End If
                    End If
            End Select
            glfGrid.Dados.MoveNext()
        Loop
    End Sub
    ''' <summary>
    ''' Builds a query, runs it, and returns the first row's requested columns, each followed by
    ''' "@". It returns "" when the query fails or finds no row. When parCritica is True and more
    ''' than one row matches, it returns "&gt;1" instead.
    ''' </summary>
    Private Function zzzValidaDescricao(parValue As Object, parTabela As String,
                                        parCampo As String, parCampoRetorno As String, Optional parWhere As String = "",
                                        Optional parSql As String = "", Optional parUser As String = "",
                                        Optional parCritica As Boolean = False) As String
        Dim wSql As String
        Dim rs As VBLibrary.DAORecordset
        Dim vCampos() As String
        Dim vRetorno As String
        Dim i As Int16
        vRetorno = ""
        ' parCampoRetorno lists the column names separated by "@". A limit of -1 keeps every
        ' piece, so "cdPais@nmPais" asks for two columns.
        vCampos = VBLibrary.VB6Methods.Split6(parCampoRetorno, "@", -1, CompareMethod.Binary)
        zzzValidaDescricao = ""
        wSql = ""

        ' Precedence is parWhere, then parSql, then a default equality test. parWhere is appended
        ' right after the table name, so it must carry its own WHERE keyword. parUser adds the
        ' prefix parUser.dbo.
        If parWhere <> "" Then
            If parUser = "" Then
                wSql = "SELECT * FROM " & parTabela & " " & parWhere
            Else
                wSql = "SELECT * FROM " & parUser & ".dbo." & parTabela & " " & parWhere
            End If
        Else
            If parSql <> "" Then
                wSql = parSql
            Else
                If parUser = "" Then
                    ' The default test compares UPPER(parCampo) with the uppercased value, quoted
                    ' with double quotes.
                    wSql = "SELECT * FROM " & parTabela & " WHERE UPPER(" & parCampo & ") = """ & supDuplicaAspas(UCase(parValue)) & """"
                Else
                    wSql = "SELECT * FROM " & parUser & ".dbo." & parTabela & " WHERE UPPER(" & parCampo & ") = """ & supDuplicaAspas(UCase(parValue)) & """"
                End If
            End If
        End If

        If supCreateRecordset(wSql,
                              128,
                              Nothing, glbDataBaseODBC, dbUseODBC, glbPlataforma, rs) = 0 Then 'Carrega dados da tabela

            vRetorno = ""
            If rs.EOF = False Then
                ' The ">1" marker is returned only when parCritica is True. Otherwise, with
                ' several matching rows, the columns of the first row are returned.
                If parCritica = True And rs.RecordCount > 1 Then
                    vRetorno = ">1"
                Else
                    ' Each value is followed by "@", including the last one: values 7 and SP give
                    ' "7@SP@". Callers split on "@" to read them back.
                    For i = 0 To VBLibrary.VB6ArrayMethods.UBound6(vCampos, 1)
                        vRetorno = vRetorno & rs.Fields(vCampos(i)).Value & "@"
                    Next i
                End If

            End If
            rs.Close()
            zzzValidaDescricao = vRetorno
        End If

    End Function

    ''' <summary>
    ''' Works like zzzValidaDescricao but has no multiple-row check. Its default test compares
    ''' parCampo, without UPPER, to the value in single quotes.
    ''' </summary>
    Private Function zzzValidaCodigo(parValue As Object, parTabela As String,
                                     parCampo As String, parCampoRetorno As String, Optional parWhere As String = "",
                                     Optional parSql As String = "", Optional parUser As String = "") As String
        Dim wSql As String
        Dim rs As VBLibrary.DAORecordset
        Dim vCampos() As String
        Dim vRetorno As String
        vRetorno = ""
        vCampos = VBLibrary.VB6Methods.Split6(parCampoRetorno, "@", -1, CompareMethod.Binary)
        zzzValidaCodigo = ""
        wSql = ""

        If parWhere <> "" Then
            If parUser = "" Then
                wSql = "SELECT * FROM " & parTabela & " " & parWhere
            Else
                wSql = "SELECT * FROM " & parUser & ".dbo." & parTabela & " " & parWhere
            End If
        Else
            If parSql <> "" Then
                wSql = parSql
            Else
                If parUser = "" Then
                    ' parValue & "" turns Nothing into an empty string. Single quotes are doubled,
                    ' so O'Neil is sent as 'O''Neil'.
                    wSql = "SELECT * FROM " & parTabela & " WHERE " & parCampo & " = '" & Replace(parValue & "", "'", "''") & "'"
                Else
                    wSql = "SELECT * FROM " & parUser & ".dbo." & parTabela & " WHERE " & parCampo & " = '" & Replace(parValue & "", "'", "''") & "'"
                End If
            End If
        End If

        If supCreateRecordset(wSql,
                              128,
                              Nothing, glbDataBaseODBC, dbUseODBC, glbPlataforma, rs) = 0 Then 'Carrega dados da tabela

            vRetorno = ""
            If rs.EOF = False Then
                ' The returned string has the same layout as zzzValidaDescricao: first-row values
                ' each followed by "@", or "" when there is no row or the query fails.
                For i As Int16 = 0 To VBLibrary.VB6ArrayMethods.UBound6(vCampos, 1)
                    vRetorno = vRetorno & rs.Fields(vCampos(i)).Value & "@"
                Next i
            End If
            rs.Close()
            zzzValidaCodigo = vRetorno
        End If

    End Function

    ''' <summary>
    ''' Returns the text of the first control whose Tag matches, or "" if none does. The search
    ''' starts at index 1, so the control at index 0 is never considered.
    ''' </summary>
    Private Function zzzConteudoCampoPorTag(parTag As String) As Object
        zzzConteudoCampoPorTag = ""
        For i As Int16 = 1 To mskCampo.Count - 1
            If mskCampo(i).Tag = parTag Then
                zzzConteudoCampoPorTag = mskCampo(i).Text
                Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Returns 0 when no tag matches. Because index 0 is never searched, 0 can only mean not found.
    ''' </summary>
    Private Function zzzCampoPorTagIndex(parTag As String) As Int16
        zzzCampoPorTagIndex = 0
        For i As Int16 = 1 To mskCampo.Count - 1
            If mskCampo(i).Tag = parTag Then
                zzzCampoPorTagIndex = i
                Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Clears only the first control with the matching tag. An unknown tag changes nothing.
    ''' </summary>
    Private Sub zzzCampoPorTagLimpaConteudo(parTag As String)
        For i As Int16 = 1 To mskCampo.Count - 1
            If mskCampo(i).Tag = parTag Then
                mskCampo(i).Text = ""
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Sets the text of the first control with the matching tag. parValue is an Object, so it is
    ''' converted to text on assignment, and an unknown tag changes nothing.
    ''' </summary>
    Private Sub zzzCampoPorTagAtualizaConteudo(parTag As String, parValue As Object)
        For i As Int16 = 1 To mskCampo.Count - 1
            If mskCampo(i).Tag = parTag Then
                mskCampo(i).Text = parValue
                Exit For
            End If
        Next i
    End Sub

End Class
