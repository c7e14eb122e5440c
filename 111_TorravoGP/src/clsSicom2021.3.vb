Imports Torravo.GP.TceMGForms
Imports Torravo.GP.Dominio.SQL.Orm
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary.SUDialogos
Imports VBLibrary
Imports SULibrary

Partial Friend Class clsSicom2021
    Implements ISicomGera

    ''' <summary>
    ''' Returns 0 when the PESSOA validation reports problems and -99 from the error handler; -1 is
    ''' the starting value. parnmTabela names a table in the GP work database. Its columns must
    ''' match the synthetic row below in order and type, because the UNION is positional and the
    ''' outer query uses SELECT *.
    ''' </summary>
    Private Function mGeraPessoa(ByVal parnmTabela As String) As Short
        Dim snpSQL As DAORecordset
        Dim snpCSV As Short
        Dim mvlrComp As String = ""
        Dim msql As String = ""
        ' Holds the last numCPF processed, starting at "0" so the first row passes. Rows arrive
        ' sorted by numCPF, so repeated CPFs are adjacent and only the first of each run is
        ' handled.
        Dim mCPFAnterior As String = "0"
        Dim mtipoDocumeno As Short = 0
        Dim mTemAlteracao As Boolean = False
        Dim mdadosAtual As String = ""
        mGeraPessoa = -1

        On Error GoTo Trata_Erro
        '
        msql = " SELECT * FROM ("
        ' The first UNION branch turns the organisation's own empresa row into a person row with
        ' placeholder values. TpInscricao 1 maps to document type 2 and anything else maps to type
        ' 1. Because this is UNION and not UNION ALL, fully identical rows are also merged.
        msql &= " Select -1 as cdempresa, 10 as tiporegistro, -1 as cdmatricula, -1 as sqcontrato, NULL as dtInclusao, NULL as datexclusão, "
        msql &= " null as DATEFETEXERCICIO, -1 as CDDESLIGAMENTO, NULL as DATCONCESSAOAPOSENTADORIAPENSAO,"
        msql &= " -1 as CDCI, 0 as INCONTRIBUIINSS, NULL as DTFIMCONTRATO, NULL as DTCALCRESCISAO, 'A' as INDSITUACAOSERVIDORPENSIONISTA,"
        msql &= " -1 as CDFUNCAOCARGO, -1 as INDADMISSAO, -1 as NRPROCESSOJUDICIALADMISSAO,"
        msql &= " 'E' as INDSEXO, space(1) as DSCCARGO, space(1) as DSCLOTACAO, NULL as DATANASCIMENTO, nrInscricao as NUMCPF,"
        msql &= " cast(nrInscricao AS VARCHAR(20)) as NRODOCUMENTO, case when TpInscricao = 1 then 2 else 1 end as tipoDocumento,"
        msql &= " nmEmpresa As nome, 0 as cdpessoa, 0 as DEDICEXCL"
        msql &= " From empresa"
        msql &= " UNION "
        msql &= "SELECT * FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela
        msql &= " ) AS TESTE"
        ' The duplicate test in the loop depends on this ordering.
        msql &= " ORDER BY numCPF "


        If (Not supCreateRecordset(msql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordSet_Forward_Only, glbPlataforma, snpSQL)) = 0 Then
            Critica.ValidarCamposPESSOA(snpSQL)

            snpSQL.MoveFirst()
            ' Any PESSOA critique stops before the CSV is created and returns 0.
            If Critica.ExisteCritica(Critica.PESSOA) Then
                mGeraPessoa = 0
                GoTo Sair_Se_Erro_Fechado
            End If

            snpCSV = FreeFile6(0)
            FileOpen6(snpCSV, glfDiretorio & "\PESSOA.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            If Not snpSQL.EOF Then

                ' Loads the previous competence's PESSOA data for this company, which
                ' EnviaDadoParaArquivo needs to class each record as new, changed or unchanged.
                BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.PESSOA, CdEmpresa)
                Do While Not snpSQL.EOF

                    TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = String.Format("Aguarde... Gerando Arquivo Pessoa - {0:N0}%", snpSQL.PercentPosition)
                    TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()

                    If glfCancelaGeracao Then Exit Function
                    DoEvents6()
                    ' Rows of document type 2 skip the duplicate test and are always processed.
                    If mCPFAnterior <> snpSQL.Fields("numCPF").Value _
                        Or snpSQL.Fields("tipoDocumento").Value = 2 Then
                        mCPFAnterior = snpSQL.Fields("numCPF").Value

                        'Tipo do Vínculo
                        mvlrComp = "10;"

                        'Tipo do Documento
                        If Val(snpSQL.Fields("tipoDocumento").Value) = 2 Then
                            mtipoDocumeno = 2
                            mvlrComp &= "2;"
                            ' Type 2 numbers are zero-padded to 14 digits and type 1 numbers to
                            ' 11. For example, numCPF 123 becomes 00000000123 as type 1.
                            mvlrComp &= Format6(Trim(snpSQL.Fields("numCPF").Value), "00000000000000", 0, 0) & ";"
                        Else
                            mtipoDocumeno = 1
                            mvlrComp &= "1;"
                            mvlrComp &= Format6(snpSQL.Fields("numCPF").Value, "00000000000", 0, 0) & ";"
                        End If

                        'Nome
                        mvlrComp &= Left(Trim(snpSQL.Fields("nome").Value), 120) & ";"

                        ' Sex and birth date are filled only for type 1. Other types get one space
                        ' and eight spaces, so the column count stays the same.
                        If Val(snpSQL.Fields("tipoDocumento").Value) <> 2 Then
                            'Sexo
                            mvlrComp &= snpSQL.Fields("indSexo").Value & ";"

                            'Data de Nascimento
                            mvlrComp &= Format6(snpSQL.Fields("dataNascimento").Value, "ddmmyyyy", 0, 0) & ";"
                        Else

                            mvlrComp &= Space(1) & ";"
                            mvlrComp &= Space(8) & ";"
                        End If


                        ' Snapshot of the line before the status column is added. This is the text
                        ' passed to BaixaLogica and stored, so the status text never affects
                        ' change detection.
                        mdadosAtual = mvlrComp

                        ' When this returns False the line is not written, but the key is still
                        ' stored below.
                        If BaixaLogica.EnviaDadoParaArquivo(mCPFAnterior, BaixaLogica.PESSOA, mdadosAtual, CdEmpresa) = True Then

                            ' Status 1 is followed by a single space as an empty justification.
                            ' Status 2 adds text naming only the first field that differs from the
                            ' earlier data in DadosDsConteudo, checked in order: type, number,
                            ' name, sex, birth date.
                            If BaixaLogica.EhAlteracao = False Then
                                mvlrComp &= "1;"
                                mvlrComp &= " "
                            Else
                                mvlrComp &= "2;"
                                mvlrComp &= "Alteração "
                                'Pegar a Linha do Dados depois pegar o conteudo do Dados
                                If mtipoDocumeno <> BaixaLogica.DadosDsConteudo.Fields("tipoDocumento").AsInteger Then
                                    mvlrComp &= "no tipo de documento da pessoa."
                                ElseIf (snpSQL.Fields("tipoDocumento").Value = 1 And Format6(snpSQL.Fields("numCPF").Value, "00000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString) Or _
                                    (snpSQL.Fields("tipoDocumento").Value = 2 And Format6(snpSQL.Fields("numCPF").Value, "00000000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString) Then
                                    mvlrComp &= "no número do documento da pessoa."
                                ElseIf snpSQL.Fields("nome").Value <> BaixaLogica.DadosDsConteudo.Fields("nome").AsString Then
                                    mvlrComp &= "no nome da pessoa."
                                ElseIf snpSQL.Fields("indSexo").Value <> BaixaLogica.DadosDsConteudo.Fields("indSexo").AsString Then
                                    mvlrComp &= "no tipo de sexo da pessoa."

                                ElseIf Format6(snpSQL.Fields("dataNascimento").Value, "ddmmyyyy", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("dataNascimento").AsString Then
                                    mvlrComp &= "na data de nascimento da pessoa."
                                End If
                            End If

                            ' Writing any line sets mTemAlteracao, which suppresses the final 99
                            ' line.
                            FilePrintLine6(snpCSV, mvlrComp)
                            mTemAlteracao = True
                        End If


                        ' Runs for every processed key, written or not, and stores the status-free
                        ' snapshot under IdBaixaLogica for the next comparison.
                        BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.PESSOA, CdEmpresa, mCPFAnterior, mdadosAtual, 0)

                    End If

                    snpSQL.MoveNext()
                Loop

            Else
                mvlrComp = "99"
            End If

            If mTemAlteracao = False Then
                mvlrComp = "99"
                FilePrintLine6(snpCSV, mvlrComp)
            End If
            FileClose6(snpCSV)

            ' Removes the file's final line break; if that succeeds, the function exits with -1.
            If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\PESSOA.CSV") Then Exit Function


        End If


' Error handler: closes the file, calls supRollback, shows the translated error and returns -99.
Trata_Erro:
        FileClose6(snpCSV)
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraPessoa = -99
' The critique path arrives here to close the CSV handle and the recordset.
Sair_Se_Erro_Fechado:
        FileClose6(snpCSV)
        If Not snpSQL.EOF Then snpSQL.Close()
    End Function

    ''' <summary>
    ''' Returns 0 when the current competence query fails, finds no row or fails validation, and -99
    ''' from the error handler; otherwise -1. The competence is day 01 of parMes/parExercicio.
    ''' </summary>
    Public Function mGeraTEREM(ByVal parExercicio As Short, ByVal parMes As Short) As Short
        Dim snpSQL As DAORecordset
        Dim snpSQL_Cometencia As DAORecordset
        Dim snpCSV As Short
        Dim vlrComp As String = ""
        mGeraTEREM = -1

        On Error GoTo Trata_Erro

        ' Reads the previous month's competence. For example, parMes 3 and parExercicio 2021 give
        ' 01/03/2021; one month earlier is 02/01/2021 in mm/dd/yyyy between # date delimiters. The
        ' result is not checked, and a missing or empty recordset is later treated as having no
        ' earlier row.
        supConsultaSQL("Select " & _
                       " COALESCE(VL_TETOREMUNERATORIO,0) as vlrParaTeto, " & _
                       " COALESCE(NR_LEI_TETO,0) as NR_LEI_TETO," & _
                       " COALESCE(DT_PUBLICACAO_LEI,'12/31/2999') as DT_PUBLICACAO_LEI," & _
                       " COALESCE(DS_JUSTIFICATIVA,'') as DS_JUSTIFICATIVA," & _
                       " (Select NRINSCRICAO From EMPRESA Where TPINSCRICAO = 1 ) AS NRCNPJ" & _
                       " From TCMG_COMPETENCIA " & _
                       " Where DT_COMPETENCIA = #" & Format6(DateAdd6("M", -1, Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & CStr(parExercicio), "DD/MM/YYYY", 0, 0)), "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseEmpresaODBC, snpSQL_Cometencia)


        ' Same query for the current month. COALESCE replaces null teto, law number, publication
        ' date and justification with fixed defaults, so nulls in both months compare as equal.
        ' NRCNPJ comes from the empresa row with TPINSCRICAO 1.
        If Not supConsultaSQL("Select " & _
                       " COALESCE(VL_TETOREMUNERATORIO,0) as vlrParaTeto, " & _
                       " COALESCE(NR_LEI_TETO,0) as NR_LEI_TETO," & _
                       " COALESCE(DT_PUBLICACAO_LEI,'12/31/2999') as DT_PUBLICACAO_LEI," & _
                       " COALESCE(DS_JUSTIFICATIVA,'') as DS_JUSTIFICATIVA," & _
                       " (Select NRINSCRICAO From EMPRESA Where TPINSCRICAO = 1 ) AS NRCNPJ" & _
                       " From TCMG_COMPETENCIA " & _
                       " Where DT_COMPETENCIA = #" & Format6(Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & CStr(parExercicio), "DD/MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseEmpresaODBC, snpSQL) Then

            Return 0
        End If

        ' If the month has no competence row, the function returns 0 without creating a file.
        If snpSQL.EOF Then
            mGeraTEREM = 0
            snpSQL.Close()


            Exit Function
        End If


        Call Critica.ValidarCamposTEREM(snpSQL)
        If Critica.ExisteCritica(Critica.TEREM) Then
            mGeraTEREM = 0
            GoTo Sair_Se_Erro_Fechado
        End If

        Dim vlrTipoRegistro As Short
        Dim TemAlteracao As Boolean

        snpSQL.MoveFirst()
        TemAlteracao = False
        If Not snpSQL.EOF Then
            snpCSV = FreeFile6(0)
            FileOpen6(snpCSV, glfDiretorio & "\TEREM.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' With no previous-month row, the record is always sent as registro type 1.
            If snpSQL_Cometencia Is Nothing Then
                TemAlteracao = True
                vlrTipoRegistro = 1
            ElseIf snpSQL_Cometencia.EOF Then
                TemAlteracao = True
                vlrTipoRegistro = 1
            Else
                vlrTipoRegistro = 2
                ' The yyyymmdd string is compared with the number 20180101. For later competences,
                ' a change in value, law number or publication date produces a type 2 line; for
                ' earlier ones, only the value counts. For example, 01/03/2021 gives 20210301, so
                ' all three fields are compared. Changes in the justification are never detected.
                If Format6(Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & CStr(parExercicio), "DD/MM/YYYY", 0, 0), "yyyymmdd", 0, 0) > 20180101 Then
                    If snpSQL.Fields("vlrParaTeto").Value <> snpSQL_Cometencia.Fields("vlrParaTeto").Value Then
                        TemAlteracao = True
                    End If

                    If snpSQL.Fields("NR_LEI_TETO").Value <> snpSQL_Cometencia.Fields("NR_LEI_TETO").Value Then
                        TemAlteracao = True
                    End If

                    If snpSQL.Fields("DT_PUBLICACAO_LEI").Value <> snpSQL_Cometencia.Fields("DT_PUBLICACAO_LEI").Value Then
                        TemAlteracao = True
                    End If
                Else
                    If snpSQL.Fields("vlrParaTeto").Value <> snpSQL_Cometencia.Fields("vlrParaTeto").Value Then
                        TemAlteracao = True
                    End If
                End If
            End If

            If Not TemAlteracao Then
                vlrComp = "99"
            Else

                vlrComp = "10"

                'Cnpj do Órgão
                vlrComp &= ";"
                vlrComp &= Format6(snpSQL.Fields("NRCNPJ").Value, "00000000000000", 0, 0)

                'Ano e Mes de Referência
                vlrComp &= ";"

                ' The reference year-month is the literal 201901 whatever parExercicio and parMes
                ' are.
                vlrComp &= "201901"

                'Valor para Teto
                vlrComp &= ";"
                vlrComp &= Format6(snpSQL.Fields("vlrParaTeto").Value, "0.00", 0, 0)
                'Tipo Registro
                vlrComp &= ";"
                vlrComp &= CStr(vlrTipoRegistro)


                vlrComp &= ";"
                ' Start of the competence as ddmmyyyy, for example 01032021.
                vlrComp &= "01" & Format6(parMes, "00", 0, 0) & CStr(parExercicio)

                vlrComp &= ";"
                vlrComp &= Format6(snpSQL.Fields("NR_LEI_TETO").Value, "00000000", 0, 0)

                vlrComp &= ";"

                vlrComp &= Format6(snpSQL.Fields("DT_PUBLICACAO_LEI").Value, "DDMMYYYY", 0, 0)

                vlrComp &= ";"

                If vlrTipoRegistro = 2 Then
                    ' For type 2, the previous period ends the day before this competence starts:
                    ' 01/03/2021 minus one day gives 28022021. The justification is cut to 250
                    ' characters, or written as a single space when empty.
                    vlrComp &= Format6(DateAdd6("D", -1, Format6("01/" & Format6(parMes, "00", 0, 0) & "/" & CStr(parExercicio), "DD/MM/YYYY", 0, 0)), "DDMMYYYY", 0, 0)

                    vlrComp &= ";"

                    If Left(Trim(snpSQL.Fields("DS_JUSTIFICATIVA").Value), 250) = "" Then
                        vlrComp &= Space(1)
                    Else
                        vlrComp &= Left(Trim(snpSQL.Fields("DS_JUSTIFICATIVA").Value), 250)
                    End If

                    vlrComp &= ";"
                Else
                    ' Type 1 lines keep the same column count, with eight spaces for the end date
                    ' and one for the justification.
                    vlrComp &= Space(8)
                    vlrComp &= ";"
                    vlrComp &= Space(1)
                    vlrComp &= ";"
                End If

            End If

        End If


        ' Writes the single line built above: either 99 or the full record.
        FilePrintLine6(snpCSV, vlrComp)

        FileClose6(snpCSV)

        mGeraTEREM = -1


        ' If the trailing line break is removed, the recordset is closed and -1 is returned.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\TEREM.CSV") Then
            snpSQL.Close()
            Exit Function
        End If

' Error handler: calls supRollback, shows the translated error and returns -99.
Trata_Erro:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraTEREM = -99

Sair_Se_Erro_Fechado:
        FileClose6(snpCSV)

        If Not snpSQL.EOF Then snpSQL.Close()
    End Function


    ''' <summary>
    ''' The untyped parameter is taken as Object. A null value gives False; any other value is
    ''' converted to Boolean by implicit conversion.
    ''' </summary>
    Private Function EhIndPensionistaPrevidenciaria(ByVal parSitServidorPensionista) As Boolean
        If modRotinas.IsNull(parSitServidorPensionista) Then
            EhIndPensionistaPrevidenciaria = False
        Else
            EhIndPensionistaPrevidenciaria = parSitServidorPensionista
        End If
    End Function

    ''' <summary>
    ''' Builds seven semicolon-separated job fields from the current row, with no separator after
    ''' the last. The fields are: the description (cut to 120, trimmed, proper-cased and stripped of
    ''' accents, or 120 spaces) and the code padded to 6 digits or 6 spaces. Next come a
    ''' three-letter category from sglCargo and its text (only for 99), then the APO indicator or 3
    ''' spaces. Last are the requirement flag and the requirement text, each replaced by a space
    ''' when absent.
    ''' </summary>
    Private Function RegraCargoNaoPensionista(ByVal snpFLPGO As DAORecordset) As String
        If Not IsNullOrEmpty(snpFLPGO.Fields("dscCargo").Value) Then
            ' Left runs before Trim, so the result can be shorter than 120 characters.
            RegraCargoNaoPensionista &= retiraAcentuacao(StrConv(Trim(Left(snpFLPGO.Fields("dscCargo").Value, 120)), VbStrConv.ProperCase))
        Else
            RegraCargoNaoPensionista &= Space(120)
        End If
        RegraCargoNaoPensionista &= ";"

        If Not IsNull(snpFLPGO.Fields("codCargo").Value) Then
            RegraCargoNaoPensionista &= Trim(Format6(snpFLPGO.Fields("codCargo").Value, "000000", 0, 0))
        Else
            RegraCargoNaoPensionista &= Space(6)
        End If
        RegraCargoNaoPensionista &= ";"

        ' Codes 1 to 8 and 99 map to fixed abbreviations; any other value leaves this field empty
        ' between separators.
        Select Case snpFLPGO.Fields("sglCargo").Value
            Case 1 : RegraCargoNaoPensionista &= "CEF"
            Case 2 : RegraCargoNaoPensionista &= "CRA"
            Case 3 : RegraCargoNaoPensionista &= "CRR"
            Case 4 : RegraCargoNaoPensionista &= "FPU"
            Case 5 : RegraCargoNaoPensionista &= "EPU"
            Case 6 : RegraCargoNaoPensionista &= "APO"
            Case 7 : RegraCargoNaoPensionista &= "STP"
            Case 8 : RegraCargoNaoPensionista &= "MIL"
            Case 99 : RegraCargoNaoPensionista &= "OTC"
        End Select
        RegraCargoNaoPensionista &= ";"

        ' The free-text category description, up to 150 characters, is written only for code 99
        ' (OTC).
        If snpFLPGO.Fields("sglCargo").Value = 99 Then
            RegraCargoNaoPensionista &= Left(Trim(snpFLPGO.Fields("dscSiglaCargo").Value), 150)
        Else
            RegraCargoNaoPensionista &= Space(1)
        End If
        RegraCargoNaoPensionista &= ";"

        If Not IsNull(snpFLPGO.Fields("dscAPO").Value) Then
            If snpFLPGO.Fields("dscAPO").Value = "" Then
                RegraCargoNaoPensionista &= Space(3)
            Else
                RegraCargoNaoPensionista &= snpFLPGO.Fields("dscAPO").Value
            End If
        Else
            RegraCargoNaoPensionista &= Space(3)
        End If
        RegraCargoNaoPensionista &= ";"
        'Requisito do Cargo
        If IsNull(snpFLPGO.Fields("reqCargo").Value) Then
            RegraCargoNaoPensionista &= Space(1)
        Else
            RegraCargoNaoPensionista &= snpFLPGO.Fields("reqCargo").Value
        End If
        RegraCargoNaoPensionista &= ";"
        'Descrição do requisito do cargo
        If Not IsNull(snpFLPGO.Fields("dscReqCargo").Value) Then
            ' Requirement text made only of whitespace is treated like null.
            If Trim(snpFLPGO.Fields("dscReqCargo").Value) = "" Then
                RegraCargoNaoPensionista &= Space(1)
            Else
                RegraCargoNaoPensionista &= snpFLPGO.Fields("dscReqCargo").Value
            End If
        Else
            RegraCargoNaoPensionista &= Space(1)
        End If

    End Function
    ''' <summary>
    ''' Same layout and fallbacks as RegraCargoNaoPensionista, read from the Inativo-suffixed
    ''' columns of the same row. Both methods therefore return the same seven fields in the same
    ''' order.
    ''' </summary>
    Private Function RegraCargoInativo(ByVal snpFLPGO As DAORecordset) As String
        If Not IsNullOrEmpty(snpFLPGO.Fields("dscCargoInativo").Value) Then
            RegraCargoInativo &= retiraAcentuacao(StrConv(Trim(Left(snpFLPGO.Fields("dscCargoInativo").Value, 120)), VbStrConv.ProperCase))
        Else
            RegraCargoInativo &= Space(120)
        End If
        RegraCargoInativo &= ";"

        If Not IsNull(snpFLPGO.Fields("codCargoInativo").Value) Then
            RegraCargoInativo &= Trim(Format6(snpFLPGO.Fields("codCargoInativo").Value, "000000", 0, 0))
        Else
            RegraCargoInativo &= Space(6)
        End If
        RegraCargoInativo &= ";"

        ' Same category mapping: unknown codes leave the field empty.
        Select Case snpFLPGO.Fields("sglCargoInativo").Value
            Case 1 : RegraCargoInativo &= "CEF"
            Case 2 : RegraCargoInativo &= "CRA"
            Case 3 : RegraCargoInativo &= "CRR"
            Case 4 : RegraCargoInativo &= "FPU"
            Case 5 : RegraCargoInativo &= "EPU"
            Case 6 : RegraCargoInativo &= "APO"
            Case 7 : RegraCargoInativo &= "STP"
            Case 8 : RegraCargoInativo &= "MIL"
            Case 99 : RegraCargoInativo &= "OTC"
        End Select
        RegraCargoInativo &= ";"
        If snpFLPGO.Fields("sglCargoInativo").Value = 99 Then
            RegraCargoInativo &= Left(Trim(snpFLPGO.Fields("dscSiglaCargoInativo").Value), 150)
        Else
            RegraCargoInativo &= Space(1)
        End If
        RegraCargoInativo &= ";"
        'Indicador do APO
        If IsNull(snpFLPGO.Fields("dscAPOInativo").Value) Then
            RegraCargoInativo &= Space(3)
        Else
            If snpFLPGO.Fields("dscAPOInativo").Value = "" Then
                RegraCargoInativo &= Space(3)
            Else
                RegraCargoInativo &= snpFLPGO.Fields("dscAPOInativo").Value
            End If
        End If
        RegraCargoInativo &= ";"
        'Requisito do cargo
        If IsNull(snpFLPGO.Fields("reqCargoInativo").Value) Then
            RegraCargoInativo &= Space(1)
        Else
            RegraCargoInativo &= snpFLPGO.Fields("reqCargoInativo").Value
        End If
        RegraCargoInativo &= ";"
        'Descrição do requisito do cargo inativo
        If IsNull(snpFLPGO.Fields("dscReqCargoInativo").Value) Then
            RegraCargoInativo &= Space(1)
        Else
            If Trim(snpFLPGO.Fields("dscReqCargoInativo").Value) = "" Then
                RegraCargoInativo &= Space(1)
            Else
                RegraCargoInativo &= snpFLPGO.Fields("dscReqCargoInativo").Value
            End If
        End If

    End Function

End Class
