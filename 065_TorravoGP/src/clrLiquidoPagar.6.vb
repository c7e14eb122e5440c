' Builds a work table of net-pay lines, one per qualifying row of the class's snpFuncionario
' recordset. The routine empties the work table, then walks snpFuncionario in order. A filter
' driven by locTpCalculo and each row's own calculation type, pension type and termination or
' reinstatement dates decides whether the row is kept. Each kept row is matched to its first
' Lotacao row and gets its bank details, either from its own columns or through
' BuscaInformacaoBeneficiario, and is then written with one INSERT. Form checkboxes and masks also
' shape the inserted values, so the class fields and form controls must be set before the call.
Imports SUControls
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports GP
Imports GARMETIX.GP.AcessoDados
Imports Torravo.GP.Global
Imports System.Windows.Forms

Partial Public Class clrLiquidoPagar
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Any failed recordset creation ends the routine at once, so rows already inserted stay in the
    ''' work table and the remaining employees are not processed.
    ''' </summary>
    Private Sub ProcessaFuncionarios()
        Dim snpLotacao As VBLibrary.DAORecordset
        Dim snpBanco As VBLibrary.DAORecordset
        Dim varCdOrgao As String
        Dim varNomeFuncionario As String = ""
        Dim varCPF As String = ""

        Dim varBancoDestino As String = ""
        Dim varAgenciaDestino As String = ""
        Dim varBancoCheque As String = ""
        Dim varAgenciaCheque As String = ""
        ' One-character fixed string for the agency check digit, so any value assigned to it keeps
        ' a single character.
        Dim varDgAgenciaDestino As New VBLibrary.VB6FixedString(1)
        Dim varContaCorrente As String = ""
        Dim varDgContaCorrente As String = ""
        Dim varTpPgLiquido As String = ""
        Dim varTpConta As String = ""

        ' If this Banco/Agencia recordset cannot be opened, the routine ends before the work table
        ' is touched.
        glbSQL = "SELECT Agencia.nrBanco, Agencia.NrAgencia, Agencia.DgAgencia FROM Banco,Agencia"
        glbSQL = glbSQL & " WHERE Agencia.nrBanco = Banco.nrBanco"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpBanco) Then
            Exit Sub
        End If
        varCdOrgao = glbSQL

        ' Clears the work table first, so each run holds only the rows written by this pass.
        glbSQL = "DELETE FROM " & locNomeTabela
        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma)


        ' The loop needs snpFuncionario to be already open with every field read below, such as
        ' vlParcela, tpPensao, inPagtoJuntoFolha, the dates and the bank columns.
        snpFuncionario.MoveFirst()
        While Not snpFuncionario.EOF

            ' Progress shows the current row position against the recordset's row count, for
            ' example "Registro 3 de 120".
            InstanciaProgressoAtualiza("Processando funcionários", String.Format("Registro {0} de {1}", snpFuncionario.AbsolutePosition, snpFuncionario.RecordCount), "", "", 0)

            'Checka se o valor a ser processado é válido
            If snpFuncionario("vlParcela").Value > 0 Then

                ' With locTpCalculo = 9, a row that has a termination or reinstatement date is
                ' filtered by its own tpCalculo. A row that has neither date goes straight to
                ' ChecaPagamento.
                If locTpCalculo = 9 Then
                    If IsDate6(snpFuncionario("dtRescisao").Value) Or IsDate6(snpFuncionario("dtReintegracao").Value) Then
                        If snpFuncionario("tpCalculo").Value = 1 Then
                            ' For a row with calculation type 1, it is skipped when it has a
                            ' reinstatement date, when tpPensao is 0, or when tpPensao is 1 and
                            ' inPagtoJuntoFolha is "N". For example, tpPensao 2 with no
                            ' reinstatement date is processed.
                            If IsDate6(snpFuncionario("dtReintegracao").Value) OrElse snpFuncionario("tpPensao").Value = 0 _
                                OrElse (snpFuncionario("tpPensao").Value = 1 And _
                                snpFuncionario("inPagtoJuntoFolha").Value = "N") OrElse _
                                    snpFuncionario("vlParcela").Value = 0 Then
                            Else
                                GoTo ChecaPagamento
                            End If
                        ElseIf snpFuncionario("tpCalculo").Value = 9 Then
                            ' For a row with calculation type 9, only pension type 1 with
                            ' inPagtoJuntoFolha "N" or a blank is skipped. Every other row is
                            ' processed.
                            If (snpFuncionario("tpPensao").Value = 1 And (snpFuncionario("inPagtoJuntoFolha").Value = "N" Or _
                                                        snpFuncionario("inPagtoJuntoFolha").Value = " ")) OrElse _
                                                snpFuncionario("vlParcela").Value = 0 Then
                            Else
                                GoTo ChecaPagamento
                            End If
                        Else
                            ' The empty Then branch falls through to GoTo skipFilter, so a zero
                            ' amount is skipped and anything else is processed.
                            If snpFuncionario("vlParcela").Value = 0 Then Else GoTo ChecaPagamento
                        End If
                    Else
                        If snpFuncionario("vlParcela").Value = 0 Then Else GoTo ChecaPagamento
                    End If
                ElseIf locTpCalculo = 1 Then
                    ' With locTpCalculo = 1, a row that has a termination date is kept unless it
                    ' is a calculation-type-9 row for pension type 1 paid separately
                    ' (inPagtoJuntoFolha "N").
                    If IsDate6(snpFuncionario("dtRescisao").Value) Then
                        If snpFuncionario("tpCalculo").Value = 9 Then
                            If (snpFuncionario("tpPensao").Value = 1 And (snpFuncionario("inPagtoJuntoFolha").Value = "N")) OrElse _
                                snpFuncionario("vlParcela").Value = 0 Then
                            Else
                                GoTo ChecaPagamento
                            End If
                        Else
                            If snpFuncionario("vlParcela").Value = 0 Then Else GoTo ChecaPagamento
                        End If
                    Else
                        ' A row without a termination date is skipped whenever it is a pension row
                        ' of type 1. For example, tpPensao 0 is processed and tpPensao 1 is
                        ' dropped.
                        If (snpFuncionario("tpPensao").Value = 1) OrElse _
                            (snpFuncionario("vlParcela").Value = 0) Then
                        Else
                            GoTo ChecaPagamento
                        End If
                    End If
                Else
                    ' Any other locTpCalculo applies no filter: every row with a positive amount
                    ' is processed.
                    GoTo ChecaPagamento
                End If

                ' Reached only when a branch above chose to skip the row, so it jumps past the
                ' insert to the MoveNext.
                GoTo skipFilter
ChecaPagamento:
                ' The Lotacao lookup uses the selected organogram. A code above 100 matches on the
                ' row's cdLotacaoQuebra, and any other code matches on its cdLocal.
                glbSQL = "SELECT * FROM Lotacao "
                glbSQL = glbSQL & "WHERE cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    glbSQL = glbSQL & " AND cdLotacao = """ & supDuplicaAspas(snpFuncionario("cdLotacaoQuebra").Value) & """"
                Else
                    glbSQL = glbSQL & " AND cdLocal = " & snpFuncionario("cdlocal").Value
                End If
                glbSQL = glbSQL & " ORDER BY Lotacao.CdLotacao"
                ' Only the first Lotacao row in CdLotacao order is used for the insert.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpLotacao) Then
                    Exit Sub
                End If

                ' A row with no matching Lotacao is silently left out of the work table.
                If Not snpLotacao.EOF Then

                    ' tpPensao 0 takes name, CPF, bank, agency, account, account type, cheque bank
                    ' and payment mode straight from the employee row.
                    If snpFuncionario("tpPensao").Value = 0 Then
                        varNomeFuncionario = snpFuncionario("nmFuncionario").Value
                        varCPF = snpFuncionario("nrCPF").Value
                        varBancoDestino = snpFuncionario("nrBancoContaCorrente").Value
                        varAgenciaDestino = snpFuncionario("nrAgenciaContaCorrente").Value

                        ' The agency check digit is looked up by bank and agency number in
                        ' Agencia.
                        glbSQL = "SELECT DgAgencia "
                        glbSQL = glbSQL & "FROM Agencia"
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & " nrBanco =" & varBancoDestino
                        glbSQL = glbSQL & " AND nrAgencia =" & varAgenciaDestino
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
                            Exit Sub
                        End If
                        ' It defaults to a blank before the lookup, so an agency missing from
                        ' Agencia still yields a one-character value.
                        varDgAgenciaDestino.Value = " "
                        If Not snpWork.EOF Then
                            varDgAgenciaDestino.Value = snpWork("dgAgencia").Value
                        End If
                        snpWork.Close()

                        varContaCorrente = snpFuncionario("NrContaCorrente").Value
                        ' A null account digit becomes two blanks, so the quoted value inserted
                        ' later is never built from a null.
                        If IsNull(snpFuncionario("dgContaCorrente").Value) Then
                            varDgContaCorrente = "  "
                        Else
                            varDgContaCorrente = snpFuncionario("dgContaCorrente").Value
                        End If
                        varTpConta = snpFuncionario("cdTipoContaCorrente").Value

                        varBancoCheque = snpFuncionario("nrBancoCheque").Value
                        varAgenciaCheque = snpFuncionario("nrAgenciaCheque").Value
                        varTpPgLiquido = snpFuncionario("InPagamentoLiquido").Value

                    Else
                        ' Pension rows draw every value from BuscaInformacaoBeneficiario, which is
                        ' passed the beneficiary key, the field name wanted, a date argument and
                        ' the selection data.
                        varNomeFuncionario = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nmBeneficiario",
                                                                         "",
                                                                         dadosSelecaoFuncionario)
                        ' An empty name is replaced by a fixed placeholder, so the work table
                        ' never gets a blank beneficiary name.
                        If varNomeFuncionario = "" Then
                            varNomeFuncionario = "Beneficiário não cadastrado"
                        End If

                        varCPF = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nrCpf",
                                                                         "",
                                                                         dadosSelecaoFuncionario)
                        ' An empty CPF becomes "0", because it is concatenated unquoted into the
                        ' INSERT and must still form a numeric value.
                        If varCPF = "" Then
                            varCPF = "0"
                        End If

                        ' With locTabelaWork "Funcionario", the lookup gets an empty date.
                        ' Otherwise it gets dadosSelecaoFuncionario.dtAte. The same rule is used
                        ' for bank, agency, account, digit and account type.
                        If locTabelaWork = "Funcionario" Then
                            varBancoDestino = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nrBanco",
                                                                         "",
                                                                         dadosSelecaoFuncionario)
                        Else
                            varBancoDestino = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nrBanco",
                                                                         dadosSelecaoFuncionario.dtAte,
                                                                         dadosSelecaoFuncionario)
                        End If
                        If locTabelaWork = "Funcionario" Then
                            varAgenciaDestino = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nrAgencia",
                                                                         "",
                                                                         dadosSelecaoFuncionario)
                        Else
                            varAgenciaDestino = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nrAgencia",
                                                                         dadosSelecaoFuncionario.dtAte,
                                                                         dadosSelecaoFuncionario)
                        End If

                        ' The agency digit is resolved again for the beneficiary's bank and
                        ' agency, with the same blank default when no Agencia row matches.
                        glbSQL = "SELECT DgAgencia "
                        glbSQL = glbSQL & "FROM Agencia"
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & " nrBanco =" & varBancoDestino
                        glbSQL = glbSQL & " AND nrAgencia =" & varAgenciaDestino
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
                            Exit Sub
                        End If
                        varDgAgenciaDestino.Value = " "
                        If Not snpWork.EOF Then
                            varDgAgenciaDestino.Value = snpWork("dgAgencia").Value
                        End If
                        snpWork.Close()

                        If locTabelaWork = "Funcionario" Then
                            varContaCorrente = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nrConta",
                                                                         "",
                                                                         dadosSelecaoFuncionario)
                        Else
                            varContaCorrente = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nrConta",
                                                                         dadosSelecaoFuncionario.dtAte,
                                                                         dadosSelecaoFuncionario)
                        End If
                        If locTabelaWork = "Funcionario" Then
                            varDgContaCorrente = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nrDigito",
                                                                         "",
                                                                         dadosSelecaoFuncionario)
                        Else
                            varDgContaCorrente = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nrDigito",
                                                                         dadosSelecaoFuncionario.dtAte,
                                                                         dadosSelecaoFuncionario)
                        End If


                        ' Cheque bank and agency always use an empty date argument, and an empty
                        ' result becomes "0" so the unquoted INSERT values stay numeric.
                        varBancoCheque = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "nrBancoCheque",
                                                                         "",
                                                                         dadosSelecaoFuncionario)
                        If varBancoCheque = "" Then
                            varBancoCheque = "0"
                        End If

                        varAgenciaCheque = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "NrAgenciaCheque",
                                                                         "",
                                                                         dadosSelecaoFuncionario)
                        If varAgenciaCheque = "" Then
                            varAgenciaCheque = "0"
                        End If

                        ' The beneficiary payment mode comes back as a code and is mapped below to
                        ' the letter stored in inPagamentoLiquido.
                        varTpPgLiquido = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "CdModopagto",
                                                                         "",
                                                                         dadosSelecaoFuncionario)

                        'Verifica opção configurada para forma de pagamento
                        Select Case varTpPgLiquido
                            ' Mapping: "0" becomes B, "1" becomes C, "2" becomes D, and any other
                            ' value, including an empty result, becomes X.
                            Case "0"
                                varTpPgLiquido = "B"
                            Case "1"
                                varTpPgLiquido = "C"
                            Case "2"
                                varTpPgLiquido = "D"
                            Case Else
                                varTpPgLiquido = "X"
                        End Select


                        If locTabelaWork = "Funcionario" Then
                            varTpConta = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "TpConta",
                                                                         "",
                                                                         dadosSelecaoFuncionario)
                        Else
                            varTpConta = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         snpFuncionario("tpPensao").Value,
                                                                         snpFuncionario("cdBeneficiario").Value,
                                                                         "TpConta",
                                                                         dadosSelecaoFuncionario.dtAte,
                                                                         dadosSelecaoFuncionario)
                        End If
                    End If

                    ' One INSERT per kept row. The order of the column list must match the order
                    ' in which the values are appended below.
                    glbSQL = "INSERT INTO " & locNomeTabela & " ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "sqContrato, "
                    glbSQL = glbSQL & "tpPensao,"
                    glbSQL = glbSQL & "cdBeneficiario,"
                    glbSQL = glbSQL & "cdCargo, "
                    glbSQL = glbSQL & "nmFuncionario, "
                    glbSQL = glbSQL & "cdOrganograma, "
                    glbSQL = glbSQL & "cdLotacao, "
                    glbSQL = glbSQL & "NrNivel, "
                    glbSQL = glbSQL & "nrCPF, "

                    glbSQL = glbSQL & "cdTipoContaCorrente,"
                    glbSQL = glbSQL & "nrBancoContaCorrente, "
                    glbSQL = glbSQL & "nrAgenciaContaCorrente, "
                    glbSQL = glbSQL & "dgAgenciaContaCorrente, "
                    glbSQL = glbSQL & "nrAgenciaContaCorrIMP, "
                    glbSQL = glbSQL & "dgAgenciaContaCorrIMP, "
                    glbSQL = glbSQL & "nrContaCorrente, "
                    glbSQL = glbSQL & "dgContaCorrente, "


                    glbSQL = glbSQL & "nrBancoCheque, "
                    glbSQL = glbSQL & "nrAgenciaCheque, "
                    glbSQL = glbSQL & "inPago,"
                    glbSQL = glbSQL & "inLiquido,"
                    glbSQL = glbSQL & "inPagamentoLiquido,"
                    glbSQL = glbSQL & "dtCompetenciaBloqueio,"
                    glbSQL = glbSQL & "vlParcela, "
                    glbSQL = glbSQL & "tpCalculo, "
                    glbSQL = glbSQL & "sqHabilitacao "
                    glbSQL = glbSQL & ")"
                    glbSQL = glbSQL & "VALUES ("
                    ' Numeric keys and codes are concatenated unquoted. Text values are wrapped in
                    ' double quotes after passing through supDuplicaAspas.
                    glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("tpPensao").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("cdBeneficiario").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("cdCargo").Value
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(varNomeFuncionario) & """"
                    glbSQL = glbSQL & ", " & snpLotacao("cdOrganograma").Value

                    ' A positive LocTamanhoMascara truncates the Lotacao code to that many leading
                    ' characters. For example, a mask of 4 turns "01020304" into "0102".
                    If LocTamanhoMascara > 0 Then
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(Strings.Left(snpLotacao("cdLotacao").Value, LocTamanhoMascara)) & """"
                    Else
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(snpLotacao("cdLotacao").Value) & """"
                    End If
                    glbSQL = glbSQL & ", " & snpLotacao("nrNivel").Value

                    glbSQL = glbSQL & ", " & varCPF

                    glbSQL = glbSQL & ", " & varTpConta
                    glbSQL = glbSQL & ", " & varBancoDestino

                    ' With the bank option checked and the agency option unchecked, the agency is
                    ' written as 0 and its digit as a blank. The IMP agency columns that follow
                    ' always get the real agency and digit.
                    If chkinBanco.Value And Not chkInAgencia.Value Then
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", ' '"
                    Else
                        glbSQL = glbSQL & ", " & varAgenciaDestino
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(varDgAgenciaDestino.Value) & """"
                    End If
                    glbSQL = glbSQL & ", " & varAgenciaDestino
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(varDgAgenciaDestino.Value) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(varContaCorrente) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(varDgContaCorrente) & """"

                    glbSQL = glbSQL & ", " & varBancoCheque
                    glbSQL = glbSQL & ", " & varAgenciaCheque
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario("inPago").Value) & """"
                    glbSQL = glbSQL & ", " & snpFuncionario("inLiquido").Value
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(varTpPgLiquido) & """"

                    ' The blocked-credit competence date is written only when the blocked-credit
                    ' frame is enabled, the ignore box is unchecked and both payment dates parse
                    ' as dates. In every other case the column gets Null.
                    If fraCreditoBloqueado.Enabled And chkIgnoraBloqueado.Value = 0 _
                        And IsDate6(mskDataPagamentoDe.Text) _
                            And IsDate6(mskDataPagamentoAte.Text) Then
                        If IsDate6(snpFuncionario("dtCompetenciaBloqueio").Value) Then
                            ' The date is formatted as mm/dd/yyyy between # delimiters, the
                            ' date-literal syntax of Access SQL.
                            glbSQL = glbSQL & " , #" & VBLibrary.VB6Methods.Format6(snpFuncionario("dtCompetenciaBloqueio").Value, "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            glbSQL = glbSQL & ", Null"
                        End If
                    Else
                        glbSQL = glbSQL & ", Null"
                    End If


                    ' The amount is converted to American number format, so a decimal comma cannot
                    ' split it into two SQL values.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpFuncionario("vlParcela").Value)
                    glbSQL = glbSQL & ", " & snpFuncionario("tpCalculo").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("sqHabilitacao").Value
                    glbSQL = glbSQL & ")"

                    ' A failed insert ends the whole routine rather than skipping just this
                    ' employee.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                        Exit Sub
                    End If
                    ' The Lotacao recordset is closed only on the insert path, after its values
                    ' have been read into the statement.
                    snpLotacao.Close()

                End If 'Verifica pensão e registro em lotacao
skipFilter:
            End If 'verifica dacom pagamento

            ' Both kept and skipped rows reach this advance, because skipFilter sits inside the
            ' positive-amount block.
            snpFuncionario.MoveNext()
        End While
        ' Closes the Banco/Agencia recordset opened before the loop, once every row has been
        ' visited.
        snpBanco.Close()

    End Sub

End Class
