' Builds the SELECT text used to read net-pay rows for bank-file generation. It joins people,
' employees, net-pay, placement, branch, bank and agency rows, and left-joins reinstatement
' history for the movement month. Filters come from the form fields and the shared selection
' object. The method also sets the module-level mask values LocMascara and LocTamanhoMascara and
' changes dadosSelecaoFuncionario before using it. The finished text is returned and also left in
' glbSQL.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Partial Public Class clrGeraCNAB
	Inherits SULibrary.SUControlador

    Private Function funMontaSQLCadastro() As String

        Dim LocTamLote As Short
        Dim ultimoCampo As String
        Dim primeiroCampo As String
        Dim LocCampoOpcional As String

        funMontaSQLCadastro = ""
        primeiroCampo = ""
        ultimoCampo = ""
        LocCampoOpcional = ""

        ' Dismissed employees are always included; this flag is set before funSQLSelecao reads the
        ' same object further down.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        ' An organogram of 0 is replaced by the principal one, so the mask lookup and the Lotacao
        ' filter never use 0.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = modComum.BuscaOrganogramaPrincipal()
        End If

        'Verifica a mascara principal
        LocMascara = modComum.ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The larger of the two levels wins; for example, totalization 3 and page-break 2 give 3.
        LocTamLote = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0

        ' When both levels are 0 the mask length stays 0; otherwise it is the length of the
        ' lotacao text built for that level.
        If LocTamLote > 0 Then
            LocTamanhoMascara = VBLibrary.VB6Methods.Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, LocTamLote))
        End If

        glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, nmAgencia, Pessoa.nrCPF, "
        glbSQL = glbSQL & "Pessoa.CdPais, Pessoa.CdUf, Pessoa.CdMunicipio, Pessoa.CdLogradouro, Pessoa.NrSegmento, Pessoa.DsComplLogradouro, Pessoa.NrEndereco, "
        glbSQL = glbSQL & "Lotacao.cdLotacao, Lotacao.cdLocal, Funcionario.cdFilial, Pessoa.dtNascimento,"
        glbSQL = glbSQL & "Liquido.vlParcela, Liquido.inPago, Liquido.dtCompetencia, sqHabilitacao,"
        glbSQL = glbSQL & "Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido, Liquido.dtPagamento, Liquido.tpcalculo, "
        glbSQL = glbSQL & "Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.dtAdmissao, Funcionario.dtRescisao, "
        glbSQL = glbSQL & "Filial.nrInscricao, Filial.nmFilial, "
        ' Account columns come back as '0' unless the payment kind is 'B', so 'D' rows admitted by
        ' the filter further down carry zeroed account data in the result.
        glbSQL = glbSQL & " CASE WHEN Funcionario.inPagamentoLiquido = 'B' THEN Funcionario.nrAgenciaContaCorrente ELSE Convert(varchar,0) END nrAgenciaContaCorrente,"
        glbSQL = glbSQL & " CASE WHEN Funcionario.inPagamentoLiquido = 'B' THEN Funcionario.nrBancoContaCorrente ELSE Convert(varchar,0) END nrBancoContaCorrente,"
        glbSQL = glbSQL & " CASE WHEN Funcionario.inPagamentoLiquido = 'B' THEN Funcionario.nrContaCorrente ELSE Convert(varchar,0) END nrContaCorrente,"
        glbSQL = glbSQL & " CASE WHEN Funcionario.inPagamentoLiquido = 'B' THEN Funcionario.dgContaCorrente ELSE Convert(varchar,0) END dgContaCorrente,"
        glbSQL = glbSQL & "Funcionario.cdCargo, "
        glbSQL = glbSQL & "cdTipoContaCorrente, cdTipoContaDOCOP, Banco.nmBanco, Agencia.dgAgencia,  "
        glbSQL = glbSQL & "HR.dtReintegracao "
        ' The nrSequencia column is added only for bank 4 with a positive indicator; the table
        ' name comes from locnmIndicadorFuncionalFuncionario.
        If (locBanco = 4 And Val(txtIndFuncional.Text) > 0) Then
            glbSQL = glbSQL & " ,(SELECT nrSequencia from " & locnmIndicadorFuncionalFuncionario
            glbSQL = glbSQL & " WHERE " & locnmIndicadorFuncionalFuncionario & ".CdMatricula = Funcionario.CdMatricula"
            glbSQL = glbSQL & " AND   " & locnmIndicadorFuncionalFuncionario & ".sqContrato =  Funcionario.sqContrato"
            glbSQL = glbSQL & " AND   " & locnmIndicadorFuncionalFuncionario & ".cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " AND   " & locnmIndicadorFuncionalFuncionario & ".cdIndicador = " & Val(txtIndFuncional.Text) & ")as nrSequencia"
        End If
        ' Comma joins are mixed with one left join; dtReintegracao is null unless a reinstatement
        ' falls in the same month and year as locDtMovimento.
        glbSQL = glbSQL & " FROM Pessoa, Funcionario"
        glbSQL = glbSQL & " left Join HISTORICO_REINTEGRACAO HR "
        glbSQL = glbSQL & " on  HR.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & " and HR.sqContrato = Funcionario.sqContrato   "
        glbSQL = glbSQL & " and month(HR.dtReintegracao) = " & Month(locDtMovimento)
        glbSQL = glbSQL & " and year(HR.dtReintegracao) = " & Year(locDtMovimento)
        glbSQL = glbSQL & ", Filial, Liquido, Lotacao, Agencia, Banco "

        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = Liquido.cdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = Liquido.SqContrato)"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   Funcionario.CdFilial = Filial.CdFilial"
        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' The competence filter is skipped only when this combined expression is nonzero, meaning
        ' the retroactive-vacation value is set and the calculation type is 3. Otherwise, a
        ' movement in month 03 of year Y keeps only rows dated #03/01/Y#.
        If (locinPermiteFeriasRetroativa And (locTpCalculo = 3)) = 0 Then
            glbSQL = glbSQL & " AND   Liquido.dtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtMovimento, "mm", 0, 0) & "/01/" & VBLibrary.VB6Methods.Format6(locDtMovimento, "yyyy", 0, 0) & "#"
        End If

        ' Type 9 also takes rows of type 1.
        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND  Liquido.tpCalculo in(9,1) "
        Else
            glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & locTpCalculo
        End If
        ' Types 8, 9 and 10 are narrowed to the sequence chosen in cboSqCalculo; Val turns
        ' non-numeric text into 0.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND   Liquido.sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If
        ' Both ends of the payment-date range are inclusive and are written month first inside #
        ' delimiters.
        glbSQL = glbSQL & " AND   Liquido.dtPagamento between #" & VBLibrary.VB6Methods.Format6(mskDataPagamentoDe.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND  #" & VBLibrary.VB6Methods.Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & modSELECAO.funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        glbSQL = glbSQL & " AND   Funcionario.inPagamentoLiquido in ('B','D')"

        Dim UltimoNivel As Boolean = False

        primeiroCampo = ""
        ultimoCampo = ""
        LocCampoOpcional = ""
        ' For these banks an optional parenthesized group is built. UltimoNivel and primeiroCampo
        ' record which parentheses are left open so that they are closed further down.
        If (locBanco = 0 Or locBanco = 13 Or locBanco = 14 Or locBanco = 17 Or locBanco = 18) Then
            ' A value of 0 or less, or 99, counts as "not filled" for every account-type field.
            If (Val(mskcdTipoContaCorrente_000.Text) > 0 And (Val(mskcdTipoContaCorrente_000.Text) <> 99)) Then

                ' With chkParcela checked, the group opens with inLiquido <> 0 instead of the
                ' first account type.
                If chkParcela.Value = 1 Then
                    glbSQL = glbSQL & " AND ("
                    glbSQL = glbSQL & " ( Liquido.inLiquido <> 0  ) "
                    UltimoNivel = True
                Else
                    glbSQL = glbSQL & " AND ("
                    UltimoNivel = True
                    glbSQL = glbSQL & "  Funcionario.cdTipoContaCorrente = " & Val(mskcdTipoContaCorrente_000.Text)
                End If

                ' The bank and agency condition goes inside the open group with AND and leaves its
                ' own parenthesis open; primeiroCampo marks it for closing.
                If Val(mskcdBanco.Text) > 0 Then
                    LocCampoOpcional = LocCampoOpcional & " AND ("
                    LocCampoOpcional = LocCampoOpcional & "      (Funcionario.nrBancoContaCorrente = " & Val(mskcdBanco.Text)
                    If Val(mskcdAgencia.Text) > 0 Then
                        LocCampoOpcional = LocCampoOpcional & " AND Funcionario.nrAgenciaContaCorrente = " & Val(mskcdAgencia.Text)
                    End If
                    LocCampoOpcional = LocCampoOpcional & ")"
                    primeiroCampo = "1"
                End If

                If LocCampoOpcional <> "" Then
                    glbSQL = glbSQL & LocCampoOpcional
                End If
                ' From here on, ultimoCampo = "1" makes each later condition join the open group
                ' with OR. If the first field was not filled, the conditions are added to the main
                ' WHERE with AND instead. For example, with 000 = 1, 001 = 2 and no bank, the text
                ' is "AND ( Funcionario.cdTipoContaCorrente = 1 OR
                ' (Funcionario.cdTipoContaCorrente = 2) )".
                ultimoCampo = "1"

            End If

            If (Val(mskcdTipoContaCorrente_001.Text) > 0 And (Val(mskcdTipoContaCorrente_001.Text) <> 99)) Then
                If ultimoCampo = "1" Then
                    glbSQL = glbSQL & " OR "
                Else
                    glbSQL = glbSQL & " AND "
                End If
                glbSQL = glbSQL & " (Funcionario.cdTipoContaCorrente = " & Val(mskcdTipoContaCorrente_001.Text) & ")"
            End If

            If (Val(mskcdTipoContaCorrente_002.Text) > 0 And (Val(mskcdTipoContaCorrente_002.Text) <> 99)) Then
                If ultimoCampo = "1" Then
                    glbSQL = glbSQL & " OR "
                Else
                    glbSQL = glbSQL & " AND "
                End If
                ' Fields 002 and 003 both test cdTipoContaDOCOP, not cdTipoContaCorrente.
                glbSQL = glbSQL & " (Funcionario.cdTipoContaDOCOP = " & Val(mskcdTipoContaCorrente_002.Text) & ")"
            End If

            If (Val(mskcdTipoContaCorrente_003.Text) > 0 And (Val(mskcdTipoContaCorrente_003.Text) <> 99)) Then
                If ultimoCampo = "1" Then
                    glbSQL = glbSQL & " OR "
                Else
                    glbSQL = glbSQL & " AND "
                End If
                glbSQL = glbSQL & " (Funcionario.cdTipoContaDOCOP = " & Val(mskcdTipoContaCorrente_003.Text) & ")"
            End If

            ' The bank and agency alternative is added here only when field 002 is not filled. It
            ' joins with OR or AND by the same rule as the account-type fields.
            If (Val(mskcdTipoContaCorrente_002.Text) <= 0 Or (Val(mskcdTipoContaCorrente_002.Text) = 99)) Then
                If Val(mskcdBanco.Text) > 0 Then
                    LocCampoOpcional = ""
                    If ultimoCampo = "1" Then
                        LocCampoOpcional = " OR "
                    Else
                        LocCampoOpcional = " AND "
                    End If
                    LocCampoOpcional = LocCampoOpcional & " (Funcionario.nrBancoContaCorrente = " & Val(mskcdBanco.Text)
                    If Val(mskcdAgencia.Text) > 0 Then
                        LocCampoOpcional = LocCampoOpcional & " AND Funcionario.nrAgenciaContaCorrente = " & Val(mskcdAgencia.Text)
                    End If
                    LocCampoOpcional = LocCampoOpcional & " )"

                    glbSQL = glbSQL & LocCampoOpcional

                End If
            End If

            ' The bank parenthesis opened inside the group is closed first, then the group itself.
            If primeiroCampo = "1" Then
                glbSQL = glbSQL & " )"
            End If

            If UltimoNivel = True Then
                glbSQL = glbSQL & " )"
            End If
        Else

            ' For other banks, the bank and agency filters are ANDed inside one parenthesized
            ' clause. For example, bank 1 with agency 234 gives " AND (
            ' Funcionario.nrBancoContaCorrente = 1 AND Funcionario.nrAgenciaContaCorrente = 234)
            ' ".
            If Val(mskcdBanco.Text) > 0 Then
                LocCampoOpcional = LocCampoOpcional & " Funcionario.nrBancoContaCorrente = " & Val(mskcdBanco.Text)
            End If
            If Val(mskcdAgencia.Text) > 0 Then
                LocCampoOpcional = LocCampoOpcional & " AND Funcionario.nrAgenciaContaCorrente = " & Val(mskcdAgencia.Text)
            End If

            If LocCampoOpcional <> "" Then
                glbSQL = glbSQL & " AND (" & LocCampoOpcional & ") "
            End If

        End If

        ' These are inner-join conditions, so employees whose bank or agency has no matching row
        ' are dropped.
        glbSQL = glbSQL & " AND Banco.nrBanco = Funcionario.nrBancoContaCorrente"
        glbSQL = glbSQL & " AND (Agencia.nrBanco = Funcionario.nrBancoContaCorrente"
        glbSQL = glbSQL & " AND Agencia.nrAgencia = Funcionario.nrAgenciaContaCorrente)"

        'Nao incluir pensao
        glbSQL = glbSQL & " AND Liquido.tpPensao <> 1"

        ' The same text stays in glbSQL for callers that read it directly.
        funMontaSQLCadastro = glbSQL
    End Function

End Class
