' Builds the FLPGO.CSV payroll file from two work tables named after the given table. The work
' tables are created and filled first. They are then joined and read in the order company,
' registration, contract, payment type and record type. After validation, each group of rows with
' the same key gets one "10" summary line with its income, discount and net totals. The group's
' own rows then follow as detail lines. The work tables are dropped only after the trailing line
' break is removed from the file; the error handler returns -99.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6FileMethods
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Class clsSicom2022
    Implements ISicomGera

    ''' <summary>
    ''' The return value starts at 0 and only the error handler changes it, to -99. So a normal run,
    ''' a validation failure, a cancel and a failed setup step all return 0, and callers must tell
    ''' them apart by other means.
    ''' </summary>
    Public Function mGeraFLPGO(parnmTabela As String) As Short

        Dim rsTabela As DAORecordset
        Dim intNumArq As Short

        Dim strConteudo As String
        Dim strConteudoAux As String

        Dim strArq As String
        Dim strChaveAnt As String
        Dim strChaveAtu As String
        Dim strChaveTop As String
        ' Holds a copy of the recordset bookmark at the start of a group, so the cursor can return
        ' there after the totals are summed.
        Dim lngPosicaoRegistro As Object
        Dim strMatrRef As String

        Dim decVlrDetRendto As Decimal
        Dim decVlrDetDescon As Decimal
        Dim decTotLiq As Decimal

        Dim TabelaTemp As String
        Dim TableTempHeader As String

        mGeraFLPGO = 0
        strConteudo = ""
        strConteudoAux = ""
        strArq = ""
        strChaveAnt = ""
        strChaveAtu = ""
        strChaveTop = ""

        intNumArq = CShort(0)

        ' Both work table names come from the parameter; for example "TAB" gives "TAB_HEADER" and
        ' "TAB_DETALHE". The same names are used to drop the tables at the end.
        TableTempHeader = parnmTabela & "_HEADER"
        TabelaTemp = parnmTabela & "_DETALHE"

        ' One generator serves the whole run and is called once per group key, not once per row.
        Dim objGeradorMatricula As New GeradorMatricula

        ' The four setup steps run in order: create the header table, create the detail table,
        ' fill the header table, fill the detail table. If any step returns False, the method
        ' exits before the error handler is set and before any file is touched.
        If Not mGeraFLPGO_CriaTabela_Header(TableTempHeader) Then
            Exit Function
        End If

        If Not mGeraFLPGO_CriaTabela_Detalhe(TabelaTemp) Then
            Exit Function
        End If

        If Not mGeraFLPGO_Header(parnmTabela, TableTempHeader) Then
            Exit Function
        End If

        If Not mGeraFLPGO_Detalhe(parnmTabela, TabelaTemp) Then
            Exit Function
        End If

        ' The error handler only covers the query and file writing below; failures in the setup
        ' calls above are not routed here.
        On Error GoTo Erro_mGeraArqFH101

        ' The join pairs each header row with all of its detail rows on company, registration and
        ' contract. Header columns therefore repeat on every detail row, which lets the summary
        ' line read them from any row of the group.
        strConteudo = "SELECT H.*, D.tipoRegistro as tipoRegistroDet, D.indTipoPagamento as indTipoPagamentoDet, D.codRubrica, D.descTipoRubrica, D.vlrDetalhado, D.competenciaInicioValidadeRubrica, D.competenciaFimValidadeRubrica "
        strConteudo = strConteudo & "  FROM " & NomeDatabaseGPWork & ".DBO." & TableTempHeader & " H, " & " " & NomeDatabaseGPWork & ".DBO." & TabelaTemp & " D"
        strConteudo = strConteudo & " WHERE H.cdEmpresa = D.cdEmpresa AND H.cdMatricula = D.cdMatricula AND H.Sqcontrato = D.Sqcontrato"
        ' The ORDER BY makes rows with the same company, registration, contract and payment type
        ' contiguous, which the grouping loop depends on; within a group, record type 11 sorts
        ' before 12.
        strConteudo = strConteudo & " ORDER BY H.cdEmpresa, H.cdmatricula, H.sqcontrato, D.indTipoPagamento DESC, D.tipoRegistro "

        ' The bitwise Not of the return value equals 0 only when the call returns -1 (True), so
        ' the block runs only when that happens.
        If (Not supCreateRecordset(strConteudo, CShort(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DbUseClientBatchCursor, SULibrary.modSUSQL.glbPlataforma, rsTabela)) = 0 Then
            If Not rsTabela.EOF Then
                ' Validation walks the recordset, which is why the cursor is moved back to the
                ' first row before writing.
                Critica.ValidarCamposFLPGO(rsTabela)
                ' If validation recorded any FLPGO critique, nothing is written and control goes
                ' to the shared cleanup.
                If Critica.ExisteCritica(Critica.FLPGO) Then
                    mGeraFLPGO = CShort(0)
                    GoTo Sair
                Else
                    rsTabela.MoveFirst()
                    If rsTabela.EOF Then
                        mGeraFLPGO = CShort(0)
                        rsTabela.Close()
                        Exit Function
                    End If
                End If
            End If

            strChaveAnt = ""

            ' The writer below opens in append mode, so the old file is deleted first to keep
            ' earlier output out of the new file.
            If IO.File.Exists(glfDiretorio & "\FLPGO.CSV") Then
                IO.File.Delete(glfDiretorio & "\FLPGO.CSV")
            End If

            Using w As New IO.StreamWriter(glfDiretorio & "\FLPGO.CSV", True)
                ' When the query returned no rows, the file holds a single "99" line.
                If rsTabela.EOF Then
                    strConteudoAux = "99"
                    w.WriteLine(strConteudoAux)
                End If

                Do While Not rsTabela.EOF

                    ' PercentPosition reports the cursor position, so the status text advances as
                    ' rows are consumed.
                    TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = String.Format("Aguarde... Gerando Arquivo Folha - {0:N0}%", rsTabela.PercentPosition)
                    TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
                    DoEvents6()

                    ' Cancel is checked on every row and leaves at once. The Using block still
                    ' disposes the writer, but the work tables are not dropped.
                    If glfCancelaGeracao Then
                        Exit Function
                    Else
                        DoEvents6()
                    End If

                    ' The group key is "10", then company padded to 4 digits, registration to 9,
                    ' contract to 2, then the payment type. For example, company 7, registration
                    ' 1234, contract 1 and type M give "10000700000123401M".
                    strChaveAtu = "10" & Format6(Trim(rsTabela("CdEmpresa").Value), "0000") & Format6(Trim(rsTabela("cdMatricula").Value), "000000000") & Format6(Trim(rsTabela("sqContrato").Value), "00") & rsTabela("indTipoPagamentoDet").Value
                    ' A new key means the first row of a new group, so the summary line is
                    ' produced here before that row's detail line.
                    If strChaveAtu <> strChaveAnt Then
                        strChaveAnt = strChaveAtu

                        Dim dtDataInclusao As Date = rsTabela("dtInclusao").Value
                        ' The registration reference is computed once per group and reused on the
                        ' summary line and on every detail line of the group.
                        strMatrRef = objGeradorMatricula.GerarMatricula(rsTabela("CdEmpresa").Value, rsTabela("cdMatricula").Value, rsTabela("sqContrato").Value, dtDataInclusao)

                        decVlrDetRendto = 0
                        decVlrDetDescon = 0
                        decTotLiq = 0
                        ' The bookmark is saved so the totals can be computed by scanning ahead
                        ' and the cursor can then come back.
                        lngPosicaoRegistro = CloneArray6(rsTabela.Bookmark)
                        strChaveTop = "10" & Format6(Trim(rsTabela("CdEmpresa").Value), "0000") & Format6(Trim(rsTabela("cdMatricula").Value), "000000000") & Format6(Trim(rsTabela("sqContrato").Value), "00") & rsTabela("indTipoPagamentoDet").Value

                        ' This loop sums the whole group, including rows with zero or negative
                        ' values that get no detail line later. For example, type-11 rows of 1000
                        ' and 500 and a type-12 row of 300 give 1500 income, 300 discount and 1200
                        ' net.
                        Do While Not rsTabela.EOF And strChaveAnt = strChaveTop
                            If rsTabela("tipoRegistroDet").Value = 11 Then
                                decVlrDetRendto += rsTabela("vlrDetalhado").Value
                            ElseIf rsTabela("tipoRegistroDet").Value = 12 Then
                                decVlrDetDescon += rsTabela("vlrDetalhado").Value
                            End If
                            rsTabela.MoveNext()
                            If Not rsTabela.EOF Then
                                strChaveTop = "10" & Format6(Trim(rsTabela("CdEmpresa").Value), "0000") & Format6(Trim(rsTabela("cdMatricula").Value), "000000000") & Format6(Trim(rsTabela("sqContrato").Value), "00") & rsTabela("indTipoPagamentoDet").Value
                            End If
                        Loop
                        decTotLiq = decVlrDetRendto - decVlrDetDescon
                        ' Restoring the bookmark puts the cursor back on the group's first row.
                        ' The outer loop then emits the detail lines for the same rows the totals
                        ' were summed from.
                        rsTabela.Bookmark = CloneArray6(lngPosicaoRegistro)

                        strConteudoAux = "10"
                        'Matrícula
                        strConteudoAux = strConteudoAux & ";" & strMatrRef
                        'Tipo Registro
                        strConteudoAux = strConteudoAux & ";" & "C"
                        'Indicativo de Tipo de Pagamento
                        strConteudoAux = strConteudoAux & ";" & rsTabela("indTipoPagamentoDet").Value & ";"
                        ' The extra-payment description is filled only for payment type "E"; every
                        ' other type gets a single space, so the field count stays fixed.
                        If rsTabela("indTipoPagamentoDet").Value = "E" Then
                            'Tipo de Pagamento Extra
                            strConteudoAux = strConteudoAux & rsTabela("dscTipoPagExtra").Value
                        Else
                            strConteudoAux = strConteudoAux & Space(1)
                        End If

                        'Indicador de Situação do Servidor Pensionista
                        strConteudoAux = strConteudoAux & ";" & rsTabela("indSituacaoServidorPensionista").Value
                        strConteudoAux = strConteudoAux & ";"

                        ' The situation is compared as a two-digit string, so "03" (pensioner)
                        ' matches here but an untrimmed or unpadded value would fall to Case Else.
                        Select Case rsTabela("indSituacaoServidorPensionista").Value
                            'Pensionista
                            Case 3.ToString("D2")
                                'Tipo Pensão
                                If EhIndPensionistaPrevidenciaria(rsTabela("In_pensao_nat_previdenciaria").Value) Then
                                    strConteudoAux += "1"
                                Else
                                    strConteudoAux += "2"
                                End If

                                strConteudoAux += ";"

                                'CPF Instituidor da pensão
                                strConteudoAux = strConteudoAux & Format6(Trim(rsTabela("nrCPFInstituidor").Value), "00000000000") & ";"

                                'Data de Óbito do Instituidor da pensão
                                strConteudoAux = strConteudoAux & Format6(rsTabela("datObitoInstituidor").Value, "DDMMYYYY") & ";"

                                'Tipo de Dependência
                                strConteudoAux = strConteudoAux & rsTabela("tipoDependencia").Value & ";"

                                'Descrição de Outros Tipos de Dependência
                                If Not IsNull(rsTabela("tipoDependencia").Value) Then
                                    ' The dependency description is written only for dependency
                                    ' type "11"; every other value, or null, gives a blank field.
                                    If rsTabela("tipoDependencia").Value = "11" Then
                                        'Descrição de outra Dependência
                                        strConteudoAux = strConteudoAux & rsTabela("dscDependencia").Value
                                        strConteudoAux = strConteudoAux & ";"
                                    Else
                                        strConteudoAux = strConteudoAux & Space(1) & ";"
                                    End If
                                Else
                                    strConteudoAux = strConteudoAux & Space(1) & ";"
                                End If
                            ' Non-pensioners still get the five pension fields, each a single
                            ' space, so the column positions match the pensioner layout.
                            Case Else
                                'Tipo Pensão
                                strConteudoAux = strConteudoAux & Space(1) & ";"
                                'CPF Instituidor da pensão
                                strConteudoAux = strConteudoAux & Space(1) & ";"
                                'Data de Óbito do Instituidor da pensão
                                strConteudoAux = strConteudoAux & Space(1) & ";"
                                'Tipo de Dependência
                                strConteudoAux = strConteudoAux & Space(1) & ";"
                                'Descrição de Outros Tipos de Dependência
                                strConteudoAux = strConteudoAux & Space(1) & ";"
                        End Select

                        'Afastamento Preliminar Quadro de Homologação
                        strConteudoAux &= rsTabela("optouAfastPreliminar").Value & ";"

                        'Data Afastamento Preliminar Quadro de Homologação
                        strConteudoAux &= rsTabela("datAfastPreliminar").Value & ";"

                        'Data Concessão Aposentadoria/Pensão
                        If IsDate6(rsTabela("DATCONCESSAOAPOSENTADORIAPENSAO").Value) And (Trim(rsTabela("indSituacaoServidorPensionista").Value) = 1.ToString("D2") _
                                OrElse Trim(rsTabela("indSituacaoServidorPensionista").Value) = 3.ToString("D2")) Then
                            strConteudoAux &= Format6(rsTabela("DATCONCESSAOAPOSENTADORIAPENSAO").Value, "DDMMYYYY") & ";"
                        Else
                            strConteudoAux = strConteudoAux & Space(1) & ";"
                        End If

                        ' Here the situation is converted to an integer, so "01" and "1" both
                        ' match Case 1. Case 1 and Case 2 get their fields from helper methods.
                        ' Any other value gets six blank fields, the last one without a trailing
                        ' separator, because the next step adds it.
                        Select Case CInt(Trim(rsTabela("indSituacaoServidorPensionista").Value))
                            Case 1
                                strConteudoAux &= RegraCargoInativo(rsTabela)
                            Case 2
                                strConteudoAux &= RegraCargoNaoPensionista(rsTabela)
                            Case Else
                                strConteudoAux &= Space(1) & ";"
                                strConteudoAux &= Space(1) & ";"
                                strConteudoAux &= Space(1) & ";"
                                strConteudoAux &= Space(1) & ";"
                                strConteudoAux &= Space(1) & ";"
                                strConteudoAux &= Space(1)
                        End Select

                        'Tipo de Cessao - Empresas Públicas
                        strConteudoAux &= ";"
                        ' Cession type is blank when the value is null or empty, otherwise it is
                        ' copied as is.
                        If IsNullOrEmpty(rsTabela("indCessao").Value) Then
                            strConteudoAux &= Space(1)
                        Else
                            strConteudoAux = strConteudoAux & rsTabela("indCessao").Value

                        End If

                        strConteudoAux = strConteudoAux & ";"

                        ' The workplace is written only for situations "01" and "02". It is cut to
                        ' 250 characters, trimmed, put in proper case and stripped of accents.
                        Select Case Trim(rsTabela("indSituacaoServidorPensionista").Value)
                            Case 1.ToString("D2"), 2.ToString("D2")
                                'Lotação do Servidor
                                If Not Trim(rsTabela("dscLotacao").Value) = "" Then
                                    strConteudoAux = strConteudoAux & retiraAcentuacao(StrConv(Trim(Left(rsTabela("dscLotacao").Value, 250)), vbProperCase))
                                Else
                                    strConteudoAux = strConteudoAux & Space(1)
                                End If
                            Case Else
                                strConteudoAux = strConteudoAux & Space(1)
                        End Select

                        strConteudoAux = strConteudoAux & ";"
                        'Indicação de Local de Sala de Aula
                        If IsNull(rsTabela("indSalaAula").Value) Then
                            strConteudoAux = strConteudoAux & Space(1) & ";"
                        Else
                            strConteudoAux &= rsTabela("indSalaAula").Value & ";"
                        End If

                        'Carga Horária Semanal
                        If Not Trim(rsTabela("indSituacaoServidorPensionista").Value) = 3.ToString("D2") Then
                            strConteudoAux = strConteudoAux & Format6(rsTabela("vlrCargaHorariaSemanal").Value, "00.00") & ";"
                            'Data de Efetivo Exercício
                            strConteudoAux = strConteudoAux & Format6(rsTabela("DATEFETEXERCICIO").Value, "DDMMYYYY")
                        Else
                            strConteudoAux = strConteudoAux & Space(1) & ";"
                            strConteudoAux = strConteudoAux & Space(8)
                        End If

                        'Data Comissionamento (FG)
                        strConteudoAux = strConteudoAux & ";"
                        ' The commission start date is written only when it is a valid date and
                        ' sglCargo is 2 or 3; otherwise the field is eight spaces, the width of a
                        ' DDMMYYYY date.
                        If IsDate6(rsTabela("datComissionado").Value) And (rsTabela("sglCargo").Value = 2 Or rsTabela("sglCargo").Value = 3) Then
                            strConteudoAux = strConteudoAux & Format6(rsTabela("datComissionado").Value, "DDMMYYYY")
                        Else
                            strConteudoAux = strConteudoAux & Space(8)
                        End If

                        strConteudoAux = strConteudoAux & ";"

                        'Data de Fim de Vigência da Lotação Provisória de Exercício (Exclusão)
                        If IsDate6(rsTabela("datExclusao").Value) Then
                            ' The exclusion date is considered only for situations 5 through 9.
                            If CInt(Trim(rsTabela("indSituacaoServidorPensionista").Value)) = 5 OrElse CInt(Trim(rsTabela("indSituacaoServidorPensionista").Value)) = 6 _
                                    OrElse CInt(Trim(rsTabela("indSituacaoServidorPensionista").Value)) = 7 OrElse CInt(Trim(rsTabela("indSituacaoServidorPensionista").Value)) = 8 _
                                    OrElse CInt(Trim(rsTabela("indSituacaoServidorPensionista").Value)) = 9 Then
                                ' Both dates are reduced to YYYYMM strings, so a plain string
                                ' comparison orders them by month. For example, "202403" <=
                                ' "202404" writes the date, while an exclusion in a later month
                                ' than the competence gives eight spaces.
                                If Format6(Format6(rsTabela("datExclusao").Value, "DD/MM/YYYY"), "YYYYMM") <= Format6(Format6(glfdtCompetencia, "DD/MM/YYYY"), "YYYYMM") Then
                                    strConteudoAux &= Format6(rsTabela("datExclusao").Value, "DDMMYYYY")
                                Else
                                    strConteudoAux = strConteudoAux & Space(8)
                                End If
                            Else
                                strConteudoAux = strConteudoAux & Space(8)
                            End If
                        Else
                            strConteudoAux = strConteudoAux & Space(8)
                        End If

                        strConteudoAux = strConteudoAux & ";"

                        'Data de Fim de função de Gratificada (FG)
                        If IsDate6(rsTabela("datComissionadoExclusao").Value) And (rsTabela("sglCargo").Value = 2 Or rsTabela("sglCargo").Value = 3) Then
                            strConteudoAux = strConteudoAux & Format6(rsTabela("datComissionadoExclusao").Value, "DDMMYYYY")
                        Else
                            strConteudoAux = strConteudoAux & Space(8)
                        End If

                        strConteudoAux = strConteudoAux & ";"

                        'Total Bruto 
                        strConteudoAux = strConteudoAux & Format6(decVlrDetRendto, "0.00") & ";"
                        'Total Descontos
                        strConteudoAux = strConteudoAux & Format6(decVlrDetDescon, "0.00") & ";"

                        ' The net is compared after formatting to two decimals. A negative net is
                        ' written as its absolute value with "D", and zero or a positive net is
                        ' written with "C". For example, -250.5 gives "250.50;D".
                        Select Case Format6(decTotLiq, "0.00")
                            Case 0
                                strConteudoAux = strConteudoAux & Format6(decTotLiq, "0.00") & ";"
                                strConteudoAux = strConteudoAux & "C"
                            Case Is < 0
                                strConteudoAux = strConteudoAux & Format6(decTotLiq * -1, "0.00") & ";"
                                strConteudoAux = strConteudoAux & "D"
                            Case Else
                                strConteudoAux = strConteudoAux & Format6(decTotLiq, "0.00") & ";"
                                strConteudoAux = strConteudoAux & "C"
                        End Select

                        strConteudoAux = strConteudoAux & ";"

                        ' Line breaks inside field values are removed, so each summary stays on a
                        ' single line of the file.
                        strConteudoAux = Tira_Enter(strConteudoAux)

                        w.WriteLine(strConteudoAux)
                    End If

                    'Detalhes
                    If rsTabela("vlrDetalhado").Value > 0 Then
                        ' The detail line starts with the record type (11 or 12), the payment
                        ' type, the group's registration reference and the item code padded to 4
                        ' digits.
                        strConteudoAux = rsTabela("tipoRegistroDet").Value & ";"
                        strConteudoAux &= rsTabela("indTipoPagamentoDet").Value & ";"
                        strConteudoAux = strConteudoAux & strMatrRef & ";"
                        strConteudoAux = strConteudoAux & Format6(rsTabela("codRubrica").Value, "0000") & ";"

                        ' A description is written only for certain item codes: 1099, 1299, 1899,
                        ' 6129, 9939 and 9989 under type 11, and 9222 and 9299 under type 12.
                        ' Every other combination gets a single space.
                        Select Case rsTabela("tipoRegistroDet").Value
                            Case 11
                                Select Case rsTabela("codRubrica").Value
                                    Case 1099
                                        strConteudoAux = strConteudoAux & rsTabela("descTipoRubrica").Value
                                    Case 1299
                                        strConteudoAux = strConteudoAux & rsTabela("descTipoRubrica").Value
                                    Case 1899
                                        strConteudoAux = strConteudoAux & rsTabela("descTipoRubrica").Value
                                    Case 6129
                                        strConteudoAux = strConteudoAux & rsTabela("descTipoRubrica").Value
                                    Case 9939
                                        strConteudoAux = strConteudoAux & rsTabela("descTipoRubrica").Value
                                    Case 9989
                                        strConteudoAux = strConteudoAux & rsTabela("descTipoRubrica").Value
                                    Case Else
                                        strConteudoAux = strConteudoAux & Space(1)
                                End Select
                            Case 12
                                Select Case rsTabela("codRubrica").Value
                                    Case 9222
                                        strConteudoAux = strConteudoAux & rsTabela("descTipoRubrica").Value
                                    Case 9299
                                        strConteudoAux = strConteudoAux & rsTabela("descTipoRubrica").Value
                                    Case Else
                                        strConteudoAux = strConteudoAux & Space(1)
                                End Select

                            Case Else
                                strConteudoAux = strConteudoAux & Space(1)
                        End Select

                        strConteudoAux = strConteudoAux & ";"

                        strConteudoAux = strConteudoAux & Format6(rsTabela("vlrDetalhado").Value, "0.00") & ";"

                        ' Line breaks embedded in the description are removed, so the detail stays
                        ' on a single line.
                        strConteudoAux = strConteudoAux.Replace(Environment.NewLine, "")

                        w.WriteLine(strConteudoAux)
                    End If

                    ' On the first row of a group this advances past a row that has already
                    ' produced both the summary and its detail line.
                    rsTabela.MoveNext()
                Loop

                ' Critiques raised while writing stop the run and go to cleanup. The file already
                ' written stays on disk and the work tables are kept.
                If Critica.ExisteCritica(Critica.FLPGO) Then
                    mGeraFLPGO = CShort(0)
                    GoTo Sair
                End If
            End Using

            ' The work tables are dropped, and the method returns, only when the trailing line
            ' break is removed successfully. Otherwise execution continues into the error handler
            ' below.
            If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\FLPGO.CSV") Then
                Call mGera_Deleta_Tabela_GPWork(TableTempHeader)
                Call mGera_Deleta_Tabela_GPWork(TabelaTemp)

                Exit Function
            End If
        End If

' Besides runtime errors, this label is also reached by falling through when the recordset call
' does not return -1 or the trailing line break is not removed. Every such path ends with a
' rollback, a message and -99.
Erro_mGeraArqFH101:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraFLPGO = -99

' Shared cleanup for the critique paths and the error handler. The recordset is closed only when
' the cursor is not at EOF.
Sair:
        FileClose6(intNumArq)
        If Not rsTabela.EOF Then
            rsTabela.Close()
        End If

    End Function

End Class
