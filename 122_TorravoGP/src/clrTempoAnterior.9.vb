' Validates each edit in the prior service-time grid (trgTempoServico) and writes it into the
' matching fields of that row's LocHistoricoTempoServico entry, choosing the field by column
' index. It also keeps the container contCodFaixaTempo, which holds time-range codes tagged with
' the grid row they belong to. Date cells go through ValidarData, which returns a status and date
' pair; reportarErroData turns the status into a message. MontaContainerCodigoFaixaTempo declares
' the container's fields. CopiaContainerCodigoFaixaTempo and DeleteRegistrosLlinhaAtual act on the
' row in locLinhaAtual, while subCarregaContainerFaixas takes its row as a parameter. Errors are
' shown through subTrataErro.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrTempoAnterior
    Inherits SUControlador


    '-----------------------------------------------------------------
    Public Sub trgTempoServico_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTempoServico.CellValidate

        ' Holds a lookup result shared by several cases; it starts empty, so a case that skips its
        ' lookup stores an empty description.
        Dim locValor As String = ""
        ' When supValidaCampo rejects the grid, the sub returns before the hourglass is shown, so
        ' the pointer never needs resetting.
        If supValidaCampo(trgTempoServico) = False Then Exit Sub

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        Try
            ' Each column index maps to one or more row fields. Setting Cancel = True tells the
            ' grid to reject the typed value. Exit Select jumps straight to the Refresh below.
            Select Case col
                Case 1
                    With LocHistoricoTempoServico(Row)
                        .campo29 = Value
                    End With
                Case 2
                    With LocHistoricoTempoServico(Row)
                        ' The "De" date must be valid and not before the person's birth date. Only
                        ' when the "Até" date is also valid are the two dates compared and the day
                        ' count recomputed. Otherwise "De" is stored and campo3 keeps its old
                        ' count.
                        Dim vDtDe = ValidarData(Value)
                        ' This relies on every failure status of validacaoData ordering below
                        ' dataOK, so one comparison catches all of them.
                        If vDtDe.Item1 < validacaoData.dataOK Then
                            reportarErroData("De", vDtDe.Item1)
                            Cancel = True
                        Else
                            ' The other end of the period is read from the row, which holds what
                            ' was stored earlier, not from the grid cell.
                            Dim vDtAte = ValidarData(.campo2)
                            If vDtAte.Item1 >= validacaoData.dataOK Then
                                If vDtDe.Item2 > vDtAte.Item2 Then
                                    reportarErroData(
                                        $"Data De ({vDtDe.Item2:dd/MM/yyyy}) maior que Data Até ({vDtAte.Item2:dd/MM/yyyy}).",
                                        validacaoData.dataDeMaiorDataAte
                                    )
                                    Cancel = True
                                    Exit Select
                                Else
                                    ' The count is inclusive. For example, De 01/03/2020 and Até
                                    ' 10/03/2020 give a difference of 9 days, plus 1, so campo3
                                    ' becomes 10.
                                    .campo3 = ((vDtAte.Item2 - vDtDe.Item2).Days + 1)
                                End If
                            End If
                            .campo1 = Value

                        End If
                    End With
                Case 3
                    With LocHistoricoTempoServico(Row)
                        ' This mirrors column 2 with the roles reversed: the new "Até" value is
                        ' checked and then compared with the stored "De" in campo1.
                        Dim vDtAte = ValidarData(Value)
                        If vDtAte.Item1 < validacaoData.dataOK Then
                            reportarErroData("Até", vDtAte.Item1)
                            Cancel = True
                        Else
                            Dim vDtDe = ValidarData(.campo1)
                            If vDtDe.Item1 >= validacaoData.dataOK Then
                                If vDtDe.Item2 > vDtAte.Item2 Then
                                    reportarErroData(
                                        $"Data De ({vDtDe.Item2:dd/MM/yyyy}) maior que Data Até ({vDtAte.Item2:dd/MM/yyyy}).",
                                        validacaoData.dataDeMaiorDataAte
                                    )
                                    Cancel = True
                                    Exit Select
                                Else
                                    .campo3 = ((vDtAte.Item2 - vDtDe.Item2).Days + 1)
                                End If
                            End If
                            .campo2 = Value
                        End If
                    End With
                Case 4
                    With LocHistoricoTempoServico(Row)
                        ' When both period dates parse, the count is always recomputed from them
                        ' and the typed Value is discarded. The user can only type a count for
                        ' rows without a full period.
                        If IsDate6(.campo1) And IsDate6(.campo2) Then
                            .campo3 = CStr(DateDiff6("d", CDate6(.campo1), CDate6(.campo2), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                        Else
                            ' A zero count is rejected only when no "De" date exists. Any other
                            ' typed value is stored as it is.
                            If Value = "0" AndAlso .campo1 = "" Then
                                supSMsgBox("Número de Dias deve ser informado.", vbExclamation + vbOKOnly)
                                Cancel = True
                            Else
                                .campo3 = Value
                            End If
                        End If
                    End With
                Case 5
                    With LocHistoricoTempoServico(Row)
                        ' Clearing the registration number also clears the contract sequence, so
                        ' the two fields never refer to a stale pairing.
                        If Value = "" Then
                            .campo5 = ""
                            .campo4 = ""
                        Else
                            ' funVerificaMatricula returns a Short. Here it becomes the text "0"
                            ' when the number is non-numeric or no contract is found for the
                            ' current person.
                            locValor = funVerificaMatricula(Value)
                            If locValor = "0" Then
                                supSMsgBox("Matrícula não cadastrada.", vbExclamation + vbOKOnly)
                                Cancel = True
                            Else
                                .campo5 = locValor
                                .campo4 = Value
                                ' After a valid registration number is entered, the employment
                                ' link (campo6) is refreshed from the employee record for that
                                ' number and contract.
                                .campo6 = BuscaInformacaoFuncionario(.campo4, .campo5, "CdVinculoEmpregaticio")
                            End If
                        End If
                    End With
                Case 6
                    With LocHistoricoTempoServico(Row)
                        ' The contract sequence is only accepted when a registration number is
                        ' present. Otherwise it is forced back to empty.
                        If .campo4 <> "" Then
                            .campo5 = Value
                            .campo6 = BuscaInformacaoFuncionario(.campo4, .campo5, "CdVinculoEmpregaticio")
                        Else
                            .campo5 = ""
                        End If
                    End With
                Case 7
                    With LocHistoricoTempoServico(Row)
                        ' Val gives 0 for blank or non-numeric text, so such input is reported as
                        ' an unregistered link without any lookup.
                        If Val(Value) > 0 Then
                            ' An empty description means the code was not found. The code goes to
                            ' campo6 and its description to campo27.
                            locValor = ProcuraVinculoEmpregaticio(Value)

                            If locValor = "" Then
                                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                                Cancel = True
                            Else
                                .campo6 = Value
                                .campo27 = locValor
                            End If
                        Else
                            supSMsgBox("Vínculo não cadastrado.", vbExclamation + vbOKOnly)
                            Cancel = True
                        End If
                    End With
                Case 9
                    With LocHistoricoTempoServico(Row)
                        ' Zero or blank is accepted without a lookup. In that case campo7 takes
                        ' the value and campo25 is set to the empty locValor.
                        If Val(Value) > 0 Then
                            locValor = BuscaDescricao("AgenteNocivo", Value, "cdAgenteNocivo", "dsAgenteNocivo", "")
                            If locValor = "" Then
                                supSMsgBox("Agente Nocivo não Cadastrado.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Select
                            End If
                        End If
                        .campo7 = Value
                        .campo25 = locValor
                    End With
                Case 11
                    With LocHistoricoTempoServico(Row)
                        .campo8 = Value
                    End With
                Case 12
                    With LocHistoricoTempoServico(Row)
                        .campo9 = Value
                    End With
                Case 13
                    With LocHistoricoTempoServico(Row)
                        Value = UCase(Value)
                        ' Val turns text such as "A" into 0. The description is looked up by that
                        ' number, and an empty result rejects the cell.
                        .campo28 = BuscaDescricao("TipoEmpresa", Val(Value), "cdTipoEmpresa", "dsTipoEmpresa", "")
                        If .campo28 = "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                            Cancel = True
                        Else
                            If Val(Value) > 0 And .campo28 = "" Then
                                supSMsgBox("Tipo de Empresa inválido.", vbExclamation + vbOKOnly)
                                Cancel = True
                            Else
                                .campo10 = Value
                            End If
                        End If
                    End With
                Case 15
                    With LocHistoricoTempoServico(Row)

                        ' Blank is rejected. "0" is also refused when campo30 marks the period as
                        ' already used in a service-time count.
                        If Trim(Value) = "" Then
                            supSMsgBox("Faixa Tempo: Informe Sim ou Não.", vbExclamation + vbOKOnly)
                            Cancel = True
                        ElseIf .campo30 = True And Value = "0" Then
                            supSMsgBox("O período de Tempo Anterior foi Utilizado para contagem de Tempo de Serviço.",
                               vbExclamation + vbOKOnly)
                            Cancel = True
                        Else
                            .campo12 = Value
                            ' Column 16 is editable only while this flag is not "0".
                            ' HabilitaColunas uses the same column with an "S" flag.
                            trgTempoServico.Column(16).Editable = If(.campo12 <> "0", True, False)
                        End If
                    End With

                Case 17
                    With LocHistoricoTempoServico(Row)
                        .campo13 = Value
                    End With

                Case 18
                    With LocHistoricoTempoServico(Row)
                        ' campo17 holds the document type and campo18 the document number. A new
                        ' type, or an empty number, resets the number to the all-zero mask for
                        ' that type: CNPJ, CPF or a 14-digit default.
                        If Len6(.campo18) = 0 Or (Len6(.campo18) > 0 And .campo17 <> Value) Then
                            .campo17 = Value
                            If .campo17 = "CNPJ" Then
                                .campo18 = "000.000.000/0000-00"
                            Else
                                If .campo17 = "CPF" Then
                                    .campo18 = "000.000.000-00"
                                Else
                                    .campo18 = "00000000000000"
                                End If
                            End If
                        End If
                        If .campo17 <> Value Then
                            .campo17 = Value
                            If .campo17 = "CNPJ" Then
                                .campo18 = Format6(Mid(.campo18, 1, 8), "@@.@@@.@@@", 0, 0) _
                                         & "/" & Format6(Mid(.campo18, 9, 6), "0000-00", 0, 0)
                            Else
                                If .campo17 = "CPF" Then

                                    If Len6(.campo18) < 10 Then
                                        .campo18 = Format6(Mid(.campo18, 1, 7), "000,000,000", 0, 0) _
                                                 & "-" & Format6(Mid(.campo18, 8, 2), "00", 0, 0)
                                    ElseIf Len6(.campo18) < 11 Then
                                        .campo18 = Format6(Mid(.campo18, 1, 8), "000,000,000", 0, 0) _
                                                 & "-" & Format6(Mid(.campo18, 9, 2), "00", 0, 0)
                                    Else
                                        .campo18 = Format6(Mid(Microsoft.VisualBasic.Right(.campo18, 11), 1, 9), "000,000,000", 0, 0) _
                                                 & "-" & Format6(Mid(Microsoft.VisualBasic.Right(.campo18, 11), 10, 2), "00", 0, 0)
                                    End If
                                Else
                                    .campo18 = Format6(.campo18, "00000000000000", 0, 0)
                                End If
                            End If
                        End If
                    End With

                Case 19
                    With LocHistoricoTempoServico(Row)
                        ' Mask characters "@" are removed, and dotted input is passed through
                        ' LimpaDados before it is formatted for the document type in campo17.
                        Value = Replace(Value, "@", "")
                        If InStr(Value, ".") > 0 Then Value = LimpaDados(Value, 2)
                        .campo18 = funFormataCPFCNPJCEI(.campo17, Value)
                        If .campo17 = "CNPJ" Then
                            ' CNPJ and CPF numbers are checked with their check-digit routines on
                            ' the cleaned text. Other types are stored without a check.
                            If Not ValidaCGC(LimpaDados(.campo18, 2)) Then
                                supSMsgBox("Número do CNPJ não está correto.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Select
                            End If
                        End If

                        If .campo17 = "CPF" Then
                            If Not ValidaCPF(LimpaDados(.campo18, 2)) Then
                                supSMsgBox("Número do CPF não está correto.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Select
                            End If
                        End If

                        ' A blank entry puts back the zero mask that matches the type, the same
                        ' masks column 18 uses.
                        If Trim(Value) = "" Then
                            If .campo17 = "CNPJ" Then
                                .campo18 = "000.000.000/0000-00"
                            Else
                                If .campo17 = "CPF" Then
                                    .campo18 = "000.000.000-00"
                                Else
                                    .campo18 = "00000000000000"
                                End If
                            End If
                        End If
                    End With
                Case 20
                    With LocHistoricoTempoServico(Row)
                        If Trim(Value) <> "" Then
                            ' The answer is accepted in any letter case as S, N, SIM or NÃO, and
                            ' is stored as a one-letter flag. Columns 21 to 23 repeat this rule
                            ' for their own fields.
                            If Trim(UCase(Value)) <> "S" And Trim(UCase(Value)) <> "N" And Trim(UCase(Value)) <> "NÃO" And Trim(UCase(Value)) <> "SIM" Then
                                supSMsgBox("Valor inválido.", vbExclamation + vbOKOnly)
                                Cancel = True
                            Else
                                .campo20 = If(UCase(Value) = "S", "S", "N")
                            End If
                        Else
                            supSMsgBox("Informe Sim ou Não.", vbExclamation + vbOKOnly)
                            Cancel = True
                        End If
                    End With

                Case 21
                    With LocHistoricoTempoServico(Row)
                        If Trim(Value) <> "" Then
                            If Trim(UCase(Value)) <> "S" And Trim(UCase(Value)) <> "N" And Trim(UCase(Value)) <> "NÃO" And Trim(UCase(Value)) <> "SIM" Then
                                supSMsgBox("Valor inválido.", vbExclamation + vbOKOnly)
                                Cancel = True
                            Else
                                .campo21 = If(UCase(Value) = "S", "S", "N")
                            End If
                        Else
                            supSMsgBox("Informe Sim ou Não.", vbExclamation + vbOKOnly)
                            Cancel = True
                        End If
                    End With

                Case 22
                    With LocHistoricoTempoServico(Row)
                        If Trim(Value) <> "" Then
                            If Trim(UCase(Value)) <> "S" And Trim(UCase(Value)) <> "N" And Trim(UCase(Value)) <> "NÃO" And Trim(UCase(Value)) <> "SIM" Then
                                supSMsgBox("Valor inválido.", vbExclamation + vbOKOnly)
                                Cancel = True
                            Else
                                .campo22 = If(UCase(Value) = "S", "S", "N")
                            End If
                        Else
                            supSMsgBox("Informe Sim ou Não.", vbExclamation + vbOKOnly)
                            Cancel = True
                        End If
                    End With

                Case 23
                    With LocHistoricoTempoServico(Row)
                        If Trim(Value) <> "" Then
                            If Trim(UCase(Value)) <> "S" And Trim(UCase(Value)) <> "N" And Trim(UCase(Value)) <> "NÃO" And Trim(UCase(Value)) <> "SIM" Then
                                supSMsgBox("Serviço Público: Valor inválido.", vbExclamation + vbOKOnly)
                                Cancel = True
                            Else
                                .campo23 = If(UCase(Value) = "S", "S", "N")
                            End If
                        Else
                            supSMsgBox("Serviço Público: Informe Sim ou Não.", vbExclamation + vbOKOnly)
                            Cancel = True
                        End If
                    End With
                Case 24
                    With LocHistoricoTempoServico(Row)
                        .campo26 = Value
                    End With
                Case 25
                    With LocHistoricoTempoServico(Row)
                        .campo24 = Value
                    End With

                Case 26
                    With LocHistoricoTempoServico(Row)
                        .campo31 = Value
                    End With
            End Select
            ' Refresh redraws the edited row so derived fields, such as the day count or
            ' descriptions, show at once.
            trgTempoServico.Refresh(Row)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            ' On an exception the hourglass set above is not reset inside this sub.
            subTrataErro(Err)
        End Try
    End Sub


    ''' <summary>
    ''' Returns a status and the parsed date. The date is Date's default when parsing fails. The
    ''' order of checks decides the status: empty, then unparsable (TryParse uses the current
    ''' culture), then earlier than the birth date of glbCdPessoa, and otherwise dataOK.
    ''' </summary>
    Private Function ValidarData(dataX As String) As (validacaoData, Date)

        Dim locDtX As Date
        If String.IsNullOrEmpty(dataX) Then
            Return (validacaoData.dataNaoPreenchida, locDtX)
        ElseIf (Not Date.TryParse(dataX, locDtX)) Then
            Return (validacaoData.dataInvalida, locDtX)
        End If

        ' The birth date is read from the database on every call, so each date check costs one
        ' lookup.
        Dim locDtNasc As Date = CDate6(BuscaDescricao("Pessoa", glbCdPessoa, "CdPessoa", "DtNascimento", ""))
        If locDtX < locDtNasc Then
            Return (validacaoData.dataMenorNascimento, locDtX)
        End If
        Return (validacaoData.dataOK, locDtX)
    End Function


    ''' <summary>
    ''' For dataDeMaiorDataAte, dataAlvo is shown as the full message. For the other statuses it is
    ''' only the label ("De" or "Até") put into a fixed phrase.
    ''' </summary>
    Private Sub reportarErroData(dataAlvo As String, erro As validacaoData)
        Dim locMSgTerminacao As String
        Select Case erro
            Case validacaoData.dataNaoPreenchida
                locMSgTerminacao = $"Data {dataAlvo} não preenchida."
            Case validacaoData.dataInvalida
                locMSgTerminacao = $"Data {dataAlvo} inválida."
            Case validacaoData.dataMenorNascimento
                locMSgTerminacao = $"Data {dataAlvo} menor que Data de Nascimento."
            Case validacaoData.dataDeMaiorDataAte
                locMSgTerminacao = dataAlvo
        End Select
        supSMsgBox(locMSgTerminacao, vbExclamation + vbOKOnly)
    End Sub

    ''' <summary>
    ''' Returns the contract sequence (sqContrato) that links the registration number to the current
    ''' person. It returns 0 when the input is blank, holds any non-digit, matches no row, or the
    ''' recordset cannot be created.
    ''' </summary>
    Private Function funVerificaMatricula(PMatricula As String) As Short


        Dim LocrsVerifica As DAORecordset
        Dim locRetorno As Short = 0

        Dim locMatricula As String = Trim(PMatricula)
        ' The pattern matches any text with at least one non-digit. Because of this, only pure
        ' digits ever reach the SQL text built below.
        If locMatricula = "" OrElse locMatricula Like "*[!0-9]*" Then Return locRetorno

        glbSQL = "select sqContrato from Funcionario"
        glbSQL = glbSQL & " Where cdMatricula =" & locMatricula
        glbSQL = glbSQL & " and cdPessoa =" & glbCdPessoa

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, LocrsVerifica) =
                TiposErros.Sem_Erro Then
            ' When several contracts match, only the first row returned is used.
            If LocrsVerifica.EOF = False Then
                locRetorno = CShort(LocrsVerifica("sqContrato").Value)
            End If
            LocrsVerifica.Close()
        End If

        Return locRetorno

    End Function


    ''' <summary>
    ''' Declares the columns of contCodFaixaTempo. ROW ties each entry to a grid row index, and the
    ''' deletion and copy routines depend on it.
    ''' </summary>
    Private Sub MontaContainerCodigoFaixaTempo()


        contCodFaixaTempo.AddField("CD_PESSOA", 4)
        contCodFaixaTempo.AddField("DT_DE", 3)
        contCodFaixaTempo.AddField("DT_ATE", 3)
        contCodFaixaTempo.AddField("CD_MATRICULA", 5)
        contCodFaixaTempo.AddField("SQ_CONTRATO", 5)
        contCodFaixaTempo.AddField("CD_TIPO_MOVIMENTO", 5)
        contCodFaixaTempo.AddField("CD_FAIXA", 5)
        contCodFaixaTempo.AddField("DS_FAIXA", 5)
        contCodFaixaTempo.AddField("IN_SITUACAO", 5)
        contCodFaixaTempo.AddField("ROW", 4)
        contCodFaixaTempo.AddField("NR_SEQUENCIA", 4)

    End Sub

    ''' <summary>
    ''' Removes every entry tagged with the row in locLinhaAtual. After each Delete the scan
    ''' restarts from the first entry, so a shifting cursor cannot make it skip a record.
    ''' </summary>
    Public Sub DeleteRegistrosLlinhaAtual()
        contCodFaixaTempo.MoveFirst()
        While contCodFaixaTempo.EOF = False
            If contCodFaixaTempo.FieldByName("ROW").AsInteger = locLinhaAtual Then
                contCodFaixaTempo.Delete()
                contCodFaixaTempo.MoveFirst()
            Else
                contCodFaixaTempo.MoveNext()
            End If
        End While
    End Sub

    ''' <summary>
    ''' Replaces the ranges of the row in locLinhaAtual with the ones in parDados. Old entries for
    ''' that row are deleted first, so running it twice does not duplicate them.
    ''' </summary>
    Public Sub CopiaContainerCodigoFaixaTempo(parDados As clsContainer)


        Dim contFaixas As clsContainer
        contFaixas = New clsContainer()
        Dim cHistorico As New clsHistoricoTSContrFaixa

        DeleteRegistrosLlinhaAtual()
        parDados.MoveFirst()
        While parDados.EOF = False

            ' Entries without a range code are skipped. The date, movement type, person,
            ' registration number and contract come from the current row and the global context,
            ' not from parDados.
            If parDados.FieldByName("CDFAIXA").AsString <> "" Then

                contCodFaixaTempo.Insert()
                contCodFaixaTempo.FieldByName("CD_PESSOA").AsString = glbCdPessoa
                contCodFaixaTempo.FieldByName("DT_DE").AsString = LocHistoricoTempoServico(locLinhaAtual).campo1
                contCodFaixaTempo.FieldByName("CD_MATRICULA").AsString = glbCdMatricula
                contCodFaixaTempo.FieldByName("SQ_CONTRATO").AsString = glbSqContrato
                contCodFaixaTempo.FieldByName("CD_TIPO_MOVIMENTO").AsString = LocHistoricoTempoServico(locLinhaAtual).campo29
                contCodFaixaTempo.FieldByName("CD_FAIXA").AsString = parDados.FieldByName("CDFAIXA").AsString
                contCodFaixaTempo.FieldByName("DS_FAIXA").AsString = parDados.FieldByName("DSFAIXA").AsString
                ' A blank situation flag is saved as 0, so later integer reads of IN_SITUACAO do
                ' not see empty text.
                If parDados.FieldByName("IN_SITUACAO").AsString <> "" Then
                    contCodFaixaTempo.FieldByName("IN_SITUACAO").AsString = parDados.FieldByName("IN_SITUACAO").AsString
                Else
                    contCodFaixaTempo.FieldByName("IN_SITUACAO").AsInteger = 0
                End If
                contCodFaixaTempo.FieldByName("ROW").AsInteger = locLinhaAtual
                contCodFaixaTempo.FieldByName("NR_SEQUENCIA").AsInteger = parDados.FieldByName("NR_SEQUENCIA").AsInteger
            End If
            parDados.MoveNext()

        End While
    End Sub


    '-----------------------------------------------------------------
    Private Sub HabilitaColunas(ByVal FaixaTempo As String)

        ' Locks every grid column except 15 (the range flag), 16 (only when the flag is "S"), 17,
        ' 24 and 26, so only those can be edited in this mode.
        trgTempoServico.Column(1).Editable = False
        trgTempoServico.Column(2).Editable = False
        trgTempoServico.Column(3).Editable = False
        trgTempoServico.Column(4).Editable = False
        trgTempoServico.Column(5).Editable = False
        trgTempoServico.Column(6).Editable = False
        trgTempoServico.Column(7).Editable = False
        trgTempoServico.Column(8).Editable = False
        trgTempoServico.Column(9).Editable = False
        trgTempoServico.Column(10).Editable = False
        trgTempoServico.Column(11).Editable = False
        trgTempoServico.Column(12).Editable = False
        trgTempoServico.Column(13).Editable = False
        trgTempoServico.Column(14).Editable = False
        trgTempoServico.Column(15).Editable = True

        If FaixaTempo = "S" Then
            trgTempoServico.Column(16).Editable = True
        Else
            trgTempoServico.Column(16).Editable = False
        End If

        trgTempoServico.Column(17).Editable = True
        trgTempoServico.Column(18).Editable = False
        trgTempoServico.Column(19).Editable = False
        trgTempoServico.Column(20).Editable = False
        trgTempoServico.Column(21).Editable = False
        trgTempoServico.Column(22).Editable = False
        trgTempoServico.Column(23).Editable = False
        trgTempoServico.Column(24).Editable = True
        trgTempoServico.Column(25).Editable = False
        trgTempoServico.Column(26).Editable = True


    End Sub

    ''' <summary>
    ''' Loads the ranges for a row into contCodFaixaTempo. If any entry already has the row's "De"
    ''' date, nothing is queried, nomeContainer stays empty and the loop below adds nothing.
    ''' </summary>
    Private Sub subCarregaContainerFaixas(ByVal parnrLinha As Integer)

        Dim nomeContainer As clsContainer
        nomeContainer = New clsContainer()
        Dim cHistorico As New clsHistoricoTSContrFaixa

        contCodFaixaTempo.MoveFirst()
        While contCodFaixaTempo.EOF = False
            ' The match is by "De" date alone, not by ROW. CDate throws if campo1 does not hold a
            ' valid date.
            If contCodFaixaTempo.FieldByName("DT_DE").AsDate = CDate(LocHistoricoTempoServico(parnrLinha).campo1) Then
                Exit While
            End If
            contCodFaixaTempo.MoveNext()
        End While
        If contCodFaixaTempo.EOF = True Then
            ' Ranges are queried by person, registration number, contract, the period dates and
            ' the movement type in campo15, which must convert to Short.
            cHistorico.Consulta_Com_Tipo_Movimento(nomeContainer, glbCdPessoa,
                                                    glbCdMatricula, glbSqContrato,
                                                    CDate(LocHistoricoTempoServico(parnrLinha).campo1),
                                                    CDate(LocHistoricoTempoServico(parnrLinha).campo2),
                                                    CShort(LocHistoricoTempoServico(parnrLinha).campo15))
        End If
        nomeContainer.MoveFirst()
        While nomeContainer.EOF = False

            contCodFaixaTempo.Insert()
            contCodFaixaTempo.FieldByName("CD_PESSOA").AsString = glbCdPessoa
            contCodFaixaTempo.FieldByName("DT_DE").AsString = LocHistoricoTempoServico(parnrLinha).campo1
            contCodFaixaTempo.FieldByName("CD_MATRICULA").AsString = glbCdMatricula
            contCodFaixaTempo.FieldByName("SQ_CONTRATO").AsString = glbSqContrato
            contCodFaixaTempo.FieldByName("CD_TIPO_MOVIMENTO").AsString = LocHistoricoTempoServico(locContador).campo29
            contCodFaixaTempo.FieldByName("CD_FAIXA").AsString = nomeContainer.FieldByName("CDFAIXA").AsString
            contCodFaixaTempo.FieldByName("DS_FAIXA").AsString = nomeContainer.FieldByName("DSFAIXA").AsString
            contCodFaixaTempo.FieldByName("IN_SITUACAO").AsInteger = nomeContainer.FieldByName("IN_SITUACAO").AsInteger
            contCodFaixaTempo.FieldByName("NR_SEQUENCIA").AsInteger = nomeContainer.FieldByName("NR_SEQUENCIA").AsInteger
            ' Each loaded entry is tagged with parnrLinha, so DeleteRegistrosLlinhaAtual can later
            ' remove it by row.
            contCodFaixaTempo.FieldByName("ROW").AsInteger = parnrLinha
            nomeContainer.MoveNext()

        End While
        nomeContainer = Nothing
        cHistorico = Nothing

    End Sub


#Region "Erros"

    ''' <summary>
    ''' Shows the translated text of the VB error object as a critical message. It does not rethrow,
    ''' so the calling handler carries on after the message.
    ''' </summary>
    Public Sub subTrataErro(ByVal parErr As ErrObject)

        supSMsgBox(supRetornaErroTraduzido(parErr, True), vbCritical + vbOKOnly)

    End Sub

#End Region

End Class
