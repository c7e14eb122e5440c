' Prints a report of people in Pessoa, either as a one-line-per-person list or as a full sheet per
' person, using the shared report helpers from the imported libraries. The single handler builds
' the SELECT, opens a recordset and, if rows exist, starts the report and walks the rows once. The
' simplified mode fills glbColunas and prints a detail row, while the full mode prints labelled
' sections and runs further lookups and queries per person for address and education. Global state
' such as glbSQL, glbItemSelect, glbColunas and the page flags is shared with the helper routines,
' so their call order matters.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLIB

Partial Public Class clrPessoa
Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs when OK is pressed. The option and check controls choose the column set, the row filter
    ''' and the layout. Every exit path after the recordset opens is meant to close it, but the
    ''' early Exit Sub branches inside the loop return without finishing the report.
    ''' </summary>
    Public Sub cmdOK_Click()
        Dim rec As DAORecordset
        Dim recEndereco As DAORecordset
        Dim recPosicao As DAORecordset
        Dim recFormacao As DAORecordset
        ' Reused as the text of most printed lines. Several supImprimeLinha calls print whatever
        ' it still holds from the previous assignment.
        Dim strLinha As String = ""

        Try
            ' Counts rows read, including the row on which a cancel is noticed. It is printed as
            ' the total in simplified mode.
            Dim lngQtd As Double
            Dim txt As String

            lngQtd = 0
            ' DISTINCT removes identical rows. It has an effect only on the chosen columns, so in
            ' full mode every column must match.
            locSQL = "SELECT DISTINCT "

            ' Simplified mode reads only a fixed column list: name, birth data, identity, CPF and
            ' the address keys. The full layout reads many more fields, such as nmSocial, the
            ' documents and the foreigner data, so it selects Pessoa.*.
            If optSimplificado.Value Then
                locSQL = locSQL & " Pessoa.CdPessoa, Pessoa.nmFuncionario, Pessoa.CdPaisNascimento, Pessoa.DtNascimento, Pessoa.NrIdentidade, Pessoa.NrCPF, Pessoa.SgEstadoNascimento, Pessoa.CdPais, " & _
                 "Pessoa.CdUF, Pessoa.CdMunicipio, Pessoa.CdLogradouro, Pessoa.NrSegmento FROM Pessoa "
            Else
                locSQL = locSQL & " Pessoa.* FROM Pessoa "
            End If

            ' A value of 1 limits the report to the person held in loccdPessoa. That value is
            ' concatenated straight into the SQL text, so it must be a numeric code.
            If chkEspecifico.Value = 1 Then
                locSQL = locSQL & " WHERE Pessoa.CdPessoa = " & loccdPessoa
            End If

            locSQL = locSQL & " ORDER BY Pessoa.nmFuncionario"

            ' On failure the handler just returns. Nothing has been opened or changed yet at this
            ' point.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, _
                                  glbPlataforma, rec) Then
                Exit Sub
            End If

            ' Stops early on an empty result, with a warning and the recordset closed. No report
            ' is started and the cursor is not changed.
            If rec.EOF Then
                supSMsgBox("Não foram selecionados registros.", vbExclamation)
                rec.Close()
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' If the report cannot be initialised, the loop is skipped. The code still falls
            ' through to close rec, reset the cursor and call cmdCancel_Click.
            If supInicializaRelatorio(53, "<@" & glbNomeEmpresa & "@>") Then
                ' Simplified mode prints its column header first. Full mode instead calls
                ' supMontaImprimeLinhaDetalhe once, with whatever glbColunas holds at that moment.
                If optSimplificado.Value Then
                    ImprimeCabecalho()
                Else
                    supMontaImprimeLinhaDetalhe()
                End If

                Do While Not rec.EOF

                    lngQtd = lngQtd + 1

                    ' Checked on each row, so a cancel stops the report after the current count
                    ' but before printing that row. supFinalizaRelatorio still runs.
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If

                    If optSimplificado.Value Then

                        ' The column header is printed again whenever the report helpers have set
                        ' glbSaltouPagina to -1. This keeps the header at the top of each page.
                        If glbSaltouPagina = -1 Then
                            ImprimeCabecalho()
                        End If

                        ' Columns 1, 3, 5 and 7 carry data, and the even columns hold a single
                        ' space as separators. supMontaImprimeLinhaDetalhe then prints the
                        ' assembled row.
                        glbColunas(1).dsTexto = rec!nmFuncionario.Value
                        glbColunas(2).dsTexto = " "
                        glbColunas(3).dsTexto = rec!DtNascimento.Value
                        glbColunas(4).dsTexto = " "
                        ' A null identity number becomes "". The other columns are copied without
                        ' a null check.
                        glbColunas(5).dsTexto = If(Not IsNull(rec!NrIdentidade.Value), rec!NrIdentidade.Value, "")
                        glbColunas(6).dsTexto = " "
                        ' The eleven-zero mask pads the CPF with leading zeros to eleven digits
                        ' when it is numeric. For example, 1234567890 would print as 01234567890.
                        glbColunas(7).dsTexto = Format6(rec!nrCPF.Value, "00000000000")
                        supMontaImprimeLinhaDetalhe()

                    Else

                        ' On the first person strLinha is "". On later people it holds the 100
                        ' spaces set at the end of the previous person, so this prints a blank
                        ' separator.
                        supImprimeLinha(strLinha, "")
                        strLinha = "Nome: " & rec!nmFuncionario.Value
                        supImprimeLinha(strLinha, "")
                        ' The social name line is built only when the trimmed value is not empty.
                        If Trim(rec!nmSocial.Value) <> "" Then
                            strLinha = "Nome Social: " & rec!nmSocial.Value
                        End If
                        supImprimeLinha(strLinha, "")

                        txt = "--------------"
                        supImprimeLinha(txt, "")
                        txt = "Dados Pessoais"
                        supImprimeLinha(txt, "")
                        txt = "--------------"
                        supImprimeLinha(txt, "")

                        strLinha = " Apelido: " & rec!dsApelido.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Data Nascimento: " & rec!DtNascimento.Value
                        supImprimeLinha(strLinha, "")
                        ' The result of ProcuraUF is kept in glbItemSelect. The three
                        ' supRetiraRetorno calls that follow each overwrite glbSQL, so only the
                        ' third result is used.
                        glbItemSelect = ProcuraUF(rec!cdPaisNascimento.Value, rec!SgEstadoNascimento.Value)

                        glbSQL = supRetiraRetorno()
                        glbSQL = supRetiraRetorno()
                        glbSQL = supRetiraRetorno()

                        ' Val turns the third value left in glbSQL into the numeric state
                        ' argument. If the text is not numeric, Val yields 0.
                        strLinha = " Cidade/UF Nascimento: " & LeituraMunicipio(rec!cdPaisNascimento.Value, Val(glbSQL), rec!cdCidadeNascimento.Value)
                        supImprimeLinha(strLinha, "")

                        strLinha = " Nacionalidade:  " & TrazNacionalidade(rec!cdNacionalidade.Value)
                        supImprimeLinha(strLinha, "")
                        strLinha = " Nome Pai: " & rec!nmPai.Value
                        supImprimeLinha(strLinha, "")
                        strLinha = " Nome Mãe: " & rec!nmMae.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Estado Civil: " & TrazEstadoCivil(rec!CdEstadoCivil.Value)
                        supImprimeLinha(strLinha, "")

                        strLinha = " Sexo: "
                        ' Only "F" and "M" are translated. Any other value prints the label alone.
                        Select Case rec!tpSexo.Value
                            Case "F"
                                strLinha = strLinha & "Feminino"
                            Case "M"
                                strLinha = strLinha & "Masculino"
                        End Select
                        supImprimeLinha(strLinha, "")

                        strLinha = " Tipo Sanguíneo: " & rec!TipoSanguineo.Value
                        supImprimeLinha(strLinha, "")
                        strLinha = " Fator RH: "
                        If rec!FatorRh.Value = "P" Then
                            strLinha = strLinha & "Positivo"
                        ElseIf rec!FatorRh.Value = "N" Then
                            strLinha = strLinha & "Negativo"
                        End If
                        supImprimeLinha(strLinha, "")

                        strLinha = " Raça/Cor: "
                        ' The listed codes are mapped to colour names, and any other value prints
                        ' just a trailing space.
                        If rec!cdRacaCor.Value = "2" Then
                            strLinha = strLinha & "Branca"
                        ElseIf rec!cdRacaCor.Value = "4" Then
                            strLinha = strLinha & "Preta"
                        ElseIf rec!cdRacaCor.Value = "6" Then
                            strLinha = strLinha & "Amarela"
                        ElseIf rec!cdRacaCor.Value = "8" Then
                            strLinha = strLinha & "Parda"
                        ElseIf rec!cdRacaCor.Value = "0" Then
                            strLinha = strLinha & "Indígena"
                        ElseIf rec!cdRacaCor.Value = "9" Then
                            strLinha = strLinha & "Não Informado"
                        Else
                            strLinha = strLinha & " "
                        End If
                        supImprimeLinha(strLinha, "")

                        strLinha = " Deficiente: "

                        ' Only the value "1" prints "Sim". Null and every other value print "Não".
                        If rec!CdDeficiente.Value = "1" Then
                            strLinha = strLinha & "Sim"
                        Else
                            strLinha = strLinha & "Não"
                        End If


                        supImprimeLinha(strLinha, "")

                        supImprimeLinha(strLinha, "")

                        txt = "----------"
                        supImprimeLinha(txt, "")
                        txt = "Documentos"
                        supImprimeLinha(txt, "")
                        txt = "----------"
                        supImprimeLinha(txt, "")

                        ' Reset so the Documents section starts from an empty line buffer.
                        strLinha = ""

                        strLinha = " Nr. CPF: " & Format6(rec!nrCPF.Value, "00000000000")
                        supImprimeLinha(strLinha, "")

                        strLinha = " Nr. PIS: " & rec!NrPis.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Dt. Cadastro PIS: " & rec!DtCadastroPisPasep.Value
                        supImprimeLinha(strLinha, "")


                        strLinha = " Nr. Identidade: " & rec!NrIdentidade.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Dt. Expedição: " & rec!DtExpedicaoIdentidade.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Orgão: " & rec!NmOrgaoIdentidade.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Estado: " & rec!sgEstadoIdentidade.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = ""

                        strLinha = " Carteira Profissional: " & rec!NrCarteiraProf.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Serie: " & rec!nrseriecarteiraprof.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Sigla: " & rec!sgEstadoCarteira.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Dt. Expedicao: " & rec!DtExpedicaoCartProf.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Nr. Título Eleitoral: " & rec!NrTituloEleitoral.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Zona: " & rec!NrZonaEleitoral.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Seção: " & rec!NrSecaoEleitoral.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Carteira Reservista: " & rec!NrCarteiraReservista.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Categoria: " & rec!CategoriaReservista.Value
                        supImprimeLinha(strLinha, "")

                        strLinha = " Carteira Habilitação: " & rec!NrCarteiraHabilitacao.Value
                        supImprimeLinha(strLinha, "")

                        ' A null or empty licence validity prints a single space rather than the
                        ' raw value.
                        strLinha = " Data Validade: " & If(Not IsNullOrEmpty(rec!DtValidadeHabilitacao.Value), rec!DtValidadeHabilitacao.Value, " ")
                        supImprimeLinha(strLinha, "")

                        supImprimeLinha(strLinha, "")

                        txt = "--------"
                        supImprimeLinha(txt, "")
                        txt = "Endereço"
                        supImprimeLinha(txt, "")
                        txt = "--------"
                        supImprimeLinha(txt, "")

                        strLinha = ""

                        ' A logradouro code of 0 means the address is read from EnderecoPessoa by
                        ' person code. Otherwise it is resolved through PosicaoLogradouro. In both
                        ' branches the number, complement and city come from the Pessoa row.
                        If rec!cdLogradouro.Value = 0 Then

                            glbSQL = "SELECT * FROM EnderecoPessoa WHERE CdPessoa = " & rec!cdPessoa.Value
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, _
                                                  glbPlataforma, recEndereco) Then
                                ' Returning here skips supFinalizaRelatorio, closing rec,
                                ' resetting the cursor and cmdCancel_Click.
                                Exit Sub
                            End If

                            ' Without a matching EnderecoPessoa row, no address lines are printed,
                            ' but DDD, phone and e-mail still are.
                            If Not recEndereco.EOF Then

                                strLinha = " Endereço: " & recEndereco!DsEndereco.Value
                                supImprimeLinha(strLinha, "")

                                strLinha = " Número: " & rec!NrEndereco.Value
                                supImprimeLinha(strLinha, "")

                                strLinha = " Complemento: " & rec!DsComplLogradouro.Value
                                supImprimeLinha(strLinha, "")

                                strLinha = " Cidade/UF: " & LeituraMunicipio(rec!cdPais.Value, rec!cdUF.Value, rec!cdMunicipio.Value)
                                supImprimeLinha(strLinha, "")

                                strLinha = " Bairro: " & ProcuraBairro(rec!cdPais.Value, rec!cdUF.Value, rec!cdMunicipio.Value, recEndereco!cdBairro.Value)
                                supImprimeLinha(strLinha, "")

                                strLinha = " Cep: " & recEndereco!cdCep.Value
                                supImprimeLinha(strLinha, "")

                            End If

                        Else

                            ' Selects the street segment by the full five-part key: country, UF,
                            ' municipality, logradouro and segment number. All five values are
                            ' numeric fields concatenated into the SQL text.
                            glbSQL = "SELECT * FROM PosicaoLogradouro WHERE cdPais = " & rec!cdPais.Value & _
                                " and cdUF = " & rec!cdUF.Value & " and cdMunicipio = " & rec!cdMunicipio.Value & _
                                " and CdLogradouro = " & rec!cdLogradouro.Value & " and NrSegmento = " & rec!nrSegmento.Value
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, _
                                                  glbPlataforma, recPosicao) Then
                                Exit Sub
                            End If

                            If Not recPosicao.EOF Then

                                ' The street line joins the street-type description and the street
                                ' name, each right-trimmed, with one space between them.
                                strLinha = " Endereço: " & RTrim(ProcuraTpLogradouro(recPosicao!CdTipoLogradouro.Value)) & " " & _
                                       RTrim(ProcuraLogradouro(rec!cdPais.Value, rec!cdUF.Value, rec!cdMunicipio.Value, recPosicao!cdLogradouro.Value))
                                supImprimeLinha(strLinha, "")
                                strLinha = " Número: " & rec!NrEndereco.Value
                                supImprimeLinha(strLinha, "")
                                strLinha = " Complemento: " & rec!DsComplLogradouro.Value
                                supImprimeLinha(strLinha, "")
                                strLinha = " Cidade/UF: " & LeituraMunicipio(rec!cdPais.Value, rec!cdUF.Value, rec!cdMunicipio.Value)
                                supImprimeLinha(strLinha, "")
                                ' In this branch the neighbourhood and CEP come from the segment
                                ' row, not from the person.
                                strLinha = " Bairro: " & ProcuraBairro(rec!cdPais.Value, rec!cdUF.Value, rec!cdMunicipio.Value, recPosicao!cdBairro.Value)
                                supImprimeLinha(strLinha, "")
                                strLinha = " Cep: " & recPosicao!cdCep.Value
                                supImprimeLinha(strLinha, "")

                            End If

                        End If
                        strLinha = " DDD: " & rec!NrDDD.Value
                        supImprimeLinha(strLinha, "")
                        strLinha = " Fone: " & rec!NrFone.Value
                        supImprimeLinha(strLinha, "")
                        strLinha = " e-mail: " & rec!email.Value
                        supImprimeLinha(strLinha, "")

                        supImprimeLinha(strLinha, "")

                        txt = "--------"
                        supImprimeLinha(txt, "")
                        txt = "Formação"
                        supImprimeLinha(txt, "")
                        txt = "--------"
                        supImprimeLinha(txt, "")

                        strLinha = ""

                        ' Only the text before the first "@" in the lookup result is kept as the
                        ' occurrence code. For example, "AB@CD" gives InStr = 3, so Mid keeps two
                        ' characters, "AB".
                        strLinha = procuraInstrucaoPessoa(rec!cdPessoa.Value)
                        strLinha = Mid(strLinha, 1, InStr(strLinha, "@") - 1)
                        ' Looks up the occurrence under the instruction event. An empty result
                        ' prints the education label with no value.
                        glbItemSelect = ProcuraEventoOcorrencia(CStr(glbcdEventoInstrucao), strLinha)

                        If glbItemSelect = "" Then
                            strLinha = " Grau de Instrução: "
                        Else
                            ' The description is cut at its first "@", in the same way as the code
                            ' above.
                            strLinha = " Grau de Instrução: " & Mid(glbItemSelect, 1, InStr(glbItemSelect, "@") - 1)
                        End If
                        supImprimeLinha(strLinha, "")

                        ' Lists the person's other events whose nature is "P", excluding the
                        ' instruction event printed above. Rows are ordered by event, occurrence
                        ' and date, and each prints as "event: occurrence".
                        glbSQL = "SELECT  dsEvento, dsOcorrencia "
                        glbSQL = glbSQL & " FROM EventoFuncional, Evento , EventoOcorrencia "
                        glbSQL = glbSQL & " WHERE EventoFuncional.cdEvento = Evento.cdEvento"
                        glbSQL = glbSQL & " AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia"
                        glbSQL = glbSQL & " AND Evento.cdEvento = EventoOcorrencia.cdEvento"
                        glbSQL = glbSQL & " AND EventoFuncional.cdPessoa=" & rec!cdPessoa.Value
                        glbSQL = glbSQL & " AND EventoFuncional.cdEvento <>" & CStr(glbcdEventoInstrucao)
                        glbSQL = glbSQL & " AND Evento.inNaturezaEvento=""" & "P" & """"
                        glbSQL = glbSQL & " ORDER BY  EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, dtEventoOcorrencia;"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, _
                                              glbPlataforma, recFormacao) Then
                            Exit Sub
                        End If
                        If Not recFormacao.EOF Then

                            ' Positions at the first row before the loop, once the recordset is
                            ' known to be non-empty.
                            recFormacao.MoveFirst()

                            Do While Not recFormacao.EOF

                                strLinha = ""

                                strLinha = " " & Trim(recFormacao!dsEvento.Value) & ": " & recFormacao!dsOcorrencia.Value
                                supImprimeLinha(strLinha, "")

                                recFormacao.MoveNext()

                            Loop
                        End If


                        ' The foreigner block is printed only when DtAnoChegada holds a valid
                        ' date. Each of its lines passes Chr(34) as the second argument instead of
                        ' "".
                        If IsDate(rec!DtAnoChegada.Value) Then

                            supImprimeLinha(strLinha, Chr(34))

                            txt = "-----------------"
                            supImprimeLinha(txt, Chr(34))
                            txt = "Dados Estrangeiro"
                            supImprimeLinha(txt, Chr(34))
                            txt = "-----------------"
                            supImprimeLinha(txt, Chr(34))

                            strLinha = " Ano Chegada: " & rec!DtAnoChegada.Value
                            supImprimeLinha(strLinha, Chr(34))
                            ' A visa type of 0 builds no visa line.
                            If rec!TpVistoEstrangeiro.Value <> 0 Then
                                strLinha = " Visto: "
                                strLinha = strLinha & ObterDescricaoTpEstrangeiro(rec!TpVistoEstrangeiro.Value)
                            End If
                            supImprimeLinha(strLinha, Chr(34))

                            strLinha = " Nr. Identidade: " & rec!NrIdentidadeEstrangeiro.Value
                            supImprimeLinha(strLinha, Chr(34))

                            strLinha = " Dt. Validade: " & rec!DtValidadeIdentEstrang.Value
                            supImprimeLinha(strLinha, Chr(34))

                            strLinha = " Nr. Cart. Prof: " & rec!NrCartProfEstrangeiro.Value
                            supImprimeLinha(strLinha, Chr(34))

                            strLinha = " Serie: " & rec!NrSerieCartProfEstrang.Value
                            supImprimeLinha(strLinha, Chr(34))

                            strLinha = " Dt. Expedição: " & rec!DtExpedCartProfEstrang.Value
                            supImprimeLinha(strLinha, Chr(34))

                            strLinha = " Dt. Validade: " & rec!DtValidadeCartProfEstrang.Value
                            supImprimeLinha(strLinha, Chr(34))

                        End If

                        strLinha = String6(100, " ")
                        supImprimeLinha(strLinha, "")

                    End If

                    ' Advances to the next person. Without this, the loop would print the same row
                    ' forever.
                    rec.MoveNext()
                Loop

                ' The total is printed only for the simplified list of all people, not for a
                ' single person or for the full layout.
                If optSimplificado.Value And chkEspecifico.Value <> 1 Then
                    strLinha = "Total = " & lngQtd
                    supImprimeLinha(strLinha, "")
                End If

                ' Closes the report. This runs after a normal end and after a cancel.
                supFinalizaRelatorio()

            End If

            rec.Close()

            ' The cursor is restored only on this path. Errors jump to the Catch block, which does
            ' not reset it.
            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' Runs the Cancel handler once the report has been produced.
            cmdCancel_Click()

        Catch ex As Exception
            ' Any exception in the handler is passed as the VB Err object to the shared error
            ' routine.
            Call supTrataErro(Err)
        End Try

    End Sub

End Class
