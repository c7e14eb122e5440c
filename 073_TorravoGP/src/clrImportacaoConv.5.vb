' Validates one parsed import record and writes it to the table chosen in cboTabela.
' AlimentaTabela first checks each value in TabTabelaDBArquivo against its dsArgumento rule and
' copies person, address, contract and bank values into form-level fields. It then turns each
' non-blank value into a SQL literal according to tpCampo, building an insert column list, a value
' list and a WHERE clause over the key columns that ProcuraIndices and RetiraRetorno supply. After
' that it runs the integrity rules in snpIntegridade, then updates the matching row or inserts a
' new one, and finally hands address data to the AlimentaTabelaEnderecoPessoa routines. Each
' rejection writes one fixed-column line to the error file, adds one to glbTotalErros and leaves
' the method, so the record is not written. Most queries share glbSnapShot, which each
' supCreateRecordset call without its own recordset argument refills, so the order of queries and
' closes matters.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImportacaoConv
    Inherits SUControlador

    ''' <summary>
    ''' Processes the current record only: the field array, the key list and the error file number
    ''' come from form-level state filled before the call, and one call writes at most one main row
    ''' plus its side rows in MovimentoFaixaTempo, HistoricoLotacao or HistoricoIndicadorFuncional.
    ''' </summary>
    Private Sub AlimentaTabela()
        ' Any runtime error not handled inline jumps to Trata_Erro_New, for example a CShort
        ' overflow or a DateValue that cannot parse. That handler reports the field at
        ' TabTabelaDBArquivo(Ind + 1), so the field it names is whatever element Ind points at
        ' when the error is raised.
        On Error GoTo Trata_Erro_New

        ' rsFaixa stays open while glbSnapShot is reused for the MovimentoFaixaTempo check,
        ' because the insert that follows still reads the FaixaTempo dates from it.
        Dim rsFaixa As DAORecordset
        ' A separate recordset for re-reading the HistoricoLotacao row passed to
        ' GravaHistoricoLotacaoLOG, so that read does not replace glbSnapShot.
        Dim snpHistoricoLotacao As DAORecordset

        ' typAlimentaTab holds the key column names from slot 1 onward, and slot 0 stays unused,
        ' so an upper bound of 0 means no key columns. typAuxiliar holds the SQL literal built for
        ' each field and uses the same index as TabTabelaDBArquivo.
        Dim typAlimentaTab() As typQualquer
        Dim typAuxiliar() As typQualquer
        Dim Ind As Short
        Dim Ind1 As Short

        ' intconcurso and intDtCalcRescisao are Short flags that get True, stored as -1, so the
        ' nonzero test with And near the end picks them up.
        Dim intconcurso As Short
        Dim intDtCalcRescisao As Short
        Dim intTipoContaCorrente As Short
        Dim intTipoContaDocop As Short
        ' Bank and agency numbers come from the conversion pass; 0 means the field was absent or
        ' blank and skips the Agencia lookups after the loop.
        Dim varContaCorr1 As Short
        Dim varContaCorr2 As Short
        Dim varChequeBan As Short
        Dim varChequeAge As Short
        ' cdFaixaAux is set only when a cdfaixa field is converted, and the DTINICIOPERIODO check
        ' reads it later, so cdfaixa must come before dtInicioPeriodo in the field order or that
        ' query uses 0.
        Dim cdFaixaAux As Short
        Dim varCdLocal As Short

        ' varValor holds the literal for the field being converted: quoted text, a number, a
        ' Boolean, a #date# string or the word null. The value is appended as text, so the
        ' literal's exact form is what reaches the SQL.
        Dim varValor As Object = Nothing
        Dim StrCampo As String = ""
        ' strRegistro and strcampos grow in step, one value and one column name per kept field,
        ' each followed by a comma that is trimmed before the insert.
        Dim strRegistro As String = ""
        Dim strcampos1 As String = ""
        Dim strcampos As String = ""
        ' strItemSelect stays empty until the integrity loop sets it. Until then each error line
        ' gets a blank second column: Space(30 - 0) & " " gives 31 spaces.
        Dim strItemSelect As String = ""
        Dim strOcorrencia As String = ""
        Dim locCidade As String = ""
        Dim loccdPaisNascimento As String = ""

        Dim strDtEventoOcorrencia As String = ""
        Dim strDtRescisao As String = ""

        ' Taken from the FaixaTempo row when a new MovimentoFaixaTempo is inserted; fimFaixa is
        ' set to "" when dtFimFaixa is not a date, which the insert writes as Null.
        Dim dtInicio As Object = Nothing
        Dim dtFim As Object = Nothing
        Dim fimFaixa As Object = Nothing

        ' cdNivel, cdEvento and cdPessoa are captured during conversion and used in the
        ' EventoFuncional lookup and overwrite query; cdPessoa can also be replaced from a
        ' Funcionario integrity match.
        Dim cdNivel As Short
        Dim cdEvento As Short
        Dim cdPessoa As Short


        ' These globals carry data between records, so they are cleared first; the later tests
        ' LoccdMatricula > 0 and locSqcontrato > 0 rely on values from the previous record not
        ' surviving.
        strRegistro = ""
        LocSqMovimento = 0
        LoccdMatricula = 0 'globais______________
        locSqcontrato = 0
        locSubstitui = False

        ' The comparison uses UCase, so the table name matches whatever its case: only the three
        ' event tables get locBanco = 0, and every other table gets 1.
        Select Case UCase(locTabela)
            Case "EVENTO"

            locBanco = 0 'alterado para global em 12/11/2014

            Case "EVENTOOCORRENCIA"
                locBanco = 0

            Case "EVENTOOCORRENCIANIVEL"
                locBanco = 0

            Case Else
                locBanco = 1
        End Select

        ' ProcuraIndices fills glbItemSelect with the key column list, and the Mid drops its first
        ' character. For example, a 20-character list becomes the 19 characters from position 2.
        ProcuraIndices()

        glbItemSelect = Mid(glbItemSelect, 2, VB6Methods.Len6(glbItemSelect))

        ' Resets the key list to the single unused slot 0 before it is filled.
        ReDim Preserve typAlimentaTab(0)

        ' The loop stops only when glbItemSelect is empty, so it relies on RetiraRetorno removing
        ' the name it returns each time; each name goes into a new slot.
        Do While glbItemSelect <> ""
            ReDim Preserve typAlimentaTab(VB6ArrayMethods.UBound6(typAlimentaTab, 1) + 1)
            typAlimentaTab(VB6ArrayMethods.UBound6(typAlimentaTab, 1)).campo1 = RetiraRetorno()
        Loop

        ' Starts the key lookup query; each key column converted below appends "col = value and ",
        ' and the final "and " is cut off before the query runs.
        strcampos1 = "Select * from " & locTabela
        strcampos1 = strcampos1 & " where "

        ' Sized to the same upper bound as TabTabelaDBArquivo so typAuxiliar(Ind + 1) matches each
        ' field; the integrity loop also reads it by that index.
        ReDim Preserve typAuxiliar(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1))
        ' Address and birthplace captures are cleared so a field absent from this record leaves
        ' them blank or zero, which the checks after the loop use to decide whether to run.
        locCidade = ""
        LocUf = ""
        locdsEndereco = "" 'global
        locCdCEP = 0
        locnrCPF = 0
        loccdPaisNascimento = ""
        loccdPais = 0
        LocCdLogradouro = 0
        LocNrSegmento = 0

        ' Validation pass. Ind runs from 0 to UBound - 1 and every access uses Ind + 1, so fields
        ' 1 to UBound are checked and element 0 is skipped. A field with a blank dsArgumento has
        ' no rule; the first rule that fails ends the method.
        For Ind = 0 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) - 1
            'Inclusão em 15/05/2011 para verificar Integridade
            If Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento) <> "" Then

                ' Rule "=>0": a blank value becomes "0", a numeric value passes, and anything else
                ' is rejected. For example "" becomes "0", "15" passes and "12A" is logged.
                If Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento) = "=>0" Then
                    If Not VB6Methods.IsNumeric6(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) And TabTabelaDBArquivo(Ind + 1).dsConteudoCampo <> "" Then
                        ' Message layout used by the rule checks: translated field name, value,
                        ' then the rule text, e.g. "Salário = abc Conteúdo Requerido = =>0".
                        locdsErro = TabTabelaDBArquivo(Ind + 1).nmCampoTraduzido & " = " & Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) & " Conteúdo Requerido = " & Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento)
                        locNrErro.Value = "0"
                        ' Record number as text, grouped by thousands per the locale format and
                        ' then right-aligned in 14 characters by the @ mask, so the error file
                        ' stays column-aligned.
                        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                        glbItemSelect = strItemSelect
                        ' glbSQL is reused here only as the padded second column of the error
                        ' line: up to 30 characters of the item text, padded with spaces, plus one
                        ' more space.
                        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                        ' Error line layout: record number, six spaces, item column, six spaces,
                        ' error number, five spaces, message; every rejection in this method
                        ' writes this shape.
                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                        glbTotalErros = glbTotalErros + 1
                        Exit Sub
                    ElseIf TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = "" Then
                        TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = "0"
                    End If
                ElseIf Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento) = ">0" Then
                    If Not VB6Methods.IsNumeric6(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) Then
                        locdsErro = TabTabelaDBArquivo(Ind + 1).nmCampoTraduzido & " = " & Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) & " Conteúdo Requerido = " & Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento)
                        locNrErro.Value = "0"
                        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                        glbItemSelect = strItemSelect
                        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                        glbTotalErros = glbTotalErros + 1
                        Exit Sub
                    End If
                ElseIf Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento) = "alfa" Then
                    If Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) = "" Then
                        TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = " "
                    End If
                ElseIf Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento) = "Data" Then
                    If Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) = "" Then
                        If TabTabelaDBArquivo(Ind + 1).nmCampoTraduzido <> "Data Aviso" Then
                            locdsErro = TabTabelaDBArquivo(Ind + 1).nmCampoTraduzido & " = " & Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) & " Conteúdo Requerido = " & Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento)
                            locNrErro.Value = "0"
                            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                            glbItemSelect = strItemSelect
                            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                            VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                            glbTotalErros = glbTotalErros + 1
                            Exit Sub
                        End If
                    ElseIf Not VB6Methods.IsDate6(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) Then
                        locdsErro = TabTabelaDBArquivo(Ind + 1).nmCampoTraduzido & " = " & Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) & " Conteúdo Requerido = " & Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento)
                        locNrErro.Value = "0"
                        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                        glbItemSelect = strItemSelect
                        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                        glbTotalErros = glbTotalErros + 1
                        Exit Sub
                    End If
                ElseIf Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento) = "alfabranco" Then
                    If Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) = "" Then
                        TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = "alfabranco"
                    Else
                        locdsErro = TabTabelaDBArquivo(Ind + 1).nmCampoTraduzido & " = " & Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) & " Conteúdo Requerido = " & Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento)
                        locNrErro.Value = "0"
                        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                        glbItemSelect = strItemSelect
                        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                        glbTotalErros = glbTotalErros + 1
                        Exit Sub
                    End If
                ElseIf InStr(Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento), Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)) <= 0 Or Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) = "" Then
                    locdsErro = TabTabelaDBArquivo(Ind + 1).nmCampoTraduzido & " = " & Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) & " Conteúdo Requerido = " & Trim(TabTabelaDBArquivo(Ind + 1).dsArgumento)
                    locNrErro.Value = "0"
                    locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                    glbItemSelect = strItemSelect
                    glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                    glbTotalErros = glbTotalErros + 1
                    Exit Sub
                End If
            End If

            ' Second stage of the same loop: values of specific columns, matched by lower-cased
            ' name, are copied into form fields for later checks and the address routines.
            If Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) <> "" Then

                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cdmunicipio" Then
                    loccdMunicipio = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If
                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cdcidadenascimento" Then
                    locCidade = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If
                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "sgestadonascimento" Then
                    LocUf = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If
                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cduf" Then
                    LocUf = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If
                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cdcep" Then
                    locCdCEP = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If

                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cdpaisnascimento" Then
                    loccdPaisNascimento = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If

                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cdpais" Then
                    loccdPais = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If

                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cdlogradouro" Then
                    LocCdLogradouro = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If

                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "nrsegmento" Then
                    LocNrSegmento = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If

                ' Neighbourhood name, neighbourhood code and street address are moved out of the
                ' field and its content is cleared, so the conversion pass skips them and they
                ' never enter the main insert or update.
                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "nmbairro" Then
                    LocBairro = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                    TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = ""
                End If
                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cdbairro" Then
                    loccdBairro = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                    TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = ""
                End If

                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "dsendereco" Then
                    locdsEndereco = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                    TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = ""
                End If

                ' Matrícula and contract drive the Funcionario existence check, every "Matric. ="
                ' message and the lookups in MovimentoFaixaTempo, HistoricoLotacao and
                ' EventoFuncional.
                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cdmatricula" Then
                    LoccdMatricula = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If

                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "sqcontrato" Then
                    locSqcontrato = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If

                ' The account types are assigned to Short variables, so a non-numeric value raises
                ' a runtime error and goes to Trata_Erro_New.
                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cdtipocontacorrente" Then
                    intTipoContaCorrente = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If

                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "cdtipocontadocop" Then
                    intTipoContaDocop = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If

                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "nrcpf" Then
                    locnrCPF = Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                End If

                If LCase(Trim(TabTabelaDBArquivo(Ind + 1).nmCampo)) = "tpvistoestrangeiro" Then
                    ' Only the exact upper-case letters P or T are accepted; the test is
                    ' case-sensitive, so "p" is rejected.
                    If Not (Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) = "P" Or Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) = "T") Then
                        locdsErro = "Tipo Visto Estrangeiro Inválido(P/T) => " & Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                        locNrErro.Value = "0"
                        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                        glbItemSelect = strItemSelect
                        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                        glbTotalErros = glbTotalErros + 1
                        Exit Sub
                    End If
                End If
            End If
        Next

        ' Runs only when both matrícula and contract are positive; a record that names a matrícula
        ' and contract with no Funcionario row is rejected before any write.
        If LoccdMatricula > 0 And locSqcontrato > 0 Then
            glbSQL = "Select * from Funcionario"
            glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
            glbSQL = glbSQL & "  and  sqContrato =" & locSqcontrato
            ' A failed query leaves the method without an error line and without adding to
            ' glbTotalErros, here and at the other bare Exit Sub returns after supCreateRecordset.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                locdsErro = "Matrícula não Cadastrada Matric. = " & LoccdMatricula & "/" & locSqcontrato
                locNrErro.Value = "0"
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = strItemSelect
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()
        End If

        ' Checked only when a positive CPF was captured; a blank or zero CPF skips ValidaCPF.
        If locnrCPF > 0 Then
            If Not ValidaCPF(locnrCPF) Then
                locdsErro = "CPF inválido = " & locnrCPF
                locNrErro.Value = "0"
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = strItemSelect
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                glbSnapShot.Close()
                Exit Sub
            End If
        End If

        ' A birth city requires a birth country and a state; the country is tested first, so a
        ' record missing both reports the country.
        If locCidade <> "" Then
            If loccdPaisNascimento = "" Then
                locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " País não Informado " & locCidade & " " & loccdPaisNascimento & " " & LocUf
                locNrErro.Value = "0"
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = strItemSelect
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                Exit Sub
            ElseIf LocUf = "" Then
                locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " UF não Informado " & locCidade & " " & loccdPaisNascimento & " " & LocUf
                locNrErro.Value = "0"
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = strItemSelect
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                Exit Sub
            End If
        End If

        ' Looks up the municipality by state and city name in ArrayMunicipio from index 1,
        ' ignoring case: column 3 is compared with the state and column 2 with the city. The first
        ' match gives the municipality code from column 4 and the country code from column 5.
        If locCidade <> "" And LocUf <> "" And loccdPaisNascimento <> "" Then
            glbParametro = False
            ' Cleared before the search so a failed search leaves 0 rather than a value captured
            ' from a cdmunicipio or cdpais field.
            loccdMunicipio = 0
            loccdPais = 0
            For Ind1 = 1 To VB6ArrayMethods.UBound6(ArrayMunicipio, 1)
                If (UCase(ArrayMunicipio(Ind1).campo(3)) = UCase(LocUf)) And (UCase(ArrayMunicipio(Ind1).campo(2)) = UCase(locCidade)) Then
                    loccdMunicipio = Val(ArrayMunicipio(Ind1).campo(4))
                    loccdPais = Val(ArrayMunicipio(Ind1).campo(5))
                    glbParametro = True
                    Exit For
                End If
            Next
            ' On a match, the text values of the birth city and birth country fields are replaced
            ' by the numeric codes, so those codes are what the conversion pass writes.
            If glbParametro Then
                For Ind = 0 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) - 1
                    If LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdcidadenascimento" Then
                        TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = loccdMunicipio
                    End If
                    If LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdpaisnascimento" Then
                        TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = loccdPais
                    End If
                Next
            End If
            ' Inside this block locCidade is already non-blank, so the error depends only on
            ' whether the search found the municipality.
            If locCidade <> "" And Not CBool(glbParametro) Then
                locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Município não Cadastrado => " & locCidade & " " & loccdPaisNascimento & " " & LocUf
                locNrErro.Value = "0"
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = strItemSelect
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                Exit Sub
            End If
        End If

        ' BuscaDescricao returning an empty description is treated as an unknown code in
        ' TipoContaCorrente; a zero type skips the check.
        If intTipoContaCorrente > 0 Then
            If BuscaDescricao("TipoContaCorrente", intTipoContaCorrente, "cdTipoContaCorrente", "dsTipoContaCorrente", "") = "" Then
                locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Tipo Conta Corrente " & intTipoContaCorrente
                locNrErro.Value = "0"
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = strItemSelect
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                Exit Sub
            End If
        End If

        ' The DOC/OP account type is checked against the same TipoContaCorrente table as the
        ' checking-account type.
        If intTipoContaDocop > 0 Then
            If BuscaDescricao("TipoContaCorrente", intTipoContaDocop, "cdTipoContaCorrente", "dsTipoContaCorrente", "") = "" Then
                locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Tipo Conta Corrente DOC/OP  " & intTipoContaDocop
                locNrErro.Value = "0"
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = strItemSelect
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                Exit Sub
            End If
        End If

        ' Conversion pass: each non-blank field becomes a literal of the form its tpCampo selects.
        ' The literal is added to the insert lists, to typAuxiliar and, for key columns, to the
        ' lookup WHERE clause. Fields that are still blank are left out of every list.
        For Ind = 0 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) - 1
            If Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) <> "" Then
                StrCampo = TabTabelaDBArquivo(Ind + 1).nmCampo
                ' The target table name is the cboTabela text after the first "-", cut to 30
                ' characters: "003-Pessoa" gives "Pessoa". For Pessoa, the CEP, municipality,
                ' country, street, segment, neighbourhood and state columns are left out of the
                ' statement here.
                If Mid(cboTabela.Text, InStr(cboTabela.Text, "-") + 1, 30) <> "Pessoa" OrElse (LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) <> "cdcep" And LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) <> "cdmunicipio" And LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) <> "cdpais" And LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) <> "cdlogradouro" And LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) <> "nrsegmento" And LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) <> "cdbairro" And LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) <> "cduf") Then
                    StrCampo = TabTabelaDBArquivo(Ind + 1).nmCampo
                    strcampos = strcampos & StrCampo & ","

                    ' The bank and agency numbers are converted to Short and used by the Agencia
                    ' checks after this loop; the checks run when either number is nonzero.
                    If LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "nrbancocontacorrente" Then
                        varContaCorr1 = TabTabelaDBArquivo(Ind + 1).dsConteudoCampo
                    ElseIf LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "nragenciacontacorrente" Then
                        varContaCorr2 = TabTabelaDBArquivo(Ind + 1).dsConteudoCampo
                    ElseIf LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "nrbancocheque" Then
                        varChequeBan = TabTabelaDBArquivo(Ind + 1).dsConteudoCampo
                    ElseIf LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "nragenciacheque" Then
                        varChequeAge = TabTabelaDBArquivo(Ind + 1).dsConteudoCampo
                    End If

                    Select Case TabTabelaDBArquivo(Ind + 1).tpCampo
                        ' Codes 12 and 10 both become double-quoted text after supDuplicaAspas;
                        ' the "alfabranco" placeholder becomes a quoted single space.
                        Case 12
                            varValor = """" & supDuplicaAspas(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) & """"
                            If varValor = """alfabranco""" Then
                                varValor = """ """
                            End If


                        Case 10
                            varValor = """" & supDuplicaAspas(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) & """"
                            If varValor = """alfabranco""" Then
                                varValor = """ """
                            End If

                            ' infolhaponto stores a Boolean instead of text: a quoted "S" gives
                            ' True and anything else gives False.
                            If LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "infolhaponto" Then
                                If Trim(varValor) = """S""" Then
                                    varValor = True
                                Else
                                    varValor = False
                                End If
                            End If

                            ' Only M or F is accepted, in either case; any other value rejects the
                            ' record.
                            If LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "tpsexo" Then
                                Select Case UCase(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                                    Case "M", "F"
                                    Case Else
                                        locdsErro = "Tipo Sexo Invalido!"
                                        glbItemSelect = strItemSelect
                                        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                End Select
                            End If


                            ' The concession form accepts B, F or blank, in either case.
                            If LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "informaconcessao" Then
                                Select Case UCase(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                                    Case "B", "F", ""
                                    Case Else
                                        glbItemSelect = strItemSelect
                                        locdsErro = "inFormaConcessao incorreto, informe B=Abono Pecuniário, F=Afastamento, branco=Não concedido"
                                        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                End Select
                            End If


                        ' Code 3 values are converted with CShort, so a value outside -32768 to
                        ' 32767 or a non-numeric value raises an error that lands in
                        ' Trata_Erro_New. The level and event codes are also kept for the
                        ' EventoFuncional queries.
                        Case 3
                            If LCase(StrCampo) = "cdnivel" Then
                                cdNivel = TabTabelaDBArquivo(Ind + 1).dsConteudoCampo
                            End If
                            If LCase(StrCampo) = "cdevento" Then
                                cdEvento = TabTabelaDBArquivo(Ind + 1).dsConteudoCampo
                            End If
                            ' A cdfaixa field of this type must equal the cdFaixa of the first
                            ' FaixaTempo row with inRetorno = 'D'; any other value rejects the
                            ' record.
                            If LCase(StrCampo) = "cdfaixa" Then
                                glbSQL = "Select cdFaixa from FaixaTempo"
                                glbSQL = glbSQL & " where inRetorno = 'D'"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
                                    Exit Sub
                                End If
                                cdFaixaAux = snpWork("cdFaixa").Value
                                If cdFaixaAux <> CShort(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) Then
                                    glbItemSelect = strItemSelect
                                    locdsErro = "Código Faixa incorreto!"
                                    glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                    glbTotalErros = glbTotalErros + 1
                                    Exit Sub
                                End If
                                snpWork.Close()
                            End If

                            varValor = CShort(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)

                        ' For a code 4 cdfaixa, the file content is used, falling back to
                        ' dsConteudoInformado and then to 0. The band must exist in FaixaTempo,
                        ' and a MovimentoFaixaTempo row is created for the employee when none
                        ' exists for that band.
                        Case 4
                            If LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdfaixa" Then
                                If TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = "" Then
                                    If TabTabelaDBArquivo(Ind + 1).dsConteudoInformado <> "" Then
                                        cdFaixaAux = TabTabelaDBArquivo(Ind + 1).dsConteudoInformado

                                    Else
                                        cdFaixaAux = 0
                                    End If
                                Else
                                    cdFaixaAux = TabTabelaDBArquivo(Ind + 1).dsConteudoCampo
                                End If
                                glbSQL = "SELECT cdVerbaFaixa, dsFaixa, InRetorno, InCriterioConcessao, nrCiclosAbonar,"
                                glbSQL = glbSQL & " CdAfastamento, InCriterioInicio, dtInicioFaixa, "
                                glbSQL = glbSQL & " dtFimFaixa from FaixaTempo "
                                glbSQL = glbSQL & " where CdFaixa = " & Val(cdFaixaAux)
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsFaixa) Then
                                    Exit Sub
                                End If
                                If rsFaixa.EOF Then
                                    glbItemSelect = strItemSelect
                                    locdsErro = "Código Faixa Tempo não Cadastrada!"
                                    glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                    glbTotalErros = glbTotalErros + 1
                                    glbSnapShot.Close()
                                    Exit Sub
                                End If

                                ' When the cboTabela text starts with "016", only band 3 is
                                ' accepted.
                                If Mid(cboTabela.Text, 1, 3) = "016" Then
                                    If cdFaixaAux <> 3 Then
                                        glbItemSelect = strItemSelect
                                        locdsErro = "Código Faixa invalida!"
                                        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                        glbTotalErros = glbTotalErros + 1
                                        glbSnapShot.Close()
                                        Exit Sub
                                    End If
                                End If

                                ' Checks whether this matrícula and contract already have a
                                ' movement for the band; the insert below runs only when the
                                ' result is empty.
                                glbSQL = "SELECT distinct FaixaTempo.cdFaixa, FaixaTempo.dsFaixa "
                                glbSQL = glbSQL & " FROM  MovimentoFaixaTempo, FaixaTempo "
                                glbSQL = glbSQL & " WHERE (MovimentoFaixaTempo.cdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " AND MovimentoFaixaTempo.sqContrato = " & locSqcontrato
                                glbSQL = glbSQL & " AND MovimentoFaixaTempo.cdFaixa = " & cdFaixaAux
                                glbSQL = glbSQL & ") "
                                glbSQL = glbSQL & " AND FaixaTempo.cdFaixa = MovimentoFaixaTempo.cdFaixa "

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                    Exit Sub
                                End If

                                If glbSnapShot.EOF Then
                                    ' The start and end dates are taken from FaixaTempo only when
                                    ' the band's inCriterioInicio is not "E"; otherwise dtInicio,
                                    ' dtFim and fimFaixa keep the values they already hold.
                                    If BuscaDescricao("FaixaTempo", cdFaixaAux, "cdFaixa", "inCriterioInicio", "") <> "E" Then
                                        dtInicio = rsFaixa("dtInicioFaixa").Value
                                        dtFim = rsFaixa("dtFimFaixa").Value

                                        If VB6Methods.IsDate6(rsFaixa("dtFimFaixa").Value) Then
                                            fimFaixa = rsFaixa("dtFimFaixa").Value
                                        Else
                                            fimFaixa = ""
                                        End If
                                    End If
                                    ' Dates are written as #mm/dd/yyyy# literals whatever the
                                    ' locale. dtFimApuracao and dtFimMovto both come from
                                    ' dtFimFaixa, each written as Null when it is not a date.
                                    glbSQL = "INSERT INTO MovimentoFaixaTempo ("
                                    glbSQL = glbSQL & "cdMatricula, "
                                    glbSQL = glbSQL & "sqContrato, "
                                    glbSQL = glbSQL & "cdFaixa, "
                                    glbSQL = glbSQL & "dtInicioMovto, "
                                    glbSQL = glbSQL & "dtFimApuracao, "
                                    glbSQL = glbSQL & "dtFimMovto) "
                                    glbSQL = glbSQL & "VALUES ("
                                    glbSQL = glbSQL & LoccdMatricula
                                    glbSQL = glbSQL & ", " & locSqcontrato
                                    glbSQL = glbSQL & ", " & Val(cdFaixaAux)
                                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "#"
                                    If VB6Methods.IsDate6(fimFaixa) Then
                                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(fimFaixa, "mm/dd/yyyy", 0, 0) & "#"
                                    Else
                                        glbSQL = glbSQL & ", Null"
                                    End If
                                    If VB6Methods.IsDate6(dtFim) Then
                                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(dtFim, "mm/dd/yyyy", 0, 0) & "#"
                                    Else
                                        glbSQL = glbSQL & ", Null"
                                    End If
                                    glbSQL = glbSQL & ")"
                                    ' supCreateRecordset also runs action queries; on failure
                                    ' rsFaixa is closed before leaving.
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                        rsFaixa.Close()
                                        Exit Sub
                                    End If
                                End If
                                rsFaixa.Close()
                            End If

                            ' For location fields, the file holds a cdLotacao code looked up in
                            ' the main organogram, with single quotes doubled. The value written
                            ' is the Lotacao row's cdlocal, not the file text.
                            If LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdlocalccheque" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdlocal" Then
                                locSQL = "Select * from Lotacao"
                                locSQL = locSQL & " where cdOrganograma =" & glbcdOrganogramaPrincipal 'alterado em 09/10/2014
                                locSQL = locSQL & "   and cdLotacao ='" & Replace(Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo), "'", "''") & "'"
                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                    Exit Sub
                                End If
                                glbParametro = True
                                If (Not glbSnapShot.EOF) Then
                                    varValor = glbSnapShot("cdlocal").Value
                                Else
                                    glbParametro = False
                                End If
                                glbSnapShot.Close()
                                If Not CBool(glbParametro) Then
                                    locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " " & Trim(UCase(TabTabelaDBArquivo(Ind + 1).nmCampoTraduzido)) & " Inválido = " & TabTabelaDBArquivo(Ind + 1).dsConteudoCampo
                                    locNrErro.Value = "0"
                                    locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                                    glbItemSelect = strItemSelect
                                    glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                    glbTotalErros = glbTotalErros + 1
                                    Exit Sub
                                Else
                                    ' For cdlocal, the HistoricoLotacao row of type 'L' dated
                                    ' glbDtRef is kept equal to the cdLocal that
                                    ' BuscaInformacaoFuncionario returns for this matrícula and
                                    ' contract. The row is updated when its cdLocalTransf differs
                                    ' and inserted when missing.
                                    If LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdlocal" Then
                                        varCdLocal = Val(BuscaInformacaoFuncionario(LoccdMatricula, locSqcontrato, "cdLocal"))
                                        locSQL = "Select * from HistoricoLotacao"
                                        locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
                                        locSQL = locSQL & "   and sqContrato =" & locSqcontrato
                                        locSQL = locSQL & "   and DtTransferencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                        locSQL = locSQL & "   and TpTransferencia = 'L'"
                                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                            Exit Sub
                                        End If
                                        ' Cleared so that when the row exists and already matches,
                                        ' no statement runs at the check below.
                                        locSQL = ""
                                        If Not glbSnapShot.EOF Then
                                            If glbSnapShot("cdLocalTransf").Value <> varCdLocal Then
                                                locSQL = " Update HistoricoLotacao "
                                                locSQL = locSQL & " set CdLocalTransf = " & varCdLocal
                                                locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
                                                locSQL = locSQL & "   and sqContrato =" & locSqcontrato
                                                locSQL = locSQL & "   and DtTransferencia =#" & VB6Methods.Format6(glbSnapShot("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                                                locSQL = locSQL & "   and TpTransferencia = 'L'"
                                            End If
                                        Else
                                            ' The inserted row names the same matrícula and
                                            ' contract as both source and target, uses 0 for
                                            ' admission type, dismissal type and branch, takes
                                            ' glbCdEmpresa as the company and inTransferencia "O".
                                            locSQL = "INSERT INTO HistoricoLotacao ("
                                            locSQL = locSQL & "CdMatricula, "
                                            locSQL = locSQL & "sqContrato, "
                                            locSQL = locSQL & "dtTransferencia, "
                                            locSQL = locSQL & "TpTransferencia, "
                                            locSQL = locSQL & "CdMatriculaTransf, "
                                            locSQL = locSQL & "SqContratoTransf, "
                                            locSQL = locSQL & "CdTipoAdmissao, "
                                            locSQL = locSQL & "CdTipoDesligamento, "
                                            locSQL = locSQL & "CdEmpresaTransf, "
                                            locSQL = locSQL & "cdFilialTransf, "
                                            locSQL = locSQL & "cdLocalTransf, "
                                            locSQL = locSQL & "inTransferencia) "
                                            locSQL = locSQL & " VALUES ("
                                            locSQL = locSQL & LoccdMatricula
                                            locSQL = locSQL & ", " & locSqcontrato
                                            locSQL = locSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                            locSQL = locSQL & ", """ & supDuplicaAspas("L") & """"
                                            locSQL = locSQL & ", " & LoccdMatricula
                                            locSQL = locSQL & ", " & locSqcontrato
                                            locSQL = locSQL & ", 0"
                                            locSQL = locSQL & ", 0"
                                            locSQL = locSQL & ", " & glbCdEmpresa
                                            locSQL = locSQL & ", 0"
                                            locSQL = locSQL & ", " & varCdLocal
                                            locSQL = locSQL & ", """ & supDuplicaAspas("O") & """"
                                            locSQL = locSQL & ")"
                                        End If
                                        If locSQL <> "" Then
                                            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                Exit Sub
                                            End If
                                        End If
                                        'GRAVAR LOG da tabela HistoricoLotacao
                                        locSQL = "Select * from HistoricoLotacao"
                                        locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
                                        locSQL = locSQL & " and sqContrato =" & locSqcontrato
                                        locSQL = locSQL & " and DtTransferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                        locSQL = locSQL & " and TpTransferencia = 'L'"
                                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpHistoricoLotacao) Then
                                            Exit Sub
                                        End If
                                        If Not snpHistoricoLotacao.EOF Then
                                            GravaHistoricoLotacaoLOG(snpHistoricoLotacao, 4)
                                        End If
                                        snpHistoricoLotacao.Close()
                                        ' Closes the HistoricoLotacao lookup made a few lines
                                        ' above, which is still held in glbSnapShot.
                                        glbSnapShot.Close()
                                    End If
                                End If
                            Else
                                ' Other code 4 fields are converted with CInt, so a non-numeric
                                ' value goes to Trata_Erro_New.
                                varValor = CInt(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                            End If

                        ' Codes 5 and 6 are converted with CDec and CDbl, which read the decimal
                        ' separator according to the system locale.
                        Case 5
                            varValor = CDec(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)

                        Case 6
                            varValor = CDbl(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)

                        ' Code 8 dates. When txtinDelimitadorData holds a delimiter, a 7-character
                        ' value is month and year and gets "01" and the delimiter in front: with
                        ' "/", "03/2020" becomes "01/03/2020" before DateValue. "00/0000" becomes
                        ' null and a year of 1900 or earlier rejects the record.
                        Case 8
                            If txtinDelimitadorData.Text <> " " Then
                                If VB6Methods.Len6(Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)) = 7 Then
                                    If Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) = "" Then
                                        varValor = "null"
                                    ElseIf TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = "00/0000" Then
                                        varValor = "null"
                                    Else
                                        varValor = "#" & VB6Methods.Format6(DateValue("01" & txtinDelimitadorData.Text & TabTabelaDBArquivo(Ind + 1).dsConteudoCampo), "mm/dd/yyyy", 0, 0) & "#"
                                        If Year(DateValue("01" & txtinDelimitadorData.Text & TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)) <= 1900 Then
                                            locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Data Inválida => " & varValor
                                            locNrErro.Value = "0"
                                            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                                            glbItemSelect = strItemSelect
                                            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                            VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                            glbTotalErros = glbTotalErros + 1
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    If Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) = "" Then
                                        varValor = "null"
                                    ElseIf TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = "00/00/0000" Then
                                        varValor = "null"
                                    Else
                                        varValor = "#" & VB6Methods.Format6(DateValue(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo), "mm/dd/yyyy", 0, 0) & "#"
                                        If Year(DateValue(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)) <= 1900 Then
                                            locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Data Inválida => " & varValor
                                            locNrErro.Value = "0"
                                            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                                            glbItemSelect = strItemSelect
                                            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                            VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                            glbTotalErros = glbTotalErros + 1
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            Else
                                If VB6Methods.Len6(Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)) = 6 Then
                                    If Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) = "" Then
                                        varValor = "null"
                                    ElseIf TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = "000000" Then
                                        varValor = "null"
                                    Else
                                        varValor = "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01/" & TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, "@@/@@@@", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                                        If Year(DateValue(VB6Methods.Format6("01/" & TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, "@@/@@@@", 0, 0))) <= 1900 Then
                                            locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Data Inválida => " & varValor
                                            locNrErro.Value = "0"
                                            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                                            glbItemSelect = strItemSelect
                                            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                            VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                            glbTotalErros = glbTotalErros + 1
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    If Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) = "" Then
                                        varValor = "null"
                                    ElseIf TabTabelaDBArquivo(Ind + 1).dsConteudoCampo = "00000000" Then
                                        varValor = "null"
                                    Else
                                        varValor = "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, "@@/@@/@@@@", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                                        If Year(DateValue(VB6Methods.Format6(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, "@@/@@/@@@@", 0, 0))) <= 1900 Then
                                            locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Data Inválida => " & varValor
                                            locNrErro.Value = "0"
                                            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                                            glbItemSelect = strItemSelect
                                            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                            VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                            glbTotalErros = glbTotalErros + 1
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            End If

                            ' The termination date is also kept as its own literal and flagged, so
                            ' the final Funcionario statement can also set dtCalcRescisao to it; a
                            ' value that is not a date becomes null.
                            If UCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "DTRESCISAO" Then
                                If Not VB6Methods.IsDate6(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) Then
                                    strDtRescisao = "null"
                                Else
                                    strDtRescisao = "#" & VB6Methods.Format6(DateValue(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo), "mm/dd/yyyy", 0, 0) & "#"
                                End If
                                intDtCalcRescisao = True
                            End If

                            ' The event date literal is kept for the EventoFuncional lookup and
                            ' overwrite query; an unparseable value becomes null.
                            If UCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "DTEVENTOOCORRENCIA" Then
                                If Not VB6Methods.IsDate6(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) Then
                                    strDtEventoOcorrencia = "null"
                                Else
                                    strDtEventoOcorrencia = "#" & VB6Methods.Format6(DateValue(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo), "mm/dd/yyyy", 0, 0) & "#"
                                End If
                            End If

                            ' A period start must have a HistoricoFaixaTempo row for this
                            ' employee, contract, cdFaixaAux and the date literal just built in
                            ' varValor; tables whose cboTabela text starts with "016" skip the
                            ' check.
                            If UCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "DTINICIOPERIODO" Then
                                glbSQL = "Select * from HistoricoFaixaTempo"
                                glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                                glbSQL = glbSQL & "  and  sqContrato =" & locSqcontrato
                                glbSQL = glbSQL & "  and cdFaixa = " & cdFaixaAux
                                glbSQL = glbSQL & "  and dtInicioPeriodo = " & varValor
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                    Exit Sub
                                End If
                                If Mid(cboTabela.Text, 1, 3) <> "016" Then
                                    If glbSnapShot.EOF Then
                                        locdsErro = " DtInicioPeriodo Não existe Histórico Faixa tempo para está faixa e início de período!"
                                        glbItemSelect = strItemSelect
                                        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                    End If
                                End If
                            End If

                            ' Marks the record so a Funcionario statement also sets InConcurso =
                            ' 'S'.
                            If UCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "DTCONCURSO" Then
                                intconcurso = True
                            End If
                        ' Code 7: nrinscricaofundoprev is zero-padded to 15 digits and cdpessoa is
                        ' kept as a number. The listed identifier columns and any value with a
                        ' comma pass through supConverteNumeroFormatoAmericano unscaled; the other
                        ' branches scale by 100.
                        Case 7
                            If LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "nrinscricaofundoprev" Then
                                varValor = VB6Methods.Format6(CDbl(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo), "000000000000000", 0, 0)
                            ElseIf LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdpessoa" Then
                                varValor = CDbl(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                                cdPessoa = CDbl(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                            ElseIf LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "nrcartaovaletransp" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "nrconcurso" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdcep" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "nrcpf" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdlogradouro" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cddidade" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdmunicipio" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "nrtituloeleitoral" Then
                                varValor = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo))
                            ElseIf InStr(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, ",") > 0 Then
                                varValor = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo))
                            ElseIf InStr(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, ".") > 0 Then
                                varValor = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, ".") - 1) & Mid(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, ".") + 1, 2)) / 100)
                            ElseIf InStr(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, ":") > 0 Then
                                varValor = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, ":") - 1) & Mid(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo, ":") + 1, 2)) / 100)
                            Else
                                varValor = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) / 100)
                            End If

                    End Select

                    ' The literal is appended to the value list and stored in typAuxiliar. If the
                    ' column is a key column, matched by name ignoring case, "col = literal and "
                    ' is added to the lookup WHERE clause.
                    strRegistro = strRegistro & varValor & ","

                    typAuxiliar(Ind + 1).campo1 = varValor
                    For Ind1 = 1 To VB6ArrayMethods.UBound6(typAlimentaTab, 1)
                        If UCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = UCase(typAlimentaTab(Ind1).campo1) Then
                            strcampos1 = strcampos1 & TabTabelaDBArquivo(Ind + 1).nmCampo & " = " & varValor & " and "
                        End If
                    Next
                End If

            End If
        Next

        ' Cheque bank and agency must exist together in Agencia when either is nonzero; a missing
        ' part is queried as 0, so bank 341 with no agency looks up agency 0.
        If varChequeBan > 0 Or varChequeAge > 0 Then
            glbSQL = "Select * from Agencia "
            glbSQL = glbSQL & " where nrBanco =" & varChequeBan
            glbSQL = glbSQL & "   and nrAgencia =" & varChequeAge
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                GoTo Trata_Erro_New
            End If
            If glbSnapShot.EOF Then
                locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Banco/Agência Cheque não Cadastrada " & varChequeBan & "/" & varChequeAge
                locNrErro.Value = "0"
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = strItemSelect
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()
        End If

        ' Same check for the checking-account bank and agency.
        If varContaCorr1 > 0 Or varContaCorr2 > 0 Then
            glbSQL = "Select * from Agencia "
            glbSQL = glbSQL & " where nrBanco =" & varContaCorr1
            glbSQL = glbSQL & "   and nrAgencia =" & varContaCorr2
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                GoTo Trata_Erro_New
            End If
            If glbSnapShot.EOF Then
                locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Banco/Agência Conta Corr. não Cadastrada " & varContaCorr1 & "/" & varContaCorr2
                locNrErro.Value = "0"
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = strItemSelect
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()
        End If
        '-----Inclusão em 15/05/2011
        If snpIntegridade.RecordCount > 0 Then
            snpIntegridade.MoveFirst()
            Do While Not snpIntegridade.EOF
                ' The target part after ">>" is both the query's table, cut at "(", and
                ' strItemSelect, which labels any error line from here on.
                glbSQL = "Select * from " & Mid(snpIntegridade("dsRelIntegridade").Value, InStr(snpIntegridade("dsRelIntegridade").Value, ">>") + 2, VB6Methods.Len6(CStr(snpIntegridade("dsRelIntegridade").Value)))
                strItemSelect = Mid(snpIntegridade("dsRelIntegridade").Value, InStr(snpIntegridade("dsRelIntegridade").Value, ">>") + 2, VB6Methods.Len6(CStr(snpIntegridade("dsRelIntegridade").Value)))
                glbSQL = Mid(glbSQL, 1, InStr(glbSQL, "(") - 1)
                ExtraeCamposFonte(Mid(snpIntegridade("dsRelIntegridade").Value, InStr(snpIntegridade("dsRelIntegridade").Value, "(") + 1, InStr(snpIntegridade("dsRelIntegridade").Value, ")") - 2))
                glbItemSelect = Mid(snpIntegridade("dsRelIntegridade").Value, InStr(snpIntegridade("dsRelIntegridade").Value, ">>") + 1, VB6Methods.Len6(CStr(snpIntegridade("dsRelIntegridade").Value)))
                ExtraeCamposAlvo(Mid(glbItemSelect, InStr(glbItemSelect, "(") + 1, InStr(glbItemSelect, ")") - 1))
                glbSQL = glbSQL & " where "
                ' Source and target columns are paired by position. Each source column that
                ' matches a field whose literal is not blank, "0" or a quoted space adds "target =
                ' value and " to the query.
                For Ind = 0 To VB6ArrayMethods.UBound6(LocCamposFonte, 1) - 1
                    For Ind1 = 0 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                        If LCase(LocCamposFonte(Ind).campo1) = LCase(TabTabelaDBArquivo(Ind1).nmCampo) AndAlso (Trim(typAuxiliar(Ind1).campo1) <> "" And Trim(typAuxiliar(Ind1).campo1) <> "0" And Trim(typAuxiliar(Ind1).campo1) <> """ """) Then
                            glbSQL = glbSQL & LocCamposAlvo(Ind) & " = " & TrataNulo(typAuxiliar(Ind1).campo1, "S") & " and "
                        End If
                    Next
                Next
                ' If no source value qualified, the query still ends in "where " and the rule is
                ' not checked. Otherwise the trailing "and " is cut: "... where c = 5 and "
                ' becomes "... where c = 5 ".
                If Mid(glbSQL, VB6Methods.Len6(glbSQL) - 5) <> "where " Then 'Teste inserido em 20/05/2011 para nos casos que a tabela de integridade não
                    glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 4) 'possui os campos informado com condição de retirar e corrigido os Ifs para "Exit For"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        GoTo Trata_Erro_New
                    End If
                    If glbSnapShot.EOF Then

                        ' When cdNivel is 0 and the InStr test returns 0, a missing target row
                        ' does not reject the record and the loop moves on to the next rule.
                        If cdNivel = 0 AndAlso InStr(LCase(strItemSelect), "EventoOcorrenciaNivel") = 0 Then
                            GoTo ProxRegistro
                        End If
                        If LoccdMatricula > 0 Then
                            locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Erro Integridade"
                        Else
                            locdsErro = "Erro Integridade "

                        End If
                        locNrErro.Value = "0"
                        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                        glbItemSelect = strItemSelect
                        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                        glbTotalErros = glbTotalErros + 1
                        Exit Sub
                    End If

                    ' When the target is a Funcionario rule, the first value in strRegistro is
                    ' replaced by the matched cdPessoa, whatever column comes first. For example
                    ' "0,123,..." becomes "<cdPessoa>,123,..."; cdPessoa is updated too.
                    If InStr(LCase(strItemSelect), "funcionario") > 0 Then
                        strRegistro = glbSnapShot("cdPessoa").Value & "," & Mid(strRegistro, InStr(strRegistro, ",") + 1, VB6Methods.Len6(strRegistro))
                        cdPessoa = glbSnapShot("cdPessoa").Value

                    End If
                    glbSnapShot.Close()
                End If
ProxRegistro:
                snpIntegridade.MoveNext()
            Loop
        End If

        ' locPassou is not cleared in this method, so the overwrite question is asked at most once
        ' while it stays True. locSubstitui is cleared at the start of every call, so the answer
        ' takes effect in the call that asks it.
        If locTabela = "EventoFuncional" Then
            If locPassou = False Then
                glbSQL = "Select * from EventoFuncional"
                glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                glbSQL = glbSQL & "  and  sqContrato =" & locSqcontrato
                glbSQL = glbSQL & "  and  cdPessoa =" & cdPessoa
                glbSQL = glbSQL & "  and  cdEvento =" & cdEvento
                glbSQL = glbSQL & "  and  cdNivel =" & cdNivel
                glbSQL = glbSQL & "  and dtEventoOcorrencia = " & strDtEventoOcorrencia
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    GoTo Trata_Erro_New
                End If

                If Not glbSnapShot.EOF Then
                    If supFMsgBox("Evento(s) já cadastrado(s), deseja sobrepor todas as ocorrências? ", vbQuestion + vbYesNo + vbDefaultButton1, 0) = vbYes Then
                        locSubstitui = True
                    Else
                        locSubstitui = False
                    End If
                    locPassou = True
                End If
            End If

            ' Overwrite mode: the key list is read again without cdocorrencia, and the lookup is
            ' rebuilt on matrícula, contract, event, person and event date. An existing row then
            ' takes the update branch instead of the insert.
            If locSubstitui Then
                ProcuraIndices()
                glbItemSelect = Mid(glbItemSelect, 2, VB6Methods.Len6(glbItemSelect))

                ReDim Preserve typAlimentaTab(0)
                Do While glbItemSelect <> ""
                    If locTabela = "EventoFuncional" Then
                        ReDim Preserve typAlimentaTab(VB6ArrayMethods.UBound6(typAlimentaTab, 1) + 1)
                        strOcorrencia = RetiraRetorno()
                        If LCase(strOcorrencia) <> "cdocorrencia" Then
                            typAlimentaTab(VB6ArrayMethods.UBound6(typAlimentaTab, 1)).campo1 = strOcorrencia
                        End If
                    Else
                        ReDim Preserve typAlimentaTab(VB6ArrayMethods.UBound6(typAlimentaTab, 1) + 1)
                        typAlimentaTab(VB6ArrayMethods.UBound6(typAlimentaTab, 1)).campo1 = RetiraRetorno()
                    End If
                Loop
                If VB6ArrayMethods.UBound6(typAlimentaTab, 1) > 0 Then
                    strcampos1 = "Select * from EventoFuncional"
                    strcampos1 = strcampos1 & " where cdMatricula =" & LoccdMatricula 'Alterado em 11/09/2012
                    strcampos1 = strcampos1 & "  and  sqContrato =" & locSqcontrato
                    strcampos1 = strcampos1 & "  and  cdEvento =" & cdEvento
                    strcampos1 = strcampos1 & "  and  cdPessoa =" & cdPessoa
                    strcampos1 = strcampos1 & "  and dtEventoOcorrencia = " & strDtEventoOcorrencia
                Else
                    GoTo Inclui
                End If
            Else
                ' Normal key lookup: the final "and " is cut from the WHERE clause built during
                ' conversion. Without key columns the record goes straight to the insert at
                ' Inclui.
                If VB6ArrayMethods.UBound6(typAlimentaTab, 1) > 0 Then
                    If Trim(strcampos1) <> "" Then
                        strcampos1 = Mid(strcampos1, 1, VB6Methods.Len6(strcampos1) - 4)
                    Else
                        strcampos1 = Mid(strcampos1, 1, VB6Methods.Len6(strcampos1) - 7)
                    End If
                Else
                    GoTo Inclui
                End If
            End If

        Else
            If VB6ArrayMethods.UBound6(typAlimentaTab, 1) > 0 Then
                If Trim(strcampos1) <> "" Then
                    strcampos1 = Mid(strcampos1, 1, VB6Methods.Len6(strcampos1) - 4)
                Else
                    strcampos1 = Mid(strcampos1, 1, VB6Methods.Len6(strcampos1) - 7)
                End If
            Else
                GoTo Inclui
            End If
        End If
        ' Looks up the existing row by key; a row found leads to an update and none leads to an
        ' insert. For Pessoa this result stays in glbSnapShot and supplies cdPessoa for the final
        ' statement.
        If Not supCreateRecordset(strcampos1, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            GoTo Trata_Erro_New
        End If

        If Not glbSnapShot.EOF Then
            glbSQL = "update " & locTabela
            glbSQL = glbSQL & " set "
            For Ind = 0 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) - 1
                If Trim(TabTabelaDBArquivo(Ind + 1).dsConteudoCampo) <> "" Then
                    ' glbItemSelect is reused as a flag: key columns, and the address columns for
                    ' Pessoa, are marked so they stay out of the SET list. Every other non-blank
                    ' field adds "col = literal,".
                    glbItemSelect = False
                    For Ind1 = 1 To VB6ArrayMethods.UBound6(typAlimentaTab, 1)
                        If UCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = UCase(typAlimentaTab(Ind1).campo1) Then
                            glbItemSelect = True
                            Exit For
                        End If
                    Next
                    If Mid(cboTabela.Text, InStr(cboTabela.Text, "-") + 1, 30) = "Pessoa" AndAlso (LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdcep" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdmunicipio" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdpais" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdlogradouro" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "nrsegmento" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cdbairro" Or LCase(TabTabelaDBArquivo(Ind + 1).nmCampo) = "cduf") Then
                        glbItemSelect = True
                    End If
                    If Not glbItemSelect Then
                        glbSQL = glbSQL & TabTabelaDBArquivo(Ind + 1).nmCampo & " = " & typAuxiliar(Ind + 1).campo1 & ","
                    End If
                End If
            Next
            ' The trailing comma is dropped and the WHERE clause from the lookup is appended:
            ' "update T set a = 1,b = 2," becomes "update T set a = 1,b = 2 where k = 5 ".
            If VB6ArrayMethods.UBound6(typAlimentaTab, 1) > 0 Then
                glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1) & " " & Mid(strcampos1, InStr(strcampos1, "where"), VB6Methods.Len6(strcampos1))
            End If
        Else
' Reached when no row matched or when there are no key columns. Funcionario rows are never
' inserted here and the record is logged instead.
Inclui:
            If locTabela = "Funcionario" Then
                '28/05/2009 Não permitir incluir funcionário que não exista
                locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Matrícula não Cadastrada"
                locNrErro.Value = "0"
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = strItemSelect
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                Exit Sub
            End If
            ' The insert uses the collected column and value lists with their trailing commas
            ' removed, into the table named in cboTabela after "-".
            glbSQL = "Insert Into " & Mid(cboTabela.Text, InStr(cboTabela.Text, "-") + 1, 30) & "("
            glbSQL = glbSQL & Mid(strcampos, 1, VB6Methods.Len6(strcampos) - 1) & ")"
            glbSQL = glbSQL & " values (" & Mid(strRegistro, 1, VB6Methods.Len6(strRegistro) - 1) & ")"
        End If

        ' For Funcionario the statement is always an update with a WHERE clause, since Inclui
        ' rejects Funcionario. The extra assignments are spliced in before WHERE: "set a = 1 where
        ' k = 2" becomes "set a = 1, InConcurso = 'S' where k = 2".
        If Mid(cboTabela.Text, InStr(cboTabela.Text, "-") + 1, 30) <> "Pessoa" Then
            If intconcurso And (locTabela = "Funcionario") Then
                glbSQL = Mid(glbSQL, 1, InStr(UCase(glbSQL), "WHERE") - 1) & ", InConcurso = 'S' " & Mid(glbSQL, InStr(glbSQL, "where"))
            End If
            If intDtCalcRescisao And (locTabela = "Funcionario") Then
                glbSQL = Mid(glbSQL, 1, InStr(UCase(glbSQL), "WHERE") - 1) & ", dtCalcRescisao = " & strDtRescisao & " " & Mid(glbSQL, InStr(glbSQL, "where"))
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                If locTabela = "EventoFuncional" Then
                    ' For EventoFuncional, error 3146 is logged as an existing record followed by
                    ' a dump of every field as "name = content" and a blank line. Any other error
                    ' number goes to Trata_Erro_New.
                    If Err.Number <> 3146 Then
                        GoTo Trata_Erro_New
                    End If
                    locdsErro = "Matric. = " & LoccdMatricula & "/" & locSqcontrato & " Registro já Existente"
                    locNrErro.Value = "0"
                    locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                    glbItemSelect = strItemSelect
                    glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                    glbTotalErros = glbTotalErros + 1
                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " Conteúdo do Registro")
                    For Ind = 0 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) - 1
                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, TabTabelaDBArquivo(Ind + 1).nmCampoTraduzido & " = " & TabTabelaDBArquivo(Ind + 1).dsConteudoCampo)
                    Next
                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
                    Exit Sub
                End If
                ' A failed write for any other table goes to Trata_Erro, which logs it and marks
                ' the process as cancelled.
                GoTo Trata_Erro
            End If
        Else
            ' For Pessoa, the SET part is kept and the WHERE clause is replaced by the cdPessoa of
            ' the row found by the key lookup, so the update targets that person.
            glbSQL = "update Pessoa " & Mid(glbSQL, InStr(glbSQL, "set"), VB6Methods.Len6(glbSQL))
            glbSQL = Mid(glbSQL, 1, InStr(glbSQL, "where") - 1) & " where cdPessoa =" & glbSnapShot("cdPessoa").Value
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                ' A failed Pessoa update goes on to Tratamento without an error line.
                GoTo Tratamento
            End If

        End If
        GoTo Tratamento
' Logs the failed write with its error number; a message containing "violada" is reported as a
' duplicate record. locProcessoCancelado is set to -1, and for every table except
' IndicadorFuncionalFuncionario the method ends here.
Trata_Erro:
        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        locNrErro.Value = VB6Methods.Str6(Err.Number)
        If InStr(ErrorToString(), "violada") > 0 Then
            locdsErro = "Registro Duplo"
        Else
            locdsErro = ErrorToString()
        End If
        ' The item column here is 30 spaces followed by three, not the six used by the validation
        ' error lines.
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locdsErro)
        glbTotalErros = glbTotalErros + 1
        locProcessoCancelado = -1
        glbSnapShot.Close()
        If locTabela <> "IndicadorFuncionalFuncionario" Then
            Exit Sub
        End If
' Reached after the main write or after a logged failure. For IndicadorFuncionalFuncionario, a
' history row with the same columns and values plus dtInicio = glbDtRef is always attempted.
Tratamento:
        If locTabela = "IndicadorFuncionalFuncionario" Then
            glbSQL = "Insert Into HistoricoIndicadorFuncional ("
            glbSQL = glbSQL & Mid(strcampos, 1, VB6Methods.Len6(strcampos) - 1) & ",dtInicio )"
            glbSQL = glbSQL & " values (" & Mid(strRegistro, 1, VB6Methods.Len6(strRegistro) - 1)
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                If InStr(ErrorToString(), "violada") > 0 Then
                    locdsErro = "Registro Duplo"
                Else
                    locdsErro = ErrorToString()
                End If

                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locdsErro)
            End If
            ' Once the process is cancelled, the indicator path stops before the address routines.
            If locProcessoCancelado Then
                Exit Sub
            End If
        End If
FimTab:
        ' With key columns the lookup at the key query left glbSnapShot open, and it is closed
        ' here; without them no lookup ran.
        If VB6ArrayMethods.UBound6(typAlimentaTab, 1) > 0 Then
            glbSnapShot.Close()
        End If

        ' A neighbourhood name taken out of the record earlier is passed to
        ' AlimentaTabelaEnderecoPessoa.
        If Trim(LocBairro) <> "" Then
            AlimentaTabelaEnderecoPessoa(LocBairro)
        End If

        ' AlimentaTabelaEnderecoPessoa2 runs when any address value captured in the field loop is
        ' set, including a municipality or country code found in ArrayMunicipio.
        If loccdMunicipio > 0 Or Trim(locdsEndereco) <> "" Or Trim(LocUf) <> "" Or loccdPais > 0 Or LocCdLogradouro > 0 Or loccdBairro > 0 Or LocNrSegmento > 0 Then
            AlimentaTabelaEnderecoPessoa2()
        End If


        Exit Sub

' Logs the error with its translated text and the content and translated name of the field at Ind
' + 1, the name padded or cut to 30 characters. The method then ends without setting
' locProcessoCancelado.
Trata_Erro_New:
        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        locNrErro.Value = VB6Methods.Str6(Err.Number)
        locdsErro = supRetornaErroTraduzido(Err, True) & " => " & TabTabelaDBArquivo(Ind + 1).dsConteudoCampo
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(TabTabelaDBArquivo(Ind + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locdsErro)
        glbTotalErros = glbTotalErros + 1

    End Sub
End Class
