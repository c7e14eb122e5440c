' Prints a fixed-width report of employees' transport-line records (FuncionarioLinha) for one
' organogram, with optional filters for suspended records and for cards numbered zero. cmdOK_Click
' checks the form, builds a Jet-style SQL query and walks the recordset. On each row it prints a
' column only when its value differs from the previous row, so the ORDER BY decides how rows
' group. cmdSeleciona_Click sets the selection screen's options and opens it on
' dadosSelecaoFuncionario, the object cmdOK_Click later reads for its filters, dates and ordering.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrFuncionarioLinha
    Inherits SUControlador

    ''' <summary>
    ''' Runs only when cmdOK is the active control. Every early exit returns before printing, and
    ''' the Finally block always restores the mouse pointer, including after an error.
    ''' </summary>
    Public Sub cmdOK_Click()
        Dim Rst As DAORecordset = Nothing
        Dim lngMatriculaAnterior As Integer
        Dim intContratoAnterior As Short
        Dim intEmpresaAnterior As Short
        Dim StrLinhaImprime As String = ""
        Dim Nomes As Object = Nothing
        Dim strLotacaoAnterior As String = ""

        Try

            ' Skips all work when another control is active, so the click handler does nothing
            ' when called in that state.
            If Form.ActiveControl6 Is cmdOK Then

                ' The suspension range is checked only when the suspended-only report is
                ' requested. Each field is first tested as the first day of its month/year, and
                ' focus goes back to the bad field.
                If chkRelSuspenso.Value = vbChecked Then
                    If Not VB6Methods.IsDate6("01/" & VB6Methods.Format6(mskdtInicio.FormattedText, "mm/yyyy")) Then
                        supSMsgBox("Intervalo data inválido.", vbExclamation)
                        supVoltaCampo(mskdtInicio)
                        Exit Sub
                    End If

                    If Not VB6Methods.IsDate6("01/" & VB6Methods.Format6(mskDtFim.FormattedText, "mm/yyyy")) Then
                        supSMsgBox("Intervalo data inválido.", vbExclamation)
                        supVoltaCampo(mskDtFim)
                        Exit Sub
                    End If

                    If VB6Methods.IsDate6("01/" & VB6Methods.Format6(mskdtInicio.FormattedText, "mm/yyyy")) Then
                        ' Compares both fields as first-of-month dates. For example, start month
                        ' 05 and end month 02 of the same year is rejected and focus moves to the
                        ' end field.
                        If VB6Methods.CDate6("01/" & mskDtFim.FormattedText) < VB6Methods.CDate6("01/" & mskdtInicio.FormattedText) Then
                            supSMsgBox("Fim (" & mskDtFim.FormattedText & ") não pode ser menor que Início (" & mskdtInicio.FormattedText & ") para o campo Intervalo da Data de Suspensão.", vbExclamation)
                            supVoltaCampo(mskDtFim)
                            Exit Sub
                        End If
                    End If

                End If

                sbbButtonBar.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True

                ' An organogram code of zero means none was chosen, so the main organogram is
                ' filled into the shared selection object before the mask and query use it.
                If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                    dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                End If

                glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
                ' Uses the larger of the totalization level and the page-break level. For example,
                ' totalization 2 and page break 3 give a header level of 3.
                glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao <= dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao)
                glfTamanhoMascara = 0
                ' The mask length stays 0 when the header level is 0. Otherwise it is the length
                ' of the lotação text Monta_Lotacao builds for that level.
                If glfNivelCabecalho > 0 Then
                    glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
                End If

                ' Queries the Funcionario table directly unless the cut-off month differs from
                ' glbDtRef's test, or cedência or função is selected. In those cases a work table
                ' named "Work" plus the Timer value in six digits is created and filled from the
                ' selection.
                Nomes = "Funcionario"
                If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") < VB6Methods.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                    Nomes = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                    subTabWorkFuncionarioCriacao(Nomes, dadosSelecaoFuncionario)
                End If

                Dim StrSql As String
                ' Placeholders: {0} is the organogram, {1} the selection filter, {2} the
                ' suspension filter and {3} the zero-card filter. The text ends with "ORDER BY "
                ' so the sort columns can be appended below.
                StrSql = "SELECT DISTINCT Pessoa.CdPessoa, Pessoa.NmFuncionario, Funcionario.nrCartaoValeTransp, FuncionarioLinha.*, " & vbNewLine & _
                         "                                           Funcionario.CdLocal, Funcionario.CdCargo, Lotacao.cdOrganograma " & vbNewLine & _
                         "                             FROM FuncionarioLinha, Funcionario, Pessoa, Lotacao" & vbNewLine & _
                         "                            WHERE Funcionario.CdPessoa         = Pessoa.CdPessoa" & vbNewLine & _
                         "                              AND Funcionario.CdLocal          = Lotacao.cdLocal" & vbNewLine & _
                         "                              AND FuncionarioLinha.CdMatricula = Funcionario.CdMatricula" & vbNewLine & _
                         "                              AND FuncionarioLinha.SqContrato  = Funcionario.SqContrato" & vbNewLine & _
                         "                              AND Lotacao.cdOrganograma        = {0}" & vbNewLine & _
                         "                              {1}" & vbNewLine & _
                         "                              {2}" & vbNewLine & _
                         "                              {3}" & vbNewLine & _
                         "                     ORDER BY "


                ' Dates go into the SQL inside # delimiters in mm/dd/yyyy form, as Jet date
                ' literals need. The zero-card filter keeps only employees with card number 0
                ' whose transport company has inusacartao = -1, the Jet value for True.
                StrSql = String.Format(StrSql, dadosSelecaoFuncionario.cdOrganograma, _
                                                funSQLSelecao(Nomes, dadosSelecaoFuncionario), _
                                                If(chkRelSuspenso.Value = vbChecked, String.Format(" AND FuncionarioLinha.InSuspenso = 'S' " & vbNewLine & _
                                                                       "                                 AND FuncionarioLinha.dtFimSuspenso BETWEEN #{0}# " & vbNewLine & _
                                                                       "                                                                        AND #{1}#", _
                                                                       VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtInicio.FormattedText), "mm/dd/yyyy"), _
                                                                       VB6Methods.Format6(VB6Methods.CDate6("01/" & mskDtFim.FormattedText), "mm/dd/yyyy")), _
                                                                        ""), _
                                                 If(chkCriticaCartao.Value = vbChecked, " AND  Funcionario.nrCartaoValeTransp = 0" & vbNewLine & _
                                                                    "                                AND EXISTS ( " & vbNewLine & _
                                                                    "                                             SELECT cdempresaTransp from empresatransporte" & vbNewLine & _
                                                                    "                                              WHERE (" & vbNewLine & _
                                                                    "                                                       (empresatransporte.inusacartao = -1)" & vbNewLine & _
                                                                    "                                                       AND (empresatransporte.cdempresatransp = FUNCIONARIOLINHA.cdempresatransp)" & vbNewLine & _
                                                                    "                                                    )" & vbNewLine & _
                                                                    "                                           )", "")
                                                )

                ' The sort key depends on the checkboxes. Suspension end date comes first for the
                ' suspended report, otherwise card number if that order is checked. Name follows
                ' when inOrdemClass is "A", then matrícula, contract, company and line.
                If chkRelSuspenso.Value = vbChecked Then
                    StrSql = StrSql & " FuncionarioLinha.dtFimSuspenso, "
                ElseIf chkinOrdemCartao.Value = vbChecked Then
                    StrSql = StrSql & " Funcionario.nrCartaoValeTransp, "
                End If

                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    StrSql = StrSql & " Pessoa.NmFuncionario, FuncionarioLinha.cdmatricula, FuncionarioLinha.SqContrato,  CdEmpresaTransp, CdLinhaTransp "
                Else
                    StrSql = StrSql & " FuncionarioLinha.cdmatricula, FuncionarioLinha.SqContrato,  CdEmpresaTransp, CdLinhaTransp "
                End If

                ' For a work table, the finished SQL is passed through the substitution routine so
                ' it reads from that table instead of Funcionario.
                If Nomes <> "Funcionario" Then
                    StrSql = subTabWorkFuncionarioSubstituicao(Nomes, StrSql)
                End If

                If Not supCreateRecordset(StrSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, Rst) Then
                    Exit Sub
                End If

                ' An empty result still goes through FimImprime before leaving, so the recordset
                ' is released the same way as after a full print.
                If Rst.EOF Then
                    supSMsgBox("Não existe dados para Impressão.", vbExclamation)
                    FimImprime(Rst)
                    Exit Sub
                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Sets up the report configuration and protects the configuration form via its Tag
                ' before the report starts. The report is 222 columns wide, and its title parts
                ' are delimited by <@ @>.
                supParametrosConfiguracaoRelatorio("C", 0, "UsuVa@@@.rel", 0, -1, 1)
                frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

                If Not supInicializaRelatorio(222, "<@" & glbNomeEmpresa & "@><@Tabela de Usuario Linha Transporte" & If(chkCriticaCartao.Value = vbChecked, " - Crítica Cartão Zerado", "") & "@><@" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") & "@><@ @>") Then
                    FimImprime(Rst)
                    Exit Sub
                End If

                Do While Not Rst.EOF

                    ' Stops the loop early when the report is cancelled. The closing total and
                    ' finalization still run.
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If

                    StrLinhaImprime = ""

                    ' Reprints the column headers after each page break signalled by the report
                    ' layer.
                    If glbSaltouPagina Then
                        Cabecalho()
                    End If

                    ' A new matrícula/contract pair counts one user and resets the remembered
                    ' company and lotação, so those columns print again for the new employee. The
                    ' first row always prints them because the remembered values start at 0.
                    If lngMatriculaAnterior <> Rst("cdMatricula").Value Or intContratoAnterior <> Rst("sqContrato").Value Then
                        glfContador = glfContador + 1
                        lngMatriculaAnterior = Rst("cdMatricula").Value
                        intContratoAnterior = Rst("sqContrato").Value
                        intEmpresaAnterior = 0
                        strLotacaoAnterior = ""
                        ' Right-aligns matrícula/contract in 11 columns. For example, 12345
                        ' formats as "1234-5", and with contract 1 gives "1234-5/1" (8 chars), so
                        ' 3 leading spaces are added.
                        StrLinhaImprime = StrLinhaImprime & Space(11 - VB6Methods.Len6(VB6Methods.Format6(Rst("cdMatricula").Value, "######-#") & "/" & Rst("sqContrato").Value))
                        StrLinhaImprime &= VB6Methods.Format6(Rst("cdMatricula").Value, "######-#") & "/" & Rst("sqContrato").Value & " "
                        glbItemSelect = ProcuraPessoa(lngMatriculaAnterior)

                        ' Name is cut to 25 characters and padded to 25 plus a separator. Together
                        ' with the 12-character matrícula field this makes 38, the blank width
                        ' used for repeated rows.
                        StrLinhaImprime = StrLinhaImprime & Mid(glbItemSelect, 1, 25)
                        StrLinhaImprime = StrLinhaImprime & Space(25 - VB6Methods.Len6(Mid(glbItemSelect, 1, 25))) & " "

                    Else
                        StrLinhaImprime = StrLinhaImprime & Space(38)
                    End If

                    ' Lotação takes 23 characters plus a space. It is blank when the lotação is
                    ' empty or unchanged from the previous row of the same employee.
                    If Trim(Rst("cdLotacao").Value) = "" Then
                        StrLinhaImprime = StrLinhaImprime & Space(24)
                    ElseIf strLotacaoAnterior <> Rst("cdLotacao").Value Then
                        strLotacaoAnterior = Rst("cdLotacao").Value
                        If glfInQuebraVale Then
                            ' glfTeste is set before Ler_Lotacao is called on the next line:
                            ' unmasked lotação when breaking by vale, otherwise a single space.
                            glfTeste = supTiraMascara(Rst("cdLotacao").Value, glfRetorno)
                        Else
                            glfTeste = Space(1)
                        End If
                        ' Masked lotação code followed by its description, truncated to 23 and
                        ' padded to 23.
                        StrLinhaImprime = StrLinhaImprime & Mid(supEditaMascara(Rst("cdLotacao").Value, glfMascara) & Ler_Lotacao(), 1, 23)
                        StrLinhaImprime = StrLinhaImprime & Space(23 - VB6Methods.Len6(Mid(supEditaMascara(Rst("cdLotacao").Value, glfMascara) & Ler_Lotacao(), 1, 23))) & " "
                    Else
                        StrLinhaImprime = StrLinhaImprime & Space(24)
                    End If

                    ' Company prints as a three-digit code, a hyphen and its name, truncated and
                    ' padded to 20 plus a space. For example, code 7 gives "007-" followed by the
                    ' name. It prints only when the company changes within the employee.
                    If intEmpresaAnterior <> Rst("CdEmpresaTransp").Value Then
                        intEmpresaAnterior = Rst("CdEmpresaTransp").Value
                        StrLinhaImprime = StrLinhaImprime & Mid(VB6Methods.Format6(VB6Methods.Format6(intEmpresaAnterior, "000"), "@@@") & "-" & Ler_Empresa_Transp(intEmpresaAnterior), 1, 20)
                        StrLinhaImprime = StrLinhaImprime & Space(20 - VB6Methods.Len6(Mid(VB6Methods.Format6(VB6Methods.Format6(intEmpresaAnterior, "000"), "@@@") & "-" & Ler_Empresa_Transp(intEmpresaAnterior), 1, 20))) & " "
                    Else
                        StrLinhaImprime = StrLinhaImprime & Space(21)
                    End If

                    ' At this point intEmpresaAnterior always holds the current row's company, so
                    ' the line name is looked up under the right company. The line column is
                    ' always printed, 25 wide plus a space.
                    StrLinhaImprime = StrLinhaImprime & Mid(VB6Methods.Format6(VB6Methods.Format6(Rst("CdLinhaTransp").Value, "000"), "@@@") & "-" & Ler_Linha_Transporte(intEmpresaAnterior, Rst("CdLinhaTransp").Value), 1, 25)
                    StrLinhaImprime = StrLinhaImprime & Space(25 - VB6Methods.Len6(Mid(VB6Methods.Format6(VB6Methods.Format6(Rst("CdLinhaTransp").Value, "000"), "@@@") & "-" & Ler_Linha_Transporte(intEmpresaAnterior, Rst("CdLinhaTransp").Value), 1, 25))) & " "

                    ' Both quantities are right-aligned in 4 columns plus a space. Zero or
                    ' negative values print as 5 blanks.
                    If Rst("qtResEmp").Value > 0 Then
                        StrLinhaImprime = StrLinhaImprime & Space(4 - VB6Methods.Len6(VB6Methods.Format6(Rst("qtResEmp").Value, "####")))
                        StrLinhaImprime = StrLinhaImprime & VB6Methods.Format6(Rst("qtResEmp").Value, "####") & " "
                    Else
                        StrLinhaImprime = StrLinhaImprime & Space(5)
                    End If

                    If Rst("qtEmpRes").Value > 0 Then
                        StrLinhaImprime = StrLinhaImprime & Space(4 - VB6Methods.Len6(VB6Methods.Format6(Rst("qtEmpRes").Value, "####")))
                        StrLinhaImprime = StrLinhaImprime & VB6Methods.Format6(Rst("qtEmpRes").Value, "####") & " "
                    Else
                        StrLinhaImprime = StrLinhaImprime & Space(5)
                    End If

                    ' Suspended rows show the suspension end as mm/yyyy (7 chars) followed by 3
                    ' spaces, filling the same 10 columns as the blank case.
                    If Rst("inSuspenso").Value = "S" Then
                        StrLinhaImprime = StrLinhaImprime & VB6Methods.Format6(Rst("dtFimSuspenso").Value, "mm/yyyy") & "   "
                    Else
                        StrLinhaImprime = StrLinhaImprime & Space(10)
                    End If

                    ' A card number above zero is right-aligned in 15 columns with a trailing
                    ' space. Zero prints blank, which is what the zero-card report shows.
                    If Rst("nrCartaoValeTransp").Value > 0 Then
                        StrLinhaImprime = StrLinhaImprime & Space(15 - VB6Methods.Len6(VB6Methods.Format6(Rst("nrCartaoValeTransp").Value, "##############")))
                        StrLinhaImprime = StrLinhaImprime & VB6Methods.Format6(Rst("nrCartaoValeTransp").Value, "##############") & " "
                    Else
                        StrLinhaImprime = StrLinhaImprime & Space(15)
                    End If

                    supImprimeLinha(StrLinhaImprime)
                    StrLinhaImprime = ""

                    Rst.MoveNext()

                Loop

                ' The total is the count of matrícula/contract changes between consecutive rows,
                ' not the number of printed lines.
                supImprimeLinha("")
                supImprimeLinha("Total de Usuários listados............. " & glfContador)

                supFinalizaRelatorio()
                FimImprime(Rst)

            End If

        Catch ex As Exception
            ' Errors go to the common handler with Err, not the caught exception object.
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Sets the selection screen's options before showing it: the dismissed-employees option is
    ''' visible but off, and the date range and other screens are hidden.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

            ' The screen edits dadosSelecaoFuncionario, the object cmdOK_Click reads for
            ' organogram, dates, flags and ordering.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
