' Builds the SQL text that selects pension beneficiaries' net payments (Liquido rows with tpPensao
' 1) for bank remittance generation, joined with person, employee, branch, location, bank, agency
' and same-month reintegration data. The one function reads form controls and class state
' (locBanco, locTpCalculo, locDtMovimento, dadosSelecaoFuncionario) and writes glbSQL, LocMascara
' and LocTamanhoMascara as side effects. Besides returning the query, it leaves it in glbSQL.
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods


Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Account-type filters read by funMontaSQLBeneficiario: masks 000 and 001 are compared with
    ''' beneficiario.tpConta, mask 002 with beneficiario.cdTipoContaDOCOP. A value of 0 or 99 adds
    ''' no filter.
    ''' </summary>
    Public WithEvents mskcdTipoContaCorrente_000 As SUControls.ISUMask
    Public WithEvents mskcdTipoContaCorrente_001 As SUControls.ISUMask
    Public WithEvents mskcdTipoContaCorrente_002 As SUControls.ISUMask


    Private Function funMontaSQLBeneficiario()
        Dim intTamanhoLotacao As Short
        Dim strAg As String

        strAg = ""

        ' The selection object is passed to funSQLSelecao further down, so this flag and the
        ' organogram default must be set before that call.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If

        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        ' The lotation length is the larger of the totalization and page-break levels. When both
        ' are 0, LocTamanhoMascara stays 0 and Monta_Lotacao is not called.
        intTamanhoLotacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0

        If intTamanhoLotacao > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), intTamanhoLotacao))
        End If

        glbSQL = "SELECT Pessoa.CdPessoa, Beneficiario.nmBeneficiario as nmfuncionario, Beneficiario.nrCPF, "
        glbSQL = glbSQL + "Beneficiario.CdPais, Beneficiario.CdUf, Beneficiario.CdMunicipio, Beneficiario.CdLogradouro, Beneficiario.NrSegmento, Beneficiario.DsComplemento as DsComplLogradouro, Beneficiario.NrEndereco, "
        glbSQL = glbSQL + "Lotacao.cdLotacao, Lotacao.cdLocal, Funcionario.cdFilial, Pessoa.dtNascimento,"
        glbSQL = glbSQL + "Liquido.vlParcela, Liquido.inPago, Liquido.dtCompetencia, Liquido.dtPagamento,"
        glbSQL = glbSQL + "Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido, Liquido.tpcalculo,sqHabilitacao,"
        glbSQL = glbSQL + "Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.dtAdmissao, Funcionario.dtRescisao, "
        glbSQL = glbSQL + "Filial.nrInscricao, Filial.nmFilial, "
        glbSQL = glbSQL + "Beneficiario.nrAgencia as nrAgenciaContaCorrente, Beneficiario.nrBanco as nrBancoContaCorrente, "
        glbSQL = glbSQL + "Beneficiario.nrConta as nrContaCorrente, Beneficiario.nrDigito as dgContaCorrente, Funcionario.cdCargo, "
        glbSQL = glbSQL + "Beneficiario.tpConta as cdTipoContaCorrente, Beneficiario.cdTipoContaDOCOP as cdTipoContaDOCOP, Banco.nmBanco, Agencia.nmAgencia, Agencia.dgAgencia, HR.dtReintegracao  "

        ' Only for locBanco 4 with a positive indicator does the query gain an nrSequencia column.
        ' It comes from a correlated subquery on the table named in
        ' locnmIndicadorFuncionalFuncionario, matched on matrícula, contract and person.
        If locBanco = 4 And Val(txtIndFuncional.Text) > 0 Then
            glbSQL = glbSQL & " ,(SELECT nrSequencia from " & locnmIndicadorFuncionalFuncionario
            glbSQL = glbSQL & " WHERE " & locnmIndicadorFuncionalFuncionario & ".CdMatricula = Funcionario.CdMatricula"
            glbSQL = glbSQL & " AND   " & locnmIndicadorFuncionalFuncionario & ".sqContrato =  Funcionario.sqContrato"
            glbSQL = glbSQL & " AND   " & locnmIndicadorFuncionalFuncionario & ".cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " AND   " & locnmIndicadorFuncionalFuncionario & ".cdIndicador = " & CStr(Val(txtIndFuncional.Text)) & ")" & "as nrSequencia"
        End If

        ' The LEFT JOIN binds only to Funcionario inside the comma-separated FROM list. A
        ' reintegration row is attached only when its date falls in the same month and year as
        ' locDtMovimento. Otherwise dtReintegracao comes back null and the employee is still
        ' returned.
        glbSQL = glbSQL + " FROM Pessoa, Funcionario"
        glbSQL = glbSQL + " left Join HISTORICO_REINTEGRACAO HR "
        glbSQL = glbSQL + " on  HR.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL + " and HR.sqContrato = Funcionario.sqContrato   "
        glbSQL = glbSQL & " and month(HR.dtReintegracao) = " & Month(locDtMovimento)
        glbSQL = glbSQL & " and year(HR.dtReintegracao) = " & Year(locDtMovimento)
        glbSQL = glbSQL + ", Filial, Liquido, Lotacao, Agencia, Banco, Beneficiario "
        glbSQL = glbSQL + " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL + " AND  (Funcionario.CdMatricula = Liquido.cdMatricula"
        glbSQL = glbSQL + " AND   Funcionario.SqContrato = Liquido.SqContrato)"
        glbSQL = glbSQL + " AND  (Beneficiario.TpPensao = Liquido.TpPensao"
        glbSQL = glbSQL + " AND   Beneficiario.CdBeneficiario = Liquido.CdBeneficiario)"
        glbSQL = glbSQL + " AND  (Funcionario.CdMatricula = Beneficiario.cdMatricula"
        glbSQL = glbSQL + " AND   Funcionario.SqContrato = Beneficiario.SqContrato)"

        glbSQL = glbSQL + " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL + " AND   Funcionario.CdFilial = Filial.CdFilial"
        glbSQL = glbSQL + " AND   Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

        ' The competence filter uses the first day of the movement month as a #mm/01/yyyy#
        ' literal. It is dropped only when the VB And of the retroactive-vacation flag and
        ' (locTpCalculo = 3) is nonzero, that is, when the flag is set and the calculation type is
        ' 3.
        If (locinPermiteFeriasRetroativa And locTpCalculo = 3) = 0 Then
            glbSQL = glbSQL + " AND   Liquido.dtCompetencia = #" & Format6(locDtMovimento, "mm", 0, 0) & "/01/" & Format6(locDtMovimento, "yyyy", 0, 0) & "#"
        End If

        ' Type 9 also accepts type-1 rows. Types 8, 9 and 10 are further narrowed to the
        ' qualification sequence chosen in cboSqCalculo.
        If locTpCalculo = 9 Then
            glbSQL = glbSQL + " AND  Liquido.tpCalculo in(9,1) "
        Else
            glbSQL = glbSQL + " AND  Liquido.tpCalculo = " & CStr(locTpCalculo)
        End If

        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL + " AND   Liquido.sqHabilitacao = " & CStr(Val(cboSqCalculo.Text))
        End If

        ' Both payment-date masks are reformatted as mm/dd/yyyy literals, and BETWEEN includes
        ' both ends.
        glbSQL = glbSQL + " AND   Liquido.dtPagamento between #" & Format6(mskDataPagamentoDe.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL + " AND  #" & Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL + funSQLSelecao(CStr(locTabelaWork), dadosSelecaoFuncionario)

        ' For these banks the account-type filters form one parenthesized group. Each later
        ' condition strips the group's trailing ")" with Mid and appends " OR ... )". For example,
        ' 000 = 1 gives "AND (beneficiario.tpConta = 1)", and then 001 = 2 turns it into "AND
        ' (beneficiario.tpConta = 1 OR beneficiario.tpConta = 2)". strAg only records that a group
        ' is open.
        If locBanco = 0 Or locBanco = 13 Or locBanco = 14 Or locBanco = 17 Or locBanco = 18 Then
            If Val(mskcdTipoContaCorrente_000.Text) > 0 And Val(mskcdTipoContaCorrente_000.Text) <> 99 Then
                glbSQL = glbSQL + " AND (beneficiario.tpConta = " & CStr(Val(mskcdTipoContaCorrente_000.Text)) & ")"
                ' With bank 341 and agency 10 the group becomes "(beneficiario.tpConta = 1 AND
                ' (beneficiario.nrBanco = 341 AND beneficiario.nrAgencia = 10))". The agency step
                ' removes two closing parentheses because the bank step added two.
                If Val(mskcdBanco.Text) > 0 Then
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL + " AND (beneficiario.nrBanco = " & CStr(Val(mskcdBanco.Text)) & "))"
                    If Val(mskcdAgencia.Text) > 0 Then
                        glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 2)
                        glbSQL = glbSQL + " AND beneficiario.nrAgencia = " & CStr(Val(mskcdAgencia.Text)) & "))"
                    End If
                End If
                strAg = "1"
            End If

            If Val(mskcdTipoContaCorrente_001.Text) > 0 And Val(mskcdTipoContaCorrente_001.Text) <> 99 Then
                If Trim(strAg) <> "" Then
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL + " OR   beneficiario.tpConta = " & CStr(Val(mskcdTipoContaCorrente_001.Text)) & ")"
                Else
                    glbSQL = glbSQL + " AND (beneficiario.tpConta = " & CStr(Val(mskcdTipoContaCorrente_001.Text)) & ")"
                End If
                strAg = "1"
            End If

            ' Masks 002 and 003 filter on cdTipoContaDOCOP rather than tpConta, but they join the
            ' same OR group.
            If Val(mskcdTipoContaCorrente_002.Text) > 0 And Val(mskcdTipoContaCorrente_002.Text) <> 99 Then
                If Trim(strAg) <> "" Then
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL + " OR   beneficiario.cdTipoContaDOCOP = " & CStr(Val(mskcdTipoContaCorrente_002.Text)) & ")"
                Else
                    glbSQL = glbSQL + " AND (beneficiario.cdTipoContaDOCOP = " & CStr(Val(mskcdTipoContaCorrente_002.Text)) & ")"
                End If
                strAg = "1"
            End If

            If Val(mskcdTipoContaCorrente_003.Text) > 0 And Val(mskcdTipoContaCorrente_003.Text) <> 99 Then
                If Trim(strAg) <> "" Then
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL + " OR   beneficiario.cdTipoContaDOCOP = " & CStr(Val(mskcdTipoContaCorrente_003.Text)) & ")"
                Else
                    glbSQL = glbSQL + " AND (beneficiario.cdTipoContaDOCOP = " & CStr(Val(mskcdTipoContaCorrente_003.Text)) & ")"
                End If
                strAg = "2"
            End If

            ' When a group is already open, bank (and agency) become one more OR alternative
            ' inside it. Without a group they are plain AND filters.
            If Val(mskcdBanco.Text) > 0 Then
                If Trim(strAg) <> "" Then
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL + " OR (beneficiario.nrBanco = " & CStr(Val(mskcdBanco.Text)) & "))"
                    If Val(mskcdAgencia.Text) > 0 Then
                        glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 2)
                        glbSQL = glbSQL + " AND beneficiario.nrAgencia  = " & CStr(Val(mskcdAgencia.Text)) & "))"
                    End If
                Else
                    glbSQL = glbSQL + " AND beneficiario.nrBanco = " & CStr(Val(mskcdBanco.Text))
                    If Val(mskcdAgencia.Text) > 0 Then
                        glbSQL = glbSQL + " AND beneficiario.nrAgencia  = " & CStr(Val(mskcdAgencia.Text))
                    End If
                End If
            End If
        Else
            ' Other banks ignore the account-type masks. Bank and agency are independent AND
            ' filters, so an agency can be filtered without a bank.
            If Val(mskcdBanco.Text) > 0 Then
                glbSQL = glbSQL + " AND beneficiario.nrBanco = " & CStr(Val(mskcdBanco.Text))
            End If
            If Val(mskcdAgencia.Text) > 0 Then
                glbSQL = glbSQL + " AND beneficiario.nrAgencia = " & CStr(Val(mskcdAgencia.Text))
            End If
        End If

        ' These joins always come last, after every optional filter, so the parenthesis stripping
        ' above only ever touches the group it built.
        glbSQL = glbSQL + " AND Banco.nrBanco = Beneficiario.nrBanco"
        glbSQL = glbSQL + " AND (Agencia.nrBanco = Beneficiario.nrBanco"
        glbSQL = glbSQL + " AND Agencia.nrAgencia = Beneficiario.nrAgencia)"
        ' Only tpPensao 1 rows and beneficiaries with payment mode 0 or 2 are selected, whatever
        ' the form filters.
        glbSQL = glbSQL + " AND Liquido.tpPensao = 1"
        glbSQL = glbSQL + " AND beneficiario.CdModopagto IN (0, 2) "

        funMontaSQLBeneficiario = glbSQL
    End Function

End Class
