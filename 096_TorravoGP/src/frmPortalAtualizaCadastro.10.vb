' Validates a grid of proposed changes to a person's registration data and applies them to the
' person dataset glfPessoaDadosPessoa, as one part of the partial form class
' frmPortalAtualizaCadastro. Each row of glfGrid.Dados names a target field in nmCampo, carries
' the new value in DadosPropostos and receives any error message in its Critica column. The single
' function first runs the required-field check, then copies every proposed value into the dataset,
' then walks the grid a second time and applies a rule for each field name: a fixed list of
' values, date ordering against the birth date and related dates, or a lookup in a registry table
' through supCreateRecordset. Both passes move the same grid cursor and write into the dataset's
' current record, and every lookup uses the shared values glbDataBaseODBC, glbPlataforma and, for
' some tables, glfUser.
Imports SULibrary
Imports VBLibrary
Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase

    ''' <summary>
    ''' Returns True only when the required-field check passed and no rule in the second pass
    ''' failed. It has side effects whatever the outcome: proposed values are written into
    ''' glfPessoaDadosPessoa before they are checked, so rejected values stay in the dataset, and
    ''' some cases also set derived code columns such as cdRacaCor, cdDeficiente, cdTipoDeficiencia
    ''' and cdNacionalidade. Messages are written only on failure and are never cleared here, so a
    ''' Critica left on a row by an earlier call stays in place. The grid cursor is left at EOF when
    ''' the method returns.
    ''' </summary>
    Private Function zzzValidaDadosPropostos() As Boolean
        ' A single recordset variable serves every lookup branch. Each branch opens it with a
        ' forward-only query, scans it once and closes it at the end of the branch, so the next
        ' row's branch can open it again.
        Dim rs As DAORecordset
        ' s holds two things in turn: the SQL text built for a lookup, and then the "OK" flag set
        ' by the scan that follows. It also briefly holds the raw result of
        ' zzzConsultaNacionalidade.
        Dim s As String

        s = ""
        zzzValidaDadosPropostos = True

        ' The required-field result becomes the starting value of the function's result. Every
        ' later assignment to it sets False and none sets True, so one failure anywhere, either
        ' here or in a field rule, makes the whole call return False. The loops still run to the
        ' end, so every row gets its own Critica even after the first failure.
        zzzValidaDadosPropostos = zzzValidaDadosPropostosVerificaCamposObrigatorios()

        ' The first pass copies each proposed value into the column named by nmCampo before any
        ' rule runs. Cross-field rules read other columns from the dataset. Because of this pass
        ' they see proposed values no matter how the grid rows are ordered. For example, a
        ' DS_REGIME_CASAMENTO row that comes before the DS_ESTADO_CIVIL row still checks against
        ' the proposed marital status, and a date row checks against the proposed dtNascimento.
        ' Rewinding the dataset puts it on its first record, which is the record both passes write
        ' into.
        glfPessoaDadosPessoa.MoveFirst()
        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF
            ' The FieldExists guard skips grid rows whose nmCampo has no column of that name, so
            ' those rows do not fail here. The second pass handles such names itself, for example
            ' by mapping a description to a code column. Field names that pass the guard but have
            ' no Case below still get their value from this pass, without any rule being checked.
            If glfPessoaDadosPessoa.FieldExists(glfGrid.Dados.Fields("nmCampo").AsString) Then
                glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
            End If
            glfGrid.Dados.MoveNext()
        Loop
        ' The second pass rewinds both the dataset and the grid. Most cases write the proposed
        ' value into the dataset again, which repeats the first pass, and then check it. The
        ' checks run on the dataset copy and not on the grid cell, so any conversion the dataset
        ' applies on assignment is what gets validated.
        glfPessoaDadosPessoa.MoveFirst()
        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF
            ' Each Case handles the grid row at the cursor, so every Critica written inside it
            ' lands on that row. A case can write more than one message for the same row, and then
            ' only the last message stays visible.
            Select Case glfGrid.Dados.Fields("nmCampo").AsString
                ' Name and nickname have no format rule in this method. They are only checked for
                ' presence by the required-field check done before the loops.
                Case "nmPessoa"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "dsApelido"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' Parents' names are copied without a further check, the same as the name fields
                ' above.
                Case "NmPai"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                Case "NmMae"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' Blood type may be blank. Otherwise it must be A, B, AB or O in any letter case,
                ' compared after UCase: "ab" becomes "AB" and passes, while "A+" or "0" (zero)
                ' fails. The value was already written to the dataset before the check, so a
                ' rejected value stays there and only the row's Critica and the result show the
                ' failure.
                Case "TipoSanguineo"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada porque ninguém é obrigado a saber
                    ElseIf UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "A" Or UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "B" Or UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "AB" Or UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "O" Then
                        ' This write repeats the assignment made at the top of the case and leaves
                        ' the value as typed. It is not uppercased here.
                        glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    Else
                        glfGrid.Dados.Fields("Critica").Value = "Tipo Sanguínio inválido."
                        zzzValidaDadosPropostos = False
                    End If

                ' The Rh factor follows the same pattern with the single letters P and N, in any
                ' case. A blank value is allowed, and any other text such as "+" or "POS" is
                ' rejected.
                Case "FatorRh"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada porque ninguém é obrigado a saber
                    ElseIf UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "P" Or UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "N" Then
                        glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    Else
                        glfGrid.Dados.Fields("Critica").Value = "Fator Rh inválido."
                        zzzValidaDadosPropostos = False
                    End If

                ' Sex may be blank, or M or F in any letter case. Values such as "Masc" fail
                ' because the whole trimmed-free value is compared, not just its first letter.
                Case "TpSexo"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    ElseIf UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "M" Or UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "F" Then
                        glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    Else
                        glfGrid.Dados.Fields("Critica").Value = "Sexo inválido."
                        zzzValidaDadosPropostos = False
                    End If

                ' Marital status is given as text and must match a row of EstadoCivil. It must
                ' also agree with the CdEstadoCivil code already held by the dataset, as the scan
                ' below shows. A blank value is accepted without a lookup.
                Case "DS_ESTADO_CIVIL"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        ' The WHERE clause compares the uppercased, trimmed value with
                        ' UPPER(dsEstadoCivil), so letter case does not matter in the database
                        ' search. The value is passed through supDuplicaAspas and then placed
                        ' between double quotes in the SQL text.
                        s = "SELECT * FROM EstadoCivil "
                        s = s & " WHERE UPPER(dsEstadoCivil) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        ' When supCreateRecordset returns False the row gets the "(ERRO)" variant
                        ' of the message. Exit Select then leaves the case, and control goes to
                        ' the grid MoveNext, so the loop goes on with the next row.
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Estado Civil não cadastrado (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        ' An empty result means no marital status has that description, which is a
                        ' different message from the code mismatch found by the scan.
                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Estado Civil não cadastrado."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            ' A matching description is not enough on its own. The scan also
                            ' requires the dataset's CdEstadoCivil to equal the row's key. For
                            ' example, if the user types "casado", the query finds the row CASADO
                            ' with key 2, but if CdEstadoCivil still holds 1 the flag stays empty
                            ' and the "deve ser selecionado" message is set. The code column
                            ' therefore has to be filled together with the text.
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("CdEstadoCivil").AsInteger = rs("cdEstadoCivil").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("DSEstadoCivil").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Estado Civil deve ser selecionado."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        ' The recordset is closed on both the EOF path and the scanned path of
                        ' this branch.
                        rs.Close()
                    End If

                ' Marriage regime works like marital status. The description is looked up in
                ' RegimeCasamento, and the scan requires CD_REGIME_CASAMENTO to match the row key.
                ' Unlike the marital-status branch, a failed query is handled in an Else block
                ' here and not with Exit Select, so control still reaches the marital-status rule
                ' further down.
                Case "DS_REGIME_CASAMENTO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM RegimeCasamento "
                        s = s & " WHERE UPPER(dsRegimeCasamento) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Regime de Casamento não cadastrado (ERRO)."
                            zzzValidaDadosPropostos = False
                        Else
                            If rs.EOF Then
                                glfGrid.Dados.Fields("Critica").Value = "Regime de Casamento não cadastrado."
                                zzzValidaDadosPropostos = False
                            Else
                                s = ""
                                Do While Not rs.EOF
                                    ' Both parts must hold for the same row: the numeric code in
                                    ' the dataset and the case-insensitive description. The
                                    ' description was already filtered by the query, so in
                                    ' practice the scan looks for the row whose key equals
                                    ' CD_REGIME_CASAMENTO.
                                    If (glfPessoaDadosPessoa.FieldByName("CD_REGIME_CASAMENTO").AsInteger = rs("cdRegimeCasamento").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("dsRegimeCasamento").Value)) Then
                                        s = "OK"
                                        Exit Do
                                    End If
                                    rs.MoveNext()
                                Loop
                                If s <> "OK" Then
                                    glfGrid.Dados.Fields("Critica").Value = "Regime de Casamento deve ser selecionado."
                                    zzzValidaDadosPropostos = False
                                End If
                            End If
                            rs.Close()
                        End If
                        ' This rule runs whenever a regime is given, whatever the lookup found,
                        ' and its message replaces any lookup message on the row. The marital
                        ' status must contain "CASAD" after UCase, so "Casado" and "CASADA" pass
                        ' and "Solteiro" fails with a message that names the status. The status is
                        ' read from the dataset, which already holds the proposed value because of
                        ' the first pass.
                        If InStr(UCase(glfPessoaDadosPessoa.FieldByName("DS_ESTADO_CIVIL").Value), "CASAD") <> 0 Then

                        Else
                            glfGrid.Dados.Fields("Critica").Value = "Regime de Casamento não deve ser informado para Estado Civil " & glfPessoaDadosPessoa.FieldByName("DS_ESTADO_CIVIL").Value & "."
                            zzzValidaDadosPropostos = False
                        End If
                    End If

                ' Certificate registry details (office name, registration, book and page numbers)
                ' are copied without a format rule.
                Case "nmCartorio"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "nrRegistro"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "nrLivro"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "nrFolha"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' The registration date may be blank. Otherwise it must parse as a date with
                ' IsDate6 and must not fall before the birth date. The comparison is made on the
                ' two dates formatted as YYYYMMDD strings.
                Case "dtRegistro"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Registro da Certidão inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            ' Fixed-width YYYYMMDD strings sort in the same order as the dates
                            ' they stand for, so a string comparison is enough. For example,
                            ' 19900315 >= 19850720 passes, the same day passes through the
                            ' equality, and 19840101 fails. dtNascimento is read from the dataset,
                            ' so it is the proposed birth date when the grid also carries one.
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Registro da Certidão não deve ser menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                    End If

                ' Birth city is looked up by name, with the state code joined in from
                ' UnidadeFederacao. Cities with the same name in different states all come back
                ' from the query, so the scan picks the row whose codes match.
                Case "DS_CIDADE_NASCIMENTO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT M.*, UF.sgUF FROM Municipio M"
                        s = s & " INNER JOIN UnidadeFederacao UF ON (UF.cdUF = M.cdUF)"
                        s = s & " WHERE UPPER(nmMunicipio) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Cidade de Nascimento não cadastrada (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Cidade de Nascimento não cadastrada."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                ' Four things must agree with one returned row: the city code
                                ' CdCidadeNascimento, the country code CdPaisNascimento, the state
                                ' abbreviation SgEstadoNascimento (compared as text) and the name
                                ' without regard to case. A city with the right name but codes
                                ' from another state fails as "deve ser selecionada".
                                If (glfPessoaDadosPessoa.FieldByName("CdCidadeNascimento").AsInteger = rs("cdMunicipio").Value) And (glfPessoaDadosPessoa.FieldByName("CdPaisNascimento").AsInteger = rs("cdPais").Value) And (glfPessoaDadosPessoa.FieldByName("SgEstadoNascimento").AsString = rs("sgUF").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("nmMunicipio").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Cidade de Nascimento deve ser selecionada."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' Address city uses Municipio without the join. Its scan compares the numeric cdUF
                ' column, whereas the birth city compares the state abbreviation.
                Case "NM_MUNICIPIO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM Municipio M"
                        s = s & " WHERE UPPER(nmMunicipio) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Cidade do endereço não cadastrada (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Cidade do endereço não cadastrada."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                ' The address columns CdMunicipio, cdPais and cdUF must all equal
                                ' the found row. This makes the city consistent with the UF and
                                ' country held in the same record. Those same columns also filter
                                ' the street and CEP queries further down.
                                If (glfPessoaDadosPessoa.FieldByName("CdMunicipio").AsInteger = rs("cdMunicipio").Value) And (glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger = rs("cdPais").Value) And (glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger = rs("cdUF").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("nmMunicipio").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Cidade do endereço deve ser selecionada."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The address state is looked up by abbreviation. The scan requires the dataset's
                ' cdUF and cdPais to match the found row, so a correct abbreviation with a stale
                ' cdUF fails.
                Case "SG_UF"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM UNidadeFederacao"
                        s = s & " WHERE UPPER(sgUF) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "UF do endereço não cadastrada (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "UF do do endereço não cadastrada."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger = rs("cdUF").Value) And (glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger = rs("cdPais").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("sgUF").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "UF do endereço deve ser selecionada."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The address country is looked up by name. A match also needs cdPais to equal the
                ' row key, and cdPais is the same column that the UF, city, street and
                ' neighbourhood checks compare against.
                Case "NM_PAIS"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM Pais"
                        s = s & " WHERE UPPER(nmPais) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "País do endereço não cadastrado (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "País do do endereço não cadastrado."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger = rs("cdPais").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("nmPais").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "País do endereço deve ser selecionado."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The street is given here as a numeric code. A value of 0 or less skips the check
                ' entirely. Any positive code must exist in Logradouro for the country, UF and
                ' city codes currently in the dataset, so a street from another city is rejected.
                ' Existence is enough here, and there is no scan. A failed query and an empty
                ' result both produce the same message.
                Case "CD_LOGRADOURO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).AsInteger > 0 Then
                        ' glfUser qualifies the table name, so the query reads the Logradouro
                        ' table of the database named by glfUser under the dbo schema and not the
                        ' default one. The same prefix is used for the Bairro and
                        ' PosicaoLogradouro lookups.
                        s = "SELECT * FROM " & glfUser & ".dbo.Logradouro"
                        s = s & " WHERE cdLogradouro = " & glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).AsInteger
                        s = s & " AND cdPais = " & glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger
                        s = s & " AND cdUF = " & glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger
                        s = s & " AND cdMunicipio = " & glfPessoaDadosPessoa.FieldByName("CdMunicipio").AsInteger
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Logradouro não cadastrado."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Logradouro não cadastrado."
                            zzzValidaDadosPropostos = False
                        End If
                        rs.Close()
                    End If

                Case "DS_TIPOLOGRADOURO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM TipoLogradouro"
                        s = s & " WHERE UPPER(naTipoLogradouro) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Tipo de Logradouro não cadastrado (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Tipo de Logradouro não cadastrado."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("CD_TIPOLOGRADOURO").AsInteger = rs("cdTipoLogradouro").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("NaTipoLogradouro").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Tipo de Logradouro deve ser selecionado."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The street name is checked only when a street code above zero is present and the
                ' name is not blank. Otherwise it is copied without any lookup. The query uses
                ' LIKE with % on both sides, so part of the name is enough to match.
                Case "NM_LOGRADOURO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If glfPessoaDadosPessoa.FieldByName("CD_LOGRADOURO").Value > 0 And Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) <> "" Then
                        s = "SELECT * FROM " & glfUser & ".dbo.Logradouro"
                        ' The value is uppercased, trimmed and passed through supDuplicaAspas,
                        ' then wrapped between %…% inside double quotes. For example "paulista"
                        ' becomes "%PAULISTA%", which matches the stored name AVENIDA PAULISTA.
                        s = s & " WHERE UPPER(nmLogradouro) like """ & "%" & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & "%"""
                        s = s & " AND cdLogradouro = " & glfPessoaDadosPessoa.FieldByName("CD_LOGRADOURO").AsInteger
                        s = s & " AND cdPais = " & glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger
                        s = s & " AND cdUF = " & glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger
                        s = s & " AND cdMunicipio = " & glfPessoaDadosPessoa.FieldByName("CdMunicipio").AsInteger

                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Logradouro não cadastrado (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Logradouro não cadastrado."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                ' The scan repeats the containment test in code with InStr on
                                ' uppercased strings. For example, searching "AVENIDA PAULISTA"
                                ' for "PAULISTA" returns 9, which is greater than 0 and counts as
                                ' a match, while a return of 0 means not found. The code column
                                ' must also equal the row's cdLogradouro.
                                If (glfPessoaDadosPessoa.FieldByName("cdLogradouro").AsInteger = rs("cdLogradouro").Value) And InStr(UCase(rs("nmLogradouro").Value), UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value)) > 0 Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Logradouro deve ser selecionado."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The house number is copied without a rule.
                Case "NR_ENDERECO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                ' The neighbourhood is looked up by name in the Bairro table of the glfUser
                ' database. The query does not filter by place, so the scan has to pick the row
                ' whose country, UF, city and CD_BAIRRO codes all match the dataset. The same name
                ' in another city is therefore rejected.
                Case "NM_BAIRRO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM " & glfUser & ".dbo.Bairro"
                        s = s & " WHERE UPPER(nmBairro) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Bairro não cadastrado (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Bairro não cadastrado."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger = rs("cdUF").Value) And (glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger = rs("cdPais").Value) And (glfPessoaDadosPessoa.FieldByName("CdMunicipio").AsInteger = rs("cdMunicipio").Value) And (glfPessoaDadosPessoa.FieldByName("CD_BAIRRO").AsInteger = rs("cdBairro").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("NmBairro").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Bairro deve ser selecionado."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The complement is written to two columns, DS_COMPLEMENTO and DsComplLogradouro,
                ' so both hold the same proposed text after this row.
                Case "DS_COMPLEMENTO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    glfPessoaDadosPessoa.FieldByName("DsComplLogradouro").Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' CEP is checked only when a street code above zero exists and the CEP is not
                ' blank. It must appear in PosicaoLogradouro for that street and for the current
                ' country, UF and city. It is compared as an integer (cdCEP = AsInteger), and
                ' existence of a matching row is enough.
                Case "NR_CEP"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If glfPessoaDadosPessoa.FieldByName("CD_LOGRADOURO").Value > 0 And Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) <> "" Then
                        s = "SELECT * FROM " & glfUser & ".dbo.PosicaoLogradouro"
                        s = s & " WHERE cdLogradouro = " & glfPessoaDadosPessoa.FieldByName("CD_LOGRADOURO").AsInteger
                        s = s & " AND cdPais = " & glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger
                        s = s & " AND cdUF = " & glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger
                        s = s & " AND cdMunicipio = " & glfPessoaDadosPessoa.FieldByName("CdMunicipio").AsInteger
                        s = s & " AND cdCEP = " & glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).AsInteger

                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "CEP não cadastrado (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "CEP não cadastrado."
                            zzzValidaDadosPropostos = False
                        End If
                        rs.Close()
                    End If

                ' Phone numbers are copied without a format rule.
                Case "NrFone"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                Case "nrCelular"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                Case "nrTelefoneRecado"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' OrElse stops at the first true condition, so a blank e-mail is accepted without
                ' calling supValidaEmail. A non-blank value is trimmed before it is checked, and
                ' any address that check rejects gets the commercial e-mail message.
                Case "EMail"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" OrElse supValidaEmail(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value)) Then
                        'Nada
                    Else
                        glfGrid.Dados.Fields("Critica").Value = "E-Mail Comercial inválido."
                        zzzValidaDadosPropostos = False
                    End If

                ' The personal e-mail follows the same rule as the commercial e-mail and differs
                ' only in the message written to Critica.
                Case "EmailPessoal"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" OrElse supValidaEmail(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value)) Then
                        'Nada
                    Else
                        glfGrid.Dados.Fields("Critica").Value = "E-Mail Pessoal inválido."
                        zzzValidaDadosPropostos = False
                    End If

                ' Work card number and series are copied without a rule.
                Case "NrCarteiraProf"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "NrSerieCarteiraProf"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' The work card's state is checked against UnidadeFederacao by abbreviation. The
                ' scan needs SgEstadoCarteira to equal the row's sgUF as text and CdPaisCarteira
                ' to equal the row's country code. So the abbreviation must be stored the way the
                ' table stores it, and the card's country must be the state's country.
                Case "SgEstadoCarteira"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM UnidadeFederacao"
                        s = s & " WHERE UPPER(sgUF) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        ' For this field a query failure and an empty result give the same
                        ' message, with no "(ERRO)" marker. The two cases are told apart only by
                        ' Exit Select, which skips the rest of the case after a query failure.
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "UF da CTPS não cadastrada."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "UF da CTPS não cadastrada."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("SgEstadoCarteira").AsString = rs("sgUF").Value) And (glfPessoaDadosPessoa.FieldByName("CdPaisCarteira").AsInteger = rs("cdPais").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("sgUF").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "UF da CTPS deve ser selecionada."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The work card issue date may be blank. Otherwise it must parse as a date and its
                ' YYYYMMDD form must be at least the birth date's. There is no upper bound and no
                ' comparison with other dates.
                Case "DtExpedicaoCartProf"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Expedição da CTPS inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Expedição da CTPS não deve ser menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                    End If

                ' The PIS number is copied without a rule.
                Case "NrPis"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' The PIS registration date uses the same date rule: blank is allowed, it must
                ' pass IsDate6, and it must not come before the birth date.
                Case "DtCadastroPisPasep"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Cadastramento do PIS inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Cadastramento do PIS não deve ser menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                    End If

                ' ID number and issuing body are copied without a rule.
                Case "NrIdentidade"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                Case "NmOrgaoIdentidade"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' The ID's state must exist by abbreviation. The scan also needs
                ' SgEstadoIdentidade, compared as text, and CdPaisIdentidade to match the same
                ' row. This follows the same pattern as the work card state.
                Case "SgEstadoIdentidade"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM UnidadeFederacao"
                        s = s & " WHERE UPPER(sgUF) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "UF da RG não cadastrada."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "UF da RG não cadastrada."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("SgEstadoIdentidade").AsString = rs("sgUF").Value) And (glfPessoaDadosPessoa.FieldByName("CdPaisIdentidade").AsInteger = rs("cdPais").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("sgUF").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "UF da RG deve ser selecionada."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The ID issue date follows the date pattern: blank is allowed, it must be a valid
                ' date, and it must be on or after the birth date.
                Case "DtExpedicaoIdentidade"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Expedição da RG inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Expedição da RG não deve ser menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                    End If

                ' Voter title, zone and section numbers are copied without a rule.
                Case "NrTituloEleitoral"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "NrZonaEleitoral"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "NrSecaoEleitoral"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' The voter title issue date follows the same blank, parse and birth-date rule as
                ' the other document dates.
                Case "dtEmissaoEleitoral"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Emissão do Título de Eleitor inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Emissão do Título de Eleitor não deve ser menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                    End If

                ' The voter title's state is checked by abbreviation, but the scan compares the
                ' numeric cdUFCartEleitor and cdPaisCartEleitor columns rather than a stored
                ' abbreviation. So the code columns have to be set to the state's keys.
                Case "SG_UF_ELEITOR"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM UnidadeFederacao"
                        s = s & " WHERE UPPER(sgUF) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "UF do Título de Eleitor não cadastrada (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "UF do Título de Eleitor não cadastrada."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("cdUFCartEleitor").AsInteger = rs("cdUF").Value) And (glfPessoaDadosPessoa.FieldByName("cdPaisCartEleitor").AsInteger = rs("cdPais").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("sgUF").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "UF do Título de Eleitor deve ser selecionada."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The voter title's city must agree with cdCidadeEleitoral and with the same
                ' cdUFCartEleitor and cdPaisCartEleitor columns used by SG_UF_ELEITOR. This keeps
                ' the title's state and city consistent with each other.
                Case "NM_MUNICIPIO_ELEITOR"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM Municipio M"
                        s = s & " WHERE UPPER(nmMunicipio) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Cidade do Título de Eleitor não cadastrada (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Cidade do Título de Eleitor não cadastrada."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("cdCidadeEleitoral").AsInteger = rs("cdMunicipio").Value) And (glfPessoaDadosPessoa.FieldByName("cdPaisCartEleitor").AsInteger = rs("cdPais").Value) And (glfPessoaDadosPessoa.FieldByName("cdUFCartEleitor").AsInteger = rs("cdUF").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("nmMunicipio").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Cidade do Título de Eleitor deve ser selecionada."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' Reservist certificate number, series and category are copied without a rule.
                Case "NrCarteiraReservista"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "nrSerieCartReservista"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "CategoriaReservista"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' The reservist certificate issue date follows the standard date rule against
                ' dtNascimento.
                Case "dtEmissaoCartreservista"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Emissão do Certificado de Reservista inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Emissão do Certificado de Reservista não deve ser menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                    End If

                ' The reservist certificate's state is matched through the numeric
                ' cdUFCartReservista and cdPaisCartReservista columns, in the same way as the
                ' voter title's state.
                Case "SG_UF_RESERVISTA"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM UnidadeFederacao"
                        s = s & " WHERE UPPER(sgUF) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "UF do Certificado de Reservista não cadastrada."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "UF do Certificado de Reservista não cadastrada."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("cdUFCartReservista").AsInteger = rs("cdUF").Value) And (glfPessoaDadosPessoa.FieldByName("cdPaisCartReservista").AsInteger = rs("cdPais").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("sgUF").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "UF do Certificado de Reservista deve ser selecionada."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The reservist certificate's city must match cdCidadeCartReservista and the same
                ' state and country codes used by SG_UF_RESERVISTA.
                Case "NM_MUNICIPIO_RESERVISTA"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM Municipio M"
                        s = s & " WHERE UPPER(nmMunicipio) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Cidade do Certificado de Reservista não cadastrada."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Cidade do Certificado de Reservista não cadastrada."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glfPessoaDadosPessoa.FieldByName("cdCidadeCartReservista").AsInteger = rs("cdMunicipio").Value) And (glfPessoaDadosPessoa.FieldByName("cdPaisCartReservista").AsInteger = rs("cdPais").Value) And (glfPessoaDadosPessoa.FieldByName("cdUFCartReservista").AsInteger = rs("cdUF").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("nmMunicipio").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Cidade do Certificado de Reservista deve ser selecionada."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' Driver's licence number and category are copied without a rule.
                Case "NrCarteiraHabilitacao"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "dsCategoriaHabilitacao"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' The licence expiry date gets two checks in a row. The first is the usual parse
                ' and birth-date check. The second, below, runs even when the first one failed.
                Case "DtValidadeHabilitacao"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Validade da CNH inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Validade da CNH não deve ser menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                    End If

                    ' This second check is skipped when the expiry value is not a date, which
                    ' includes blank, because of the empty Then branch. Otherwise the expiry must
                    ' be on or after dtEmissaoCartHabilitacao. If both checks fail, this message
                    ' replaces the birth-date message on the row. For example, expiry 20200110
                    ' against issue 20210110 fails here.
                    If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                    ElseIf VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtEmissaoCartHabilitacao").AsString, "YYYYMMDD", 0, 0) Then

                    Else
                        glfGrid.Dados.Fields("Critica").Value = "Data de Validade da CNH não deve ser menor que a Data de Emissão da CNH."
                        zzzValidaDadosPropostos = False
                    End If

                ' The licence issue date follows the standard rule. DtValidadeHabilitacao and
                ' dtPrimeiraCNH compare against it, and because of the first pass they see the
                ' proposed issue date.
                Case "dtEmissaoCartHabilitacao"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Emissão da CNH inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Emissão da CNH não deve ser menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                    End If

                ' Education level is looked up as an occurrence of the event whose code is
                ' glbcdEventoInstrucao. The SQL text filters both on the uppercased description
                ' and on that event code. A matching description under another event is not found.
                Case "DS_GRAUINSTRUCAO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM EventoOcorrencia"
                        s = s & " WHERE UPPER(dsOcorrencia) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        s = s & " AND cdEvento = " & CStr(glbcdEventoInstrucao)
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Grau de Instrução não cadastrado."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Grau de Instrução não cadastrado."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        Else
                            s = ""
                            Do While Not rs.EOF
                                ' The scan checks the event code again and requires
                                ' CD_GRAUINSTRUCAO to equal the row's cdOcorrencia, so the stored
                                ' level code must belong to the typed description.
                                If (glbcdEventoInstrucao = rs("cdEvento").Value) And (glfPessoaDadosPessoa.FieldByName("CD_GRAUINSTRUCAO").AsInteger = rs("cdOcorrencia").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("dsOcorrencia").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Grau de Instrução deve ser selecionado."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The course is looked up in EventoOcorrenciaNivel under the same event. The scan
                ' requires both CD_GRAUINSTRUCAO, matched to cdOcorrencia, and CD_CURSOINSTRUCAO,
                ' matched to cdNivel. So a course is accepted only when it belongs to the
                ' education level currently stored in the record.
                Case "DS_CURSOINSTRUCAO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM EventoOcorrenciaNivel "
                        s = s & " WHERE UPPER(dsNivel) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        s = s & " AND cdEvento = " & CStr(glbcdEventoInstrucao)
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Curso do Grau de Instrução não cadastrado."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Curso do Grau de Instrução não cadastrado."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If (glbcdEventoInstrucao = rs("cdEvento").Value) And (glfPessoaDadosPessoa.FieldByName("CD_GRAUINSTRUCAO").AsInteger = rs("cdOcorrencia").Value) And (glfPessoaDadosPessoa.FieldByName("CD_CURSOINSTRUCAO").AsInteger = rs("cdNivel").Value) And (UCase(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = UCase(rs("dsNivel").Value)) Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Curso do Grau de Instrução deve ser selecionado."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The education completion date follows the standard date rule against the birth
                ' date.
                Case "DT_CONCLUSAO_INSTRUCAO"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Conclusão do Grau de Instrução inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Conclusão do Grau de Instrução não deve ser menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                    End If

                ' Race/colour is not written as text here. A blank value clears cdRacaCor.
                ' Otherwise the text must be one of the fixed descriptions, and zzzConsultaRacaCor
                ' turns it into the code stored in cdRacaCor. Anything outside the list leaves
                ' cdRacaCor as it was.
                Case "DS_RACA_COR"

                    If Trim(glfGrid.Dados.Fields("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("cdRacaCor").AsString = ""
                    Else
                        ' The comparison is made on the UCase of the whole value, so accented
                        ' forms must match after uppercasing: "indígena" becomes "INDÍGENA" and
                        ' passes, but "indigena" without the accent becomes "INDIGENA" and fails.
                        ' The value is not trimmed here, so spaces around the text also make it
                        ' fail.
                        If UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "AMARELA" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "BRANCA" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "INDÍGENA" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "PARDA" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "NEGRA" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "NÃO INFORMADO" Then
                            glfPessoaDadosPessoa.FieldByName("cdRacaCor").AsString = zzzConsultaRacaCor(glfGrid.Dados.Fields("DadosPropostos").Value)
                        Else
                            glfGrid.Dados.Fields("Critica").Value = "Raça/Cor inválida."
                            zzzValidaDadosPropostos = False
                        End If
                    End If


                ' The disability flag is given as text. A blank value clears cdDeficiente, "Sim"
                ' or "Não" in any case is stored as a numeric code, and anything else is rejected
                ' without changing cdDeficiente.
                Case "DS_DEFICIENTE"

                    If Trim(glfGrid.Dados.Fields("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("cdDeficiente").AsString = ""
                    Else
                        If UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "SIM" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "NÃO" Then
                            ' If returns 1 for "SIM" and 2 otherwise. Since only "SIM" and "NÃO"
                            ' reach this line, "não" becomes 2. The integer is stored through
                            ' AsString, so cdDeficiente holds "1" or "2", and the
                            ' type-of-disability case compares against the string "1".
                            glfPessoaDadosPessoa.FieldByName("cdDeficiente").AsString = If(UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "SIM", 1, 2)
                        Else
                            glfGrid.Dados.Fields("Critica").Value = "Opção deficiente inválida."
                            zzzValidaDadosPropostos = False
                        End If
                    End If

                ' A non-blank disability type must be one of the fixed descriptions, compared
                ' after UCase. Its code comes from zzzConsultaTipoDeficiencia and goes into
                ' cdTipoDeficiencia.
                Case "DS_TIPO_DEFICIENCIA"
                    If Trim(glfGrid.Dados.Fields("DadosPropostos").Value) <> "" Then
                        If UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "VISUAL" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "AUDITIVO" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "FÍSICO" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "MENTAL" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "OUTROS" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "REABILITADO" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "MOBILIDADE REDUZIDA" Or UCase(glfGrid.Dados.Fields("DadosPropostos").Value) = "INTELECTUAL" Then
                            glfPessoaDadosPessoa.FieldByName("cdTipoDeficiencia").AsString = zzzConsultaTipoDeficiencia(glfGrid.Dados.Fields("DadosPropostos").Value)
                        Else
                            glfGrid.Dados.Fields("Critica").Value = "Tipo de deficiência inválida."
                            zzzValidaDadosPropostos = False
                        End If
                    Else
                        ' A blank type is rejected only when cdDeficiente is "1"; otherwise the
                        ' type code is cleared. cdDeficiente is written by the DS_DEFICIENTE case
                        ' of this same loop, not by the first pass. So it holds the proposed flag
                        ' only if that grid row came earlier, and otherwise it holds the value the
                        ' dataset had before this call.
                        If glfPessoaDadosPessoa.FieldByName("cdDeficiente").AsString = "1" Then
                            glfGrid.Dados.Fields("Critica").Value = "Tipo de deficiência inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            glfPessoaDadosPessoa.FieldByName("cdTipoDeficiencia").AsString = ""
                        End If
                    End If


                ' The foreign visa type is checked only for a nationality whose
                ' inNacionalidadeBrasileira, read from the Nacionalidade table of GPG through
                ' BuscaInformacaoTabela, is not "S". The nationality code is read from the
                ' dataset. DS_NACIONALIDADE sets it in this loop, so the proposed nationality
                ' counts only if its row came earlier.
                Case "TpVistoEstrangeiro"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    ' Single quotes in the nationality code are doubled with Replace before the
                    ' code is placed inside the quoted filter. The result goes into the shared
                    ' glbRetorno, replacing whatever it held before.
                    glbRetorno = BuscaInformacaoTabela("GPG", "Nacionalidade", "cdNacionalidade = '" & Replace(glfPessoaDadosPessoa.FieldByName("cdNacionalidade").Value & "", "'", "''") & "' ", "inNacionalidadeBrasileira")

                    ' When the lookup returns "S", or the visa type is blank, the row passes with
                    ' no check. The proposed value has already been written to the dataset either
                    ' way.
                    If glbRetorno = "S" OrElse Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        ' The query looks up the proposed value as a CD_ITEM of the eSocial field
                        ' classTrabEstrang. The subquery finds the field's ID by NM_CAMPO, and the
                        ' value is quote-doubled the same way as the nationality filter.
                        s = "SELECT CD_ITEM, DS_ITEM FROM eSocial_CampoItem WHERE ID_CAMPO = (SELECT ID FROM eSocial_Campo WHERE NM_CAMPO = 'classTrabEstrang') AND CD_ITEM = '" & Replace(glfGrid.Dados.Fields("DadosPropostos").Value & "", "'", "''") & "'"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "Tipo de Visto de Estrangeiro não cadastrado (ERRO)."
                            zzzValidaDadosPropostos = False
                            Exit Select

                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "Tipo de Visto de Estrangeiro não cadastrado."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                ' The scan compares the visa type column as an integer against
                                ' CD_ITEM. The query already filtered on the text, so this mainly
                                ' checks that the stored value converts to the same item code.
                                If glfPessoaDadosPessoa.FieldByName("TpVistoEstrangeiro").AsInteger = rs("CD_ITEM").Value Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "Tipo de Visto de Estrangeiro deve ser selecionado."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' The licence's state is stored as an abbreviation in CdUFCNH despite the Cd
                ' prefix. The query finds it by uppercased abbreviation, but the scan compares the
                ' raw column value with sgUF directly, without UCase.
                Case "CdUFCNH"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        s = "SELECT * FROM UnidadeFederacao"
                        s = s & " WHERE UPPER(sgUF) = """ & supDuplicaAspas(UCase(Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value))) & """"
                        If Not supCreateRecordset(s, 0, Nothing, glbDataBaseODBC, TipoRecordset.E_BD_FORWARD_ONLY, glbPlataforma, rs) Then
                            glfGrid.Dados.Fields("Critica").Value = "UF da CNH não cadastrada."
                            zzzValidaDadosPropostos = False
                            Exit Select
                        End If

                        If rs.EOF Then
                            glfGrid.Dados.Fields("Critica").Value = "UF da CNH não cadastrada."
                            zzzValidaDadosPropostos = False
                        Else
                            s = ""
                            Do While Not rs.EOF
                                If glfPessoaDadosPessoa.FieldByName("CdUFCNH").Value = rs("sgUF").Value Then
                                    s = "OK"
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            If s <> "OK" Then
                                glfGrid.Dados.Fields("Critica").Value = "UF da CNH não  deve ser selecionada."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                        rs.Close()
                    End If

                ' Nationality goes through zzzConsultaNacionalidade using the trimmed proposed
                ' text. A result with no "@" counts as no match. For a result such as "X@Y", only
                ' X, the part before the first "@", is stored in cdNacionalidade, and the
                ' description text itself is not written by this case.
                Case "DS_NACIONALIDADE"
                    s = zzzConsultaNacionalidade(Trim(glfGrid.Dados.Fields("DadosPropostos").Value))
                    If InStr(s, "@") = 0 Then
                        glfGrid.Dados.Fields("Critica").Value = "Nacionalidade deve ser selecionada."
                        zzzValidaDadosPropostos = False
                    Else
                        ' Before the code is stored, the form fields glfValidando and
                        ' glfValidandoTag are reset to False and an empty string. This happens
                        ' only on the accepted path, not when the nationality is rejected.
                        glfValidando = False
                        glfValidandoTag = ""
                        Dim asBuff() As String
                        ' A limit of -1 returns every piece of the split. Only element 0 is used,
                        ' so extra "@" sections in the result have no effect.
                        asBuff = VB6Methods.Split6(s, "@", -1, CompareMethod.Binary)

                        glfPessoaDadosPessoa.FieldByName("cdNacionalidade").Value = asBuff(0)

                    End If

                ' The first-licence date must be a valid date, on or after the birth date, on or
                ' after the licence issue date when that is a valid date, and on or before the
                ' expiry date when that is a valid date. Each failing check replaces the row's
                ' message, so when several fail only the last one shown below stays visible.
                Case "dtPrimeiraCNH"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data da primeira CNH inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data da primeira CNH menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If

                            ' A blank or invalid issue date skips this comparison rather than
                            ' failing it. For example, a first-licence date of 20100501 with issue
                            ' date 20150501 fails here, because 20100501 is less than 20150501.
                            If VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName("dtEmissaoCartHabilitacao").AsString) Then
                                If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtEmissaoCartHabilitacao").AsString, "YYYYMMDD", 0, 0) Then

                                Else
                                    glfGrid.Dados.Fields("Critica").Value = "Data da primeira CNH menor que a Data de Emissão da CNH."
                                    zzzValidaDadosPropostos = False
                                End If
                            End If

                            ' Here the bound runs the other way: the first-licence date must not
                            ' be later than the expiry date. For example, 20100501 against an
                            ' expiry of 20250501 passes.
                            If VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName("DtValidadeHabilitacao").AsString) Then
                                If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) <= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("DtValidadeHabilitacao").AsString, "YYYYMMDD", 0, 0) Then

                                Else
                                    glfGrid.Dados.Fields("Critica").Value = "Data da primeira CNH > que a Data de Validade da Carteira de Habilitação."
                                    zzzValidaDadosPropostos = False
                                End If
                            End If

                        End If
                    End If

                ' The professional body card's issue date must be on or after the birth date and,
                ' when the expiry is a valid date, on or before DtValidadeOC. DtValidadeOC applies
                ' the matching check from its own side, so whichever row comes first in the grid,
                ' both rows report the same conflict.
                Case "DtExpedicaoOC"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Emissão da Ordem de Classe inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Emissão da Ordem de Classe menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If

                            If VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName("DtValidadeOC").AsString) Then
                                If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) <= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("DtValidadeOC").AsString, "YYYYMMDD", 0, 0) Then

                                Else
                                    glfGrid.Dados.Fields("Critica").Value = "Data de Emissão da Ordem de Classe maior que a Data de Validade da Ordem de Classe."
                                    zzzValidaDadosPropostos = False
                                End If
                            End If


                        End If
                    End If

                ' The professional body card's expiry must be on or after the birth date and on or
                ' after DtExpedicaoOC when that is a valid date. Both dates come from the dataset
                ' after the first pass, so a grid that changes both at once is checked against the
                ' new pair.
                Case "DtValidadeOC"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Validade da Ordem de Classe inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Validade da Ordem de Classe menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If

                            If VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName("DtExpedicaoOC").AsString) Then
                                If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("DtExpedicaoOC").AsString, "YYYYMMDD", 0, 0) Then

                                Else
                                    glfGrid.Dados.Fields("Critica").Value = "Data de Validade da Ordem de Classe menor que a Data de Emissão da Ordem de Classe."
                                    zzzValidaDadosPropostos = False
                                End If
                            End If


                        End If
                    End If

                ' Despite the field name, the arrival value must be a full date that passes
                ' IsDate6, not just a year, and it must not come before the birth date.
                Case "dtAnoChegada"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Chegada inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Chegada menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If
                        End If
                    End If

                ' The foreign ID issue date must be on or after the birth date and on or before
                ' DtValidadeIdentEstrang when that is a valid date. The expiry row checks the same
                ' pair from the other side.
                Case "DtExpedicaoRNE"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Emissão inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Emissão menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If

                            If VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName("DtValidadeIdentEstrang").AsString) Then
                                If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) <= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("DtValidadeIdentEstrang").AsString, "YYYYMMDD", 0, 0) Then

                                Else
                                    glfGrid.Dados.Fields("Critica").Value = "Data de Emissão maior do que a Data de Validade da RNE."
                                    zzzValidaDadosPropostos = False
                                End If
                            End If

                        End If
                    End If

                ' The foreign ID expiry must be on or after the birth date and on or after
                ' dtExpedicaoRNE when that is a valid date. For example, an expiry of 20300101
                ' with an issue date of 20200101 passes both checks.
                Case "DtValidadeIdentEstrang"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Validade da Identidade de Estrangeiro inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Validade da Identidade de Estrangeiro menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If

                            If VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName("dtExpedicaoRNE").AsString) Then
                                If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtExpedicaoRNE").AsString, "YYYYMMDD", 0, 0) Then

                                Else
                                    glfGrid.Dados.Fields("Critica").Value = "Data de Emissão maior que a Data de Validade."
                                    zzzValidaDadosPropostos = False
                                End If
                            End If

                        End If
                    End If

                ' The foreign work card issue date must be on or after the birth date and, when
                ' the expiry is a valid date, not later than DtValidadeCartProfEstrang.
                Case "DtExpedCartProfEstrang"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Expedição da Carteira Profissional de Estrangeiro inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Expedição da Carteira Profissional de Estrangeiro menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If

                            If VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName("DtValidadeCartProfEstrang").AsString) Then
                                If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) <= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("DtValidadeCartProfEstrang").AsString, "YYYYMMDD", 0, 0) Then

                                Else
                                    glfGrid.Dados.Fields("Critica").Value = "Data de Expedição maior que a Data de Validade."
                                    zzzValidaDadosPropostos = False
                                End If
                            End If

                        End If
                    End If

                ' The foreign work card expiry repeats the issue/expiry ordering from its own side
                ' and also checks the birth date. An invalid or blank issue date skips only the
                ' ordering check.
                Case "DtValidadeCartProfEstrang"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value
                    If Trim(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) = "" Then
                        'Nada
                    Else
                        If Not VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value) Then
                            glfGrid.Dados.Fields("Critica").Value = "Data de Validade da Carteira Profissional de Estrangeiro inválida."
                            zzzValidaDadosPropostos = False
                        Else
                            If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then

                            Else
                                glfGrid.Dados.Fields("Critica").Value = "Data de Validade da Carteira Profissional de Estrangeiro menor que a Data de Nascimento."
                                zzzValidaDadosPropostos = False
                            End If

                            If VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName("DtExpedCartProfEstrang").AsString) Then
                                If VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("DtExpedCartProfEstrang").AsString, "YYYYMMDD", 0, 0) Then

                                Else
                                    glfGrid.Dados.Fields("Critica").Value = "Data de Expedição maior que a Data de Validade."
                                    zzzValidaDadosPropostos = False
                                End If
                            End If


                        End If
                    End If

                ' The disability note and the professional body, foreign ID and foreign work card
                ' number fields below are copied without a rule.
                Case "dsObservacaoDeficiencia"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "NrRegistroOC"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "DsOrgaoEmissorOC"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "NrIdentidadeEstrangeiro"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "NmOrgaoEmissorRNE"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "NrCartProfEstrangeiro"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                Case "NrSerieCartProfEstrang"
                    glfPessoaDadosPessoa.FieldByName(glfGrid.Dados.Fields("nmCampo").AsString).Value = glfGrid.Dados.Fields("DadosPropostos").Value

                ' Unlike the other fields, a blank certificate type is an error here. Only the
                ' exact words "Nascimento" and "Casamento" are stored, and they are compared
                ' without UCase, unlike the other fixed-list fields. No value is written to
                ' inCertidao before the check, so a rejected value leaves the column as it was
                ' after the first pass.
                Case "inCertidao"
                    'O campo inCertidao pode ter vários valores, todavia a ideia aqui é que ele faça a varredura para aceitar e ou alterar os valores de de Casamento ou Nascimento.
                    'Não há necessidade de verificação da existência dessa informação já que existem dois tipos e a tela está com edição disabled
                    If Trim(glfGrid.Dados.Fields("DadosPropostos").Value) = "" Then
                        glfGrid.Dados.Fields("Critica").Value = "Tipo de Certidão inválida."
                        zzzValidaDadosPropostos = False
                    Else
                        If glfGrid.Dados.Fields("DadosPropostos").Value = "Nascimento" Or glfGrid.Dados.Fields("DadosPropostos").Value = "Casamento" Then
                            glfPessoaDadosPessoa.FieldByName("inCertidao").AsString = glfGrid.Dados.Fields("DadosPropostos").Value
                        Else
                            glfGrid.Dados.Fields("Critica").Value = "Tipo de Certidão inválida."
                            zzzValidaDadosPropostos = False
                        End If
                    End If
            End Select
            ' Every Exit Select above continues here, so a failed lookup never stops the loop.
            ' Each grid row is visited once, and the loop ends when the grid reaches EOF.
            glfGrid.Dados.MoveNext()
        Loop

    End Function

End Class
