' Prints the transport-line user report for the selected employees, and resets the form. The print
' routine locks the search fields, runs the selection and opens a modal print-selection dialog.
' Only when that dialog sets GlbSelecaoImpresso.inOk does it build a SQL query from
' dadosSelecaoFuncionario and GlbSelecaoImpresso, sometimes against a work table with a
' timestamped name. It then walks the recordset and prints fixed-width lines. Repeated employee,
' lotação and transport-company values on consecutive rows are blanked, and FimImprime closes the
' recordset and clears the form.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports Torravo.Comum


Partial Public Class clrFuncionarioLinha
	Inherits SULibrary.SUControlador

    Public Sub sbbButtonBar_Imprime()
        Dim lngAnterior As Integer
        Dim intSqContratoAnterior As Short
        Dim rcc As DAORecordset
        Dim lngNumero As Short
        Dim intSuspenso As Short
        Dim intTmBrancoCdEmpTransp As Short
        Dim strLinha As String
        Dim strEmpLotAnterior As String
        Dim tabTemp As Object
        Dim strQuery As String

        Try

            ' These fields stay disabled after printing; when the dialog is not confirmed,
            ' supVoltaCampo(txtNmFuncionario) is called instead.
            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False
            txtnrCartao.Enabled = False


            Call cmdSeleciona_Click()

            ' The dialog is shown modally, so the code below runs only after it closes. Both
            ' buttons are enabled again only when the user confirms.
            sbbButtonBar.Enabled = False
            CmdBotaoConsultaEspecifica.Enabled = False
            ValeTranForms.frmSelecaoImpressao.Show(1)

            If GlbSelecaoImpresso.inOk Then

                sbbButtonBar.Enabled = True 'se entrou pq imprimiu algo
                CmdBotaoConsultaEspecifica.Enabled = True
                ' An organograma of 0 is replaced by the main one, and the query filters
                ' Lotacao.cdOrganograma on this value.
                If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal
                glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
                ' Takes the larger of the totalization and page-break levels. Totalization 2 with
                ' page break 3 gives 3, and 4 with 3 gives 4.
                glfNivelCabecalho = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao <= dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao)

                glfTamanhoMascara = 0
                ' The mask length stays 0 unless a header level is set. It is then the length of
                ' the lotação built up to that level.
                If glfNivelCabecalho > 0 Then glfTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))

                'flag para saber se selecionou mudanca de cedencia ou substituicao na tab de work cdencia
                tabTemp = "Funcionario"

                'if teve mudanca de quebre de org,empresa
                intSuspenso = (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao
                ' When any of these conditions holds, rows come from a work table named "Work"
                ' followed by Timer6 formatted to six digits, filled by
                ' subTabWorkFuncionarioCriacao. Otherwise tabTemp stays "Funcionario".
                If intSuspenso Then
                    tabTemp = "Work" & Format6(Timer6(), "000000", 0, 0)
                    Call subTabWorkFuncionarioCriacao(tabTemp, dadosSelecaoFuncionario, False, False, False)
                End If


                ' In the placeholders, {0} is the organograma, {1} the selection filter, {2} the
                ' suspension filter and {3} the card check. The text ends in ORDER BY, so the sort
                ' columns are appended after formatting.
                strQuery = ("SELECT DISTINCT Pessoa.CdPessoa, Pessoa.NmFuncionario, Funcionario.nrCartaoValeTransp, FuncionarioLinha.*, " & vbNewLine & "                                               Funcionario.CdLocal, Funcionario.CdCargo, Lotacao.cdOrganograma " & vbNewLine & _
                            "                                 FROM FuncionarioLinha, Funcionario, Pessoa, Lotacao" & vbNewLine & _
                            "                                WHERE Funcionario.CdPessoa         = Pessoa.CdPessoa" & vbNewLine & _
                            "                                  AND Funcionario.CdLocal          = Lotacao.cdLocal" & vbNewLine & _
                            "                                  AND FuncionarioLinha.CdMatricula = Funcionario.CdMatricula" & vbNewLine & _
                            "                                  AND FuncionarioLinha.SqContrato  = Funcionario.SqContrato" & vbNewLine & _
                            "                                  AND Lotacao.cdOrganograma        = {0}" & vbNewLine & _
                            "                                      {1}" & vbNewLine & _
                            "                                      {2}" & vbNewLine & _
                            "                                      {3} " & vbNewLine & _
                            "                            ORDER BY ")

                ' {2} is filled only when RelSuspenso is nonzero. Each mm/yyyy bound gets "01/" in
                ' front and is reformatted as mm/dd/yyyy inside # delimiters. {3} is filled when
                ' CriticaCartao is nonzero and keeps employees whose card number is 0 and whose
                ' transport company has inusacartao = -1.
                strQuery = String.Format(strQuery, dadosSelecaoFuncionario.cdOrganograma, funSQLSelecao(CStr(tabTemp), dadosSelecaoFuncionario), If(GlbSelecaoImpresso.RelSuspenso = 0, "", String.Format(" AND FuncionarioLinha.InSuspenso = 'S' " & vbNewLine & "                                         AND FuncionarioLinha.dtFimSuspenso BETWEEN #{0}# " & vbNewLine & "                                                                                AND #{1}#", Format6(CDate6("01/" & GlbSelecaoImpresso.dtDe), "mm/dd/yyyy", 0, 0), Format6(CDate6("01/" & GlbSelecaoImpresso.dtAte), "mm/dd/yyyy", 0, 0))), IIf(GlbSelecaoImpresso.CriticaCartao = 0, "", " AND  Funcionario.nrCartaoValeTransp = 0" & vbNewLine & "                                        AND EXISTS ( " & vbNewLine & "                                                      SELECT cdempresaTransp " & vbNewLine & "                                                        FROM empresatransporte" & vbNewLine & "                                                       WHERE (" & vbNewLine & "                                                                (empresatransporte.inusacartao = -1)" & vbNewLine & "                                                                AND (empresatransporte.cdempresatransp = FUNCIONARIOLINHA.cdempresatransp)" & vbNewLine & "                                                             )" & vbNewLine & "                                                   )"))

                ' The suspended report sorts first by suspension end date, and otherwise card
                ' number can come first. The name is added when inOrdemClass is "A", and
                ' matricula, contract, company and line always follow. The loop starts a new
                ' employee whenever matricula or contract differs from the previous row, so this
                ' order decides where those breaks fall.
                If GlbSelecaoImpresso.RelSuspenso = 1 Then
                    strQuery = strQuery & " FuncionarioLinha.dtFimSuspenso, "
                Else
                    If GlbSelecaoImpresso.inOrdemCartao = 1 Then
                        strQuery = strQuery & " Funcionario.nrCartaoValeTransp, "
                    End If
                End If
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    strQuery = strQuery & " Pessoa.NmFuncionario, FuncionarioLinha.cdmatricula, FuncionarioLinha.SqContrato,  CdEmpresaTransp, CdLinhaTransp "
                Else
                    strQuery = strQuery & " FuncionarioLinha.cdmatricula, FuncionarioLinha.SqContrato,  CdEmpresaTransp, CdLinhaTransp "
                End If

                ' With a work table, subTabWorkFuncionarioSubstituicao rewrites the query text to
                ' use it.
                If tabTemp <> "Funcionario" Then
                    strQuery = subTabWorkFuncionarioSubstituicao(CStr(tabTemp), strQuery)
                End If

                ' If the recordset cannot be created, the method jumps straight to the exit label.
                ' An empty result shows a message and closes through FimImprime, which also clears
                ' the form.
                If Not supCreateRecordset((strQuery), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpR, glbPlataforma, rcc) Then GoTo fimImprime
                If rcc.EOF Then
                    Call supSMsgBox("Não existe dados para impressão.", vbExclamation)
                    FimImprime(rcc)
                    GoTo fimImprime
                End If

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                Call supParametrosConfiguracaoRelatorio("C", 0, "UsuVa@@@.rel", 0, True, 1)
                frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

                ' The report opens with width 222. Its title is built from the company name, the
                ' report name, a card-check suffix when chkCriticaCartao is checked, and the dtDe
                ' month. A failure closes the recordset and exits.
                If supInicializaRelatorio(222, "<@" & glbNomeEmpresa & "@><@Tabela de Usuario Linha Transporte" & IIf(chkCriticaCartao.Value = 1, " - Crítica Cartão Zerado", "") & "@><@" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) & "@><@ @>") = False Then
                    Call FimImprime(rcc)
                    GoTo fimImprime
                End If

                Do While Not rcc.EOF
                    strLinha = ""
                    ' A cancelled report only leaves the loop, so the total, supFinalizaRelatorio
                    ' and FimImprime still run.
                    If glbRelatorioCancelado Then Exit Do

                    If glbSaltouPagina Then Call Cabecalho()

                    'imprime o funcionario se diferente do ultimo lido
                    If lngAnterior <> rcc("cdMatricula").Value Or intSqContratoAnterior <> rcc("sqContrato").Value Then
                        lngNumero = lngNumero + 1
                        lngAnterior = rcc("cdMatricula").Value
                        intSqContratoAnterior = rcc("sqContrato").Value
                        intTmBrancoCdEmpTransp = 0
                        strEmpLotAnterior = ""
                        strLinha = strLinha & Space(11 - Len6(Format6(rcc("cdMatricula").Value, "######-#", 0, 0) & "/" & rcc("sqContrato").Value))
                        strLinha = strLinha & Format6(rcc("cdMatricula").Value, "######-#", 0, 0) & "/" & rcc("sqContrato").Value & " "

                        glbItemSelect = ProcuraPessoa(lngAnterior) 'Salva nome funcionario em glbItemSelect
                        strLinha = strLinha & Mid(glbItemSelect, 1, 25)
                        strLinha = strLinha & Space(25 - Len((Mid(glbItemSelect, 1, 25)))) & " "
                    Else
                        strLinha = strLinha & Space(38)
                    End If
                    ' The lotação column is 24 wide: 23 characters of text and a space. It is
                    ' blank when the lotação is empty or the same as the previous row for this
                    ' employee.
                    If Trim(rcc("cdLotacao").Value) = "" Then
                        strLinha = strLinha & Space(24)
                    Else
                        If strEmpLotAnterior <> rcc("cdLotacao").Value Then
                            strEmpLotAnterior = rcc("cdLotacao").Value
                            ' glfTeste gets the unmasked lotação when glfInQuebraVale is set, and
                            ' otherwise a single space, before Ler_Lotacao builds the description.
                            If glfInQuebraVale Then
                                glfTeste = supTiraMascara(rcc("cdLotacao").Value, glfRetorno)
                            Else
                                glfTeste = Space(1)
                            End If

                            strLinha = strLinha & Mid(supEditaMascara(rcc("cdLotacao").Value, glfMascara) & Ler_Lotacao(), 1, 23)
                            strLinha = strLinha & Space(23 - Len((Mid(supEditaMascara(rcc("cdLotacao").Value, glfMascara) & Ler_Lotacao(), 1, 23)))) & " "
                        Else
                            strLinha = strLinha & Space(24)
                        End If
                    End If
                    ' The company column is 21 wide: the code padded to three digits, a dash and
                    ' the name, cut to 20, then a space. It prints only when the company changes
                    ' within the same employee, because the tracker resets to 0 on each new
                    ' employee.
                    If intTmBrancoCdEmpTransp <> rcc("CdEmpresaTransp").Value Then
                        intTmBrancoCdEmpTransp = rcc("CdEmpresaTransp").Value
                        strLinha = strLinha & Mid(Format6(Format6(intTmBrancoCdEmpTransp, "000", 0, 0), "@@@", 0, 0) & "-" & Ler_Empresa_Transp(intTmBrancoCdEmpTransp), 1, 20)
                        strLinha = strLinha & Space(20 - Len((Mid(Format6(Format6(intTmBrancoCdEmpTransp, "000", 0, 0), "@@@", 0, 0) & "-" & Ler_Empresa_Transp(intTmBrancoCdEmpTransp), 1, 20)))) & " "
                    Else
                        strLinha = strLinha & Space(21)
                    End If
                    ' The line column always prints: 25 characters and a space. The line name is
                    ' looked up with the company code held in the tracker.
                    strLinha = strLinha & Mid(Format6(Format6(rcc("CdLinhaTransp").Value, "000", 0, 0), "@@@", 0, 0) & "-" & Ler_Linha_Transporte(intTmBrancoCdEmpTransp, rcc("CdLinhaTransp").Value), 1, 25)
                    strLinha = strLinha & Space(25 - Len((Mid(Format6(Format6(rcc("CdLinhaTransp").Value, "000", 0, 0), "@@@", 0, 0) & "-" & Ler_Linha_Transporte(intTmBrancoCdEmpTransp, rcc("CdLinhaTransp").Value), 1, 25)))) & " "
                    ' Quantities are right-aligned in four columns with a trailing space. If the
                    ' formatted value is "12", it becomes two spaces, "12" and a space, while zero
                    ' or negative prints five blanks.
                    If rcc("qtResEmp").Value > 0 Then
                        strLinha = strLinha & Space(4 - Len6(Format6(rcc("qtResEmp").Value, "####", 0, 0))) & Format6(rcc("qtResEmp").Value, "####", 0, 0) & " "
                    Else
                        strLinha = strLinha & Space(5)
                    End If
                    If rcc("qtEmpRes").Value > 0 Then
                        strLinha = strLinha & Space(4 - Len6(Format6(rcc("qtEmpRes").Value, "####", 0, 0))) & Format6(rcc("qtEmpRes").Value, "####", 0, 0) & " "
                    Else
                        strLinha = strLinha & Space(5)
                    End If

                    ' Suspended rows show the end month as mm/yyyy and three spaces, filling 10
                    ' columns. Other rows get 10 blanks.
                    If rcc("inSuspenso").Value = "S" Then
                        strLinha = strLinha & Format6(rcc("dtFimSuspenso").Value, "mm/yyyy", 0, 0) & "   "
                    Else
                        strLinha = strLinha & Space(10)
                    End If

                    ' The card number is right-aligned to 15 columns. A zero card prints 15 blanks
                    ' with no trailing space.
                    If rcc("nrCartaoValeTransp").Value > 0 Then
                        strLinha = strLinha & Space(15 - Len6(Format6(rcc("nrCartaoValeTransp").Value, "##############", 0, 0))) & Format6(rcc("nrCartaoValeTransp").Value, "##############", 0, 0) & " "
                    Else
                        strLinha = strLinha & Space(15)
                    End If

                    Call supImprimeLinha(strLinha)
                    strLinha = ""
                    rcc.MoveNext()
                Loop
                Call supImprimeLinha("")
                ' The total counts matricula/contract changes between consecutive rows, not
                ' recordset rows.
                Call supImprimeLinha("Total de Usuários listados............. " & lngNumero)

                Call supFinalizaRelatorio()
                Call FimImprime(rcc)
            Else
                Call supVoltaCampo(txtNmFuncionario)
            End If

        Catch ex As Exception

            ' Errors go to supTrataErro, and the Finally block puts the mouse pointer back on
            ' every path.
            Call supTrataErro(Err)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

fimImprime:

    End Sub

	''' <summary>
	''' Closes the recordset and clears the form. It runs after an empty result, a failed report
	''' start and a normal print, but not when the dialog is cancelled or the recordset cannot be
	''' created.
	''' </summary>
	Private Sub FimImprime(ByVal SnpRelatorio As DAORecordset)

		SnpRelatorio.Close()

        Call supLimpaForm(Form)

	End Sub

	''' <summary>
	''' Clears the form with save and delete disabled, and sets glbCdAtivo to 0 and glcDtRescisao to
	''' an empty string so no record is left active.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()

        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Call Limpa_Form()
            glbCdAtivo = 0
            glcDtRescisao = ""

        Catch ex As Exception

            Call supTrataErro(Err)

        End Try

	End Sub
End Class
