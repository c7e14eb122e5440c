' Validates edits to the value column of the trgHistorico grid, whose rows map one-to-one by index
' to entries of locArrayHeader holding each field's value, description, type, mask and flags. For
' an edited row it enforces required content and looks codes up to get a description. It also
' cross-checks dependent rows: the salary structure rows 18 to 20, and the bank, agency, account
' and digit rows 31 to 34. On success it stores the formatted value and description back into the
' array and refreshes the row. The account check digit is verified against a modulus and weights
' read per bank from the Banco table.
Imports Torravo.GP.modRotinas
Imports GP.Dominio.Objetos
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Dominio.Interfaces
Imports Torravo.GP.modFuncionario

Imports Torravo.GP.modCalculo
Imports GP.Global
Imports GP.Global.Models
Imports VBLibrary.VB6Methods

Partial Public Class frmFichaFinanceira
    Inherits frmBase

    ''' <summary>
    ''' While either flag is set, CellValidate returns at once, so the cell is accepted without
    ''' checks and the array is not updated.
    ''' </summary>
    Private locBloquearGrid As Boolean
    Private locBloquearGrid2 As Boolean
    ''' <summary>
    ''' Indexed by grid row number; rows reference each other by fixed index, e.g. row 12 reads row
    ''' 11 and row 20 reads rows 18 and 19.
    ''' </summary>
    Private locArrayHeader() As typHistorico
    ''' <summary>
    ''' Its formatted text is prefixed with "01/" when passed to LeituraLotacaoLocal for rows 8 and
    ''' 9.
    ''' </summary>
    Public WithEvents mskDtFicha As SUControls.SUMask
    Public WithEvents trgHistorico As SUControls.SUGrid

    ''' <summary>
    ''' Setting Cancel to True rejects the edit. Every path that reaches the end stores Value
    ''' (masked if numeric) and the looked-up description into locArrayHeader(Row).
    ''' </summary>
    Private Sub trgHistorico_CellValidate _
        (ByRef Row As Integer,
         ByRef Col As Short,
         ByRef Value As String,
         ByRef Cancel As Boolean) _
    Handles trgHistorico.CellValidate

        Dim locDescricao As String = ""

        Try

            ' The grid-level check from supValidaCampo runs first; if it fails, nothing here is
            ' checked or stored.
            If Not supValidaCampo(trgHistorico) Then Exit Sub

            ' Only column 3 holds editable values; other columns, read-only rows and blocked
            ' states pass through untouched.
            If (Col <> 3) Or (Not locArrayHeader(Row).Editavel) Or (locBloquearGrid) Or (locBloquearGrid2) Then Exit Sub

            If locArrayHeader(Row).Obrigatorio Then
                If (locArrayHeader(Row).Type = "N") And (Val(Value) = 0) Then supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48) : Cancel = True : Exit Sub
                If (Trim(Value) = "") Then supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48) : Cancel = True : Exit Sub
            Else
                ' Row 19 becomes required when row 18 holds a non-zero code, and row 20 becomes
                ' required when row 19 does. Without that code the row is optional.
                If ((Row = 19) And (Val(locArrayHeader(18).Valor) <> 0)) Or
                   ((Row = 20) And (Val(locArrayHeader(19).Valor) <> 0)) Then
                    If (locArrayHeader(Row).Type = "N") And (Val(Value) = 0) Then supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48) : Cancel = True : Exit Sub
                    If (Trim(Value) = "") Then supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48) : Cancel = True : Exit Sub
                Else
                    ' A blank optional cell clears the stored value and description. Only rows 18,
                    ' 22, 32 and 34 continue to their row checks, because their rules also apply
                    ' when the cell is empty.
                    If Trim(Value) = "" Then
                        locArrayHeader(Row).Valor = ""
                        locArrayHeader(Row).Descricao = ""
                        trgHistorico.RefreshRow = Row
                        Select Case Row
                            Case 18, 22, 32, 34
                            Case Else
                                Exit Sub
                        End Select
                    End If
                End If
            End If

            Select Case Row
                Case 4
                    locDescricao = BuscaDescricao("GrupoFuncional", Value, "cdGrupoFuncional", "dsGrupoFuncional", "")
                    ' A code of "0" is accepted even when no group description is found.
                    If locDescricao = "" And Value <> "0" Then
                        supSMsgBox("Grupo Funcional não cadastrado.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                Case 5
                    locDescricao = ProcuraVinculoEmpregaticio(Value)
                    If locDescricao = "" Then supSMsgBox("Vínculo empregatício não cadastrado.", 48) : Cancel = True : Exit Sub

                Case 6
                    locDescricao = BuscaDescricao("AgenteNocivo", Value, "cdAgenteNocivo", "dsAgenteNocivo", "")
                    If locDescricao = "" Then supSMsgBox("Agente Nocivo não cadastrado.", 48) : Cancel = True : Exit Sub

                Case 8
                    locDescricao = LeituraLotacaoLocal(Value, "01/" & mskDtFicha.FormattedText)
                    If locDescricao = "" Then supSMsgBox("Local de Trabalho não cadastrado.", 48) : Cancel = True : Exit Sub

                Case 9
                    locDescricao = LeituraLotacaoLocal(Value, "01/" & mskDtFicha.FormattedText)
                    If locDescricao = "" Then supSMsgBox("Local do Contracheque não cadastrado.", 48) : Cancel = True : Exit Sub

                Case 11
                    locDescricao = funLeCargo(Value, False)
                    If locDescricao = "" Then supSMsgBox("Cargo não cadastrado.", 48) : Cancel = True : Exit Sub
                Case 12
                    ' The function lookup is scoped by the cargo code already stored for row 11,
                    ' so row 11 should be filled first.
                    locDescricao = funLeFuncao(Val(locArrayHeader(11).Valor), Value)
                    If locDescricao = "" Then supSMsgBox("Função não cadastrada.", 48) : Cancel = True : Exit Sub

                Case 13
                    locDescricao = funLeNivelSalarial(Value)
                    If locDescricao = "" Then supSMsgBox("Nível Salarial por Cargo não cadastrado.", 48) : Cancel = True : Exit Sub

                Case 14
                    locDescricao = BuscaDescricao("MotivoEvolucao", Value, "cdMotivo", "dsMotivo", " and inSistema <> 'S'")
                    If locDescricao = "" Then supSMsgBox("Motivo de Progressão do Cargo não cadastrado.", 48) : Cancel = True : Exit Sub

                Case 18
                    ' A zero structure code skips the lookup and leaves before the store at the
                    ' end of the method.
                    If Val(Value) = 0 Then Exit Sub
                    locDescricao = BuscaDescricao("SalarioEstrutura", Value, "cdEstruturaSalarial", "dsEstruturaSalarial", "")
                    If locDescricao = "" Then supSMsgBox("Estrutura Salarial não cadastrada.", 48) : Cancel = True : Exit Sub

                Case 19
                    ' Clearing the group (row 19) also clears the stored sequence in row 20,
                    ' because a sequence only has meaning within a group.
                    If Value = "" Then locArrayHeader(20).Valor = "" : trgHistorico.Refresh(0) : Exit Sub
                    If Not BuscaCargoSalarioEstGrupo(0, Val(locArrayHeader(18).Valor), Val(Value)) Then supSMsgBox("Grupo de Faixa Salarial não cadastrado.", 48) : Cancel = True : Exit Sub

                Case 20
                    If Value = "" Then locArrayHeader(20).Valor = "" : trgHistorico.Refresh(0) : Exit Sub
                    ' The sequence is looked up within the structure (row 18) and group (row 19)
                    ' already stored, so those rows must be valid first.
                    locDescricao = funLeSqFaixa(Value, locArrayHeader(18).Valor, locArrayHeader(19).Valor, "")
                    If locDescricao = "" Then supSMsgBox("Sequência da Faixa não cadastrada.", 48) : Cancel = True : Exit Sub

                Case 21
                    locDescricao = BuscaDescricao("MotivoEvolucao", Value, "CdMotivo", "DsMotivo", " and inSistema <> 'S'")
                    If locDescricao = "" Then supSMsgBox("Motivo da Evolução Salarial não cadastrado.", 48) : Cancel = True : Exit Sub

                Case 22
                    ' Rows 22, 23 and 27 only warn and never set Cancel. For example, a non-zero
                    ' salary with no structure in row 18 shows a message but is still stored.
                    If Val(Value) = 0 Then
                        If Val(locArrayHeader(18).Valor) <> 0 Then
                            supSMsgBox("Valor do Salário da Faixa deve ser informado, pois a Estrutura Salarial foi informada.", 48)
                        End If
                    Else
                        If Val(locArrayHeader(18).Valor) = 0 Then
                            supSMsgBox("Valor do Salário da Faixa deve ser zerado, pois a Estrutura Salarial não foi informada.", 48)
                        End If
                    End If

                Case 23
                    If Val(Value) <> 0 AndAlso Val(locArrayHeader(18).Valor) = 0 Then
                        supSMsgBox("Valor do Indicador da Faixa deve ser zerado, pois o Valor do Salário da Faixa não foi informado.", 48)
                    End If

                Case 27
                    If Val(Value) <> 0 AndAlso Val(locArrayHeader(26).Valor) = 0 Then
                        supSMsgBox("Valor do Indicador do Salário do Movimento Fixo deve ser zerado, pois o Valor do Salário do Movimento Fixo não foi informado.", 48)
                    End If

                Case 31
                    If Value = "" Then Exit Sub
                    locDescricao = BuscaDescricao("Banco", Value, "NrBanco", "NmBanco", "")
                    If locDescricao = "" Then supSMsgBox("Banco da Conta Corrente não cadastrado.", 48) : Cancel = True : Exit Sub

                Case 32
                    ' Warns when the agency is empty or zero while a bank is set; an empty value
                    ' then leaves with no lookup.
                    If (Val(Value) = 0) AndAlso (Val(locArrayHeader(31).Valor) <> 0) Then
                        supSMsgBox("Agência da Conta Corrente deve ser informada, pois o Banco da Conta Corrente foi informado.", 48)
                    End If
                    If Value = "" Then Exit Sub
                    ' The agency is looked up together with the bank number stored in row 31, so
                    ' the same agency number can belong to different banks.
                    locDescricao = BuscaDescricao_2("Agencia", TrataNulo(Value, "V"), "NrAgencia", TrataNulo(locArrayHeader(31).Valor, "V"), "NrBanco", "nmAgencia")
                    If locDescricao = "" Then supSMsgBox("Agência da Conta Corrente não cadastrada.", 48) : Cancel = True : Exit Sub

                Case 34
                    ' A digit without an account number is rejected. A missing digit when an
                    ' account exists only warns, and the digit check below still runs.
                    If Not (Value = "") Then
                        If (locArrayHeader(33).Valor = "") Then
                            supSMsgBox("Dígito da Conta Corrente não deve ser informado, pois o Número da Conta Corrente não foi informado.", 48)
                            Cancel = True : Exit Sub
                        End If
                    Else
                        If Not (locArrayHeader(33).Valor = "") Then
                            supSMsgBox("Dígito da Conta Corrente deve ser informado, pois o Número da Conta Corrente foi informado.", 48)

                        End If
                    End If
                    ' The check function returns 0 only on a confirmed mismatch, so Not 0 is True
                    ' and the edit is cancelled; -1 (match, or no configuration) passes.
                    If Not funVerificaDigitoContaCorrente(TrataNulo(locArrayHeader(31).Valor, "V"),
                                                          TrataNulo(locArrayHeader(33).Valor, "V"),
                                                          TrataNulo(Value, "V")
                                                          ) Then
                        supSMsgBox("Dígito da Conta Corrente não confere.", 48)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True : Exit Sub
                    End If

                Case 35
                    locDescricao = BuscaDescricao("TipoContaCorrente", Val(Value), "CdTipoContaCorrente", "dsTipoContaCorrente", "")
                    If locDescricao = "" Then supSMsgBox("Tipo da Conta Corrente não cadastrado.", 48) : Cancel = True : Exit Sub

                ' Date rows are validated through the grid and the row's Campo name, not through
                ' Value directly.
                Case 24, 25, 28, 29
                    If Not ValidaData_Suplementar(trgHistorico, locArrayHeader(Row).Campo, True) Then Cancel = True : Exit Sub


            End Select
            ' Checked again after the lookups, so the value is not stored if the flag is set by
            ' then.
            If locBloquearGrid Then Exit Sub

            ' Numeric rows are stored through Format6 with the row's mask; other types keep the
            ' typed text.
            locArrayHeader(Row).Valor = If(locArrayHeader(Row).Type = "N", Format6(Value, locArrayHeader(Row).Mascara, 0, 0), Value)
            locArrayHeader(Row).Descricao = locDescricao
            trgHistorico.RefreshRow = Row

        Catch expection As Exception
            ' Any exception ends validation without setting Cancel, after supTrataErro handles it.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when the digit matches or when the bank has no usable digit configuration, and 0
    ''' when the calculation reports a mismatch.
    ''' </summary>
    Private Function funVerificaDigitoContaCorrente(parNumBanco, parNumConta, parnrDigito) As Short

        Dim locModuloCalculoDigito As Short
        Dim locNrPesosCalculoDigito As String = ""
        Dim locInsDVResto As Object = Nothing
        Dim locDDigito As Object = parnrDigito
        Dim dif As Short
        ' The default of -1 means "accept". Each early exit below (recordset failure, bank not
        ' found, module or weights not positive) keeps it.
        funVerificaDigitoContaCorrente = -1
        'MonataSQL de pesquisa do módulo de calculo digito
        glbSQL = "SELECT TOP 1 * FROM Banco WHERE NrBanco = " & Val(parNumBanco & "")
        'Cria Recordset 
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Function
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            'SE NÃO ENCONTRAR O MÓDULO DE DÍGITO DO BANCO EM QUESTÃO, NÃO FAZ CRÍTICA DO DÍGITO DA CONTA CORRENTE
            Exit Function
        Else
            'ENCONTRADO A CONFIGURAÇÃO DO MÓDULO
            If glbSnapShot("InModuloCalculoDigito").Value > 0 And glbSnapShot("nrPesosCalculoDigito").Value > 0 Then
                'Se existir a configuração de digito, então desvia a execução para a parte de calcular o dígito da conta corrente,caso contrário saio fora
                locModuloCalculoDigito = glbSnapShot("InModuloCalculoDigito").Value
                ' The weights are a string with one weight per account digit position, consumed
                ' digit by digit by CalcDigito11.
                locNrPesosCalculoDigito = glbSnapShot("nrPesosCalculoDigito").Value
                locInsDVResto = glbSnapShot("inDVResto").Value

            Else
                glbSnapShot.Close()
                Exit Function
            End If
        End If
        glbSnapShot.Close()
        ' For banks 1, 104 and 756, a weights string shorter than the required length (8, 15, 10)
        ' is prefixed with its own last dif characters. Example: bank 1 with "2345678" gives dif
        ' 1, Right = "8", and the result is "82345678".
        If parNumBanco = 1 Then
            If Len6(locNrPesosCalculoDigito) < 8 Then
                dif = 8 - Len6(locNrPesosCalculoDigito)
                locNrPesosCalculoDigito = Val(CStr(CShort(Strings.Right(locNrPesosCalculoDigito, dif))) + locNrPesosCalculoDigito)
            End If
        End If
        If parNumBanco = 104 Then
            If Len6(locNrPesosCalculoDigito) < 15 Then
                dif = 15 - Len6(locNrPesosCalculoDigito)
                locNrPesosCalculoDigito = Val(CStr(CShort(Strings.Right(locNrPesosCalculoDigito, dif))) + locNrPesosCalculoDigito)
            End If
        End If
        If parNumBanco = 756 Then
            If Len6(locNrPesosCalculoDigito) < 10 Then
                dif = 10 - Len6(locNrPesosCalculoDigito)
                locNrPesosCalculoDigito = Val(CStr(CShort(Strings.Right(locNrPesosCalculoDigito, dif))) + locNrPesosCalculoDigito)
            End If
        End If
        ' Only modulus 11 and 10 are calculated. For any other module locDDigito keeps the typed
        ' digit, and that value decides the result on the next test.
        If locModuloCalculoDigito = 11 Then
            locDDigito = CalcDigito11(parNumBanco, parnrDigito, parNumConta, locNrPesosCalculoDigito, locInsDVResto, -1)

        End If
        If locModuloCalculoDigito = 10 Then
            locDDigito = CalcDigito10(parNumBanco, parnrDigito, parNumConta, locNrPesosCalculoDigito, locInsDVResto, -1)
        End If

        ' The calculators are called with pDeveDarErro = -1, so they return True (-1) on a match
        ' and 0 on a mismatch.
        If locDDigito = 0 Then funVerificaDigitoContaCorrente = 0

    End Function

    ''' <summary>
    ''' With pDeveDarErro non-zero, returns True (-1) if the computed digit equals pNrDigito, else
    ''' 0. With pDeveDarErro zero, returns the computed digit itself.
    ''' </summary>
    Private Function CalcDigito11(pNrBanco As Object, pNrDigito As Object, pNumero As Object, ByVal PPesos As String, ByVal PResto As Object, ByVal pDeveDarErro As Short) As Short
        Try
            Dim locResto As Short
            Dim locDigito As String
            Dim Pos As Short
            Dim Contador As Integer
            Dim Multi, Modulo As Integer
            Dim Resto As Short
            Select Case pNrBanco
                Case 1 'B.do Brasil
                    If pNrBanco = 1 Then
                        ' The account number is zero-padded to the same length as the weights the
                        ' loop reads, so position i of the number pairs with weight i.
                        If pDeveDarErro Then
                            locDigito = Format6(Trim(pNumero), "00000000", 0, 0)
                        Else
                            locDigito = Format6(Trim(pNumero), "00000000", 0, 0) & "0"
                        End If
                        Contador = 0
                        ' Weighted sum. Example with weights "98765432" and account 12345678:
                        ' 1·9+2·8+3·7+4·6+5·5+6·4+7·3+8·2 = 156.
                        For Pos = 1 To 8
                            Contador = Contador + (CShort(Mid(PPesos, Pos, 1)) * CShort(Mid(locDigito, Pos, 1)))
                        Next
                    End If
                Case 104 'Caixa Econômica
                    If pDeveDarErro Then
                        locDigito = Format6(Trim(pNumero), "000000000000000", 0, 0)
                    Else
                        locDigito = Format6(Trim(pNumero), "000000000000000", 0, 0) & "0"
                    End If
                    Contador = 0
                    For Pos = 1 To 15
                        Contador = Contador + (CShort(Mid(PPesos, Pos, 1)) * CShort(Mid(locDigito, Pos, 1)))
                    Next
                Case 756
                    If pDeveDarErro Then
                        locDigito = Format6(Trim(pNumero), "0000000000", 0, 0)
                    Else
                        locDigito = Format6(Trim(pNumero), "0000000000", 0, 0) & "0"
                    End If
                    Contador = 0
                    For Pos = 1 To 10
                        Contador = Contador + (CShort(Mid(PPesos, Pos, 1)) * CShort(Mid(locDigito, Pos, 1)))
                    Next
                Case Else
                    ' Banks without a specific case use 10 positions, and their weights are not
                    ' padded beforehand.
                    If pDeveDarErro Then
                        locDigito = Format6(Trim(pNumero), "0000000000", 0, 0)
                    Else
                        locDigito = Format6(Trim(pNumero), "0000000000", 0, 0) & "0"
                    End If
                    Contador = 0
                    For Pos = 1 To 10
                        Contador = Contador + (CShort(Mid(PPesos, Pos, 1)) * CShort(Mid(locDigito, Pos, 1)))
                    Next
            End Select
            ' Computes the remainder of the sum by 11. For 156: Int(156/11) = 14, 14·11 = 154,
            ' remainder 2.
            Modulo = Int(Contador / 11)
            Multi = (Modulo * 11)
            Resto = Contador - Multi
            ' When inDVResto is set, the digit is 11 minus the remainder, with remainders 0 and 1
            ' giving 0 (remainder 2 gives 9). Otherwise the remainder itself is the digit, with 10
            ' mapped to 0.
            If PResto Then
                If Resto = 0 Or Resto = 1 Then
                    locResto = 0
                Else
                    locResto = 11 - Resto
                End If
            Else
                If Resto = 10 Then locResto = 0 Else locResto = Resto
            End If
            If Not pDeveDarErro Then
                CalcDigito11 = locResto
            Else
                If locResto = pNrDigito Then
                    CalcDigito11 = True
                Else
                    CalcDigito11 = 0
                End If
            End If
        Catch ex As Exception
            ' Any conversion error, such as a non-digit character in the weights or number, is
            ' caught here. The function then returns 0, which the caller treats as a mismatch.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function


End Class
