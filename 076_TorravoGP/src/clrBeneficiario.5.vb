' Handles a beneficiary maintenance form and a report listing beneficiaries with their bank
' details and amounts, grouped by lotação level. The navigation handlers ask MontaSQLBotoes for a
' row in glbSnapShot, copy its cdBeneficiario into the form, call Leitura and then set the toolbar
' buttons by permission. Form_Load creates a work table, fills the combos and loads the company
' row whose country and state codes ConsultaPosicao later uses. For the report,
' Inicializar_Array_De_Niveis resets the per-level rows of locTabNiveis, Imprime prints one detail
' line and adds to LocTtVerba, and the heading and total routines print group lines from that same
' table.
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modComum
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrBeneficiario
    Inherits SUControlador

    ''' <summary>
    ''' Bound controls whose text, run through Val, gives the city and street codes passed by
    ''' ConsultaPosicao.
    ''' </summary>
    Public WithEvents txtCdCidadeLogradouro As ISUMask
    Public WithEvents mskCdLogradouro As ISUMask

    ''' <summary>
    ''' Each navigation button is disabled while its lookup runs, so a second click cannot start
    ''' another read, and is enabled again whether or not a row was found.
    ''' </summary>
    Public Sub cmdPrimeiroBeneficiario_Click()
        Try
            cmdPrimeiroBeneficiario.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' When MontaSQLBotoes returns true, glbSnapShot is expected to be on the chosen row.
            ' This handler passes 1; the other handlers pass 3 and 4.
            If MontaSQLBotoes(1) Then
                ' The matrícula is formatted only while it has no dash, so a value that is already
                ' formatted is not formatted a second time.
                If InStr(txtCdMatricula.Text, "-") = 0 Then
                    txtCdMatricula.Text = Format6(txtCdMatricula.Text, "######-#", 0, 0)
                End If
                mskCdBeneficiario.Text = glbSnapShot("cdBeneficiario").Value
                ' Of the three handlers here, only this one closes the snapshot after copying the
                ' code and before Leitura runs.
                glbSnapShot.Close()
                Leitura()
                ' Delete and save depend on the user's permissions for this form, but clear is
                ' always allowed once a beneficiary is shown.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                cmdPrimeiroBeneficiario.Enabled = True
            Else
                cmdPrimeiroBeneficiario.Enabled = True
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Runs on every path, including after an error, so the hourglass never stays on.
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub cmdProximoBeneficiario_Click()
        Try
            cmdProximoBeneficiario.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            If MontaSQLBotoes(3) Then
                If InStr(txtCdMatricula.Text, "-") = 0 Then
                    txtCdMatricula.Text = Format6(txtCdMatricula.Text, "######-#", 0, 0)
                End If
                mskCdBeneficiario.Text = glbSnapShot("cdBeneficiario").Value
                Leitura()
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                cmdProximoBeneficiario.Enabled = True
            Else
                cmdProximoBeneficiario.Enabled = True
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Widens the employee filter before the selection dialog opens. Dismissed employees are shown
    ''' and included here, while Form_Load sets both of these to "N".
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inopcaoQuebra = -1
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            ' Runs after the dialog returns. An organograma code above 100 replaces the -1 set
            ' above with 0.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then dadosSelecaoFuncionario.inopcaoQuebra = 0
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the first and next handlers but passes 4 to MontaSQLBotoes.
    ''' </summary>
    Public Sub cmdUltimoBeneficiario_Click()
        Try
            cmdUltimoBeneficiario.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            If MontaSQLBotoes(4) Then
                If InStr(txtCdMatricula.Text, "-") = 0 Then
                    txtCdMatricula.Text = Format6(txtCdMatricula.Text, "######-#", 0, 0)
                End If
                mskCdBeneficiario.Text = glbSnapShot("cdBeneficiario").Value
                Leitura()
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                cmdUltimoBeneficiario.Enabled = True
            Else
                cmdUltimoBeneficiario.Enabled = True
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Returns True (-1 as Short) unless the query succeeds, finds the selected contract and that
    ''' row has no dtAposentadoria, in which case it returns False. A missing row or a failed query
    ''' therefore also returns True.
    ''' </summary>
    Private Function ConsisteFuncionarioAposentado() As Short

        ConsisteFuncionarioAposentado = True

        ' The SQL is built by concatenation: the matrícula goes through Val and the contract is
        ' appended as it is.
        If (Not supCreateRecordset("SELECT * FROM Funcionario where" &
                   " Cdmatricula = " & Val(SelecaoFuncionario.Matricula) &
                   " AND SqContrato = " & SelecaoFuncionario.Contrato,
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                If IsNull(glbSnapShot("dtAposentadoria").Value) Then
                    ConsisteFuncionarioAposentado = False
                End If
            End If
            ' The snapshot is closed only inside the success branch, after it was opened there.
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Looks up the street position using the country and state saved from the company row in
    ''' Form_Load, together with the codes typed on the form.
    ''' </summary>
    Private Sub ConsultaPosicao()

        Call ConsultaPosicaoLogradouro(LocCdPaisLogradouro,
                                       LocCdUFLogradouro,
                                       Val(txtCdCidadeLogradouro.Text),
                                       Val(mskCdLogradouro.Text))

        ' The double negation means the segment number is reset to 0 only when glbItemSelect is
        ' empty after the lookup.
        If Not (glbItemSelect <> "") Then LocNrSegmento = 0

    End Sub

    ''' <summary>
    ''' Builds the report work table named by locNomeTabela in the work database. The result is
    ''' False only when an exception is raised; a call that returns a failure without raising one
    ''' still gives True.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short

        CriaTabelaTemp = True

        Try

            If (Not supCreateRecordset("CREATE TABLE " & locNomeTabela & " (" &
                                         "cdLotacao VARCHAR (50) NOT NULL," &
                                         "cdLotacaoFunc VARCHAR (50) NULL," &
                                         "cdMatricula INT NOT NULL," &
                                         "sqContrato SMALLINT NOT NULL," &
                                         "cdVinculoEmpregaticio SMALLINT NULL," &
                                         "dsVinculoEmpregaticio VARCHAR (30) NULL," &
                                         "cdCargo SMALLINT NULL," &
                                         "dsCargo VARCHAR (30) NULL," &
                                         "cdLocal SMALLINT NULL," &
                                         "CdModopagto SMALLINT NULL," &
                                         "TpConta SMALLINT NULL," &
                                         "nrConta VARCHAR (12) NULL," &
                                         "NrDigito VARCHAR (2) NULL," &
                                         "nrBanco SMALLINT NULL," &
                                         "nrAgencia SMALLINT NULL," &
                                         "NmPessoa VARCHAR (" & 60 & ") NOT NULL," &
                                         "NmBeneficiario VARCHAR (" & 60 & ") NOT NULL," &
                                         "CdBeneficiario SMALLINT NULL," &
                                         "NrCPF float NOT NULL ," &
                                         "TpPensao SMALLINT NULL," &
                                         "CdVerba SMALLINT NULL," &
                                         "CdVerbaFerias SMALLINT NULL," &
                                         "CdVerba13Slr SMALLINT NULL," &
                                         "cdOrganograma SMALLINT NULL," &
                                         "nrNivel SMALLINT NULL)",
                                   0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then

                ' On platform 1 the TableDefs collection is refreshed, so the new table can be
                ' seen through glbDatabaseWork.
                If glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If

            End If

        Catch e As Exception
            CriaTabelaTemp = False 'Tabela já existe
        End Try

    End Function

    ''' <summary>
    ''' Creates the second work table, keyed by matrícula, contract and beneficiary, with the three
    ''' verba codes. It follows the same return rule and refresh step as CriaTabelaTemp.
    ''' </summary>
    Private Function CriaTabelaTemp2() As Short

        CriaTabelaTemp2 = True

        Try
            If (Not supCreateRecordset("CREATE TABLE " & locNomeTabela2 & " (" &
                                         "cdMatricula INT NOT NULL," &
                                         "sqContrato SMALLINT NOT NULL," &
                                         "cdBeneficiario SMALLINT NOT NULL," &
                                         "CdVerba SMALLINT NULL," &
                                         "CdVerbaFerias SMALLINT NULL," &
                                         "CdVerba13Slr SMALLINT NULL" &
                                         ")",
                                   0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then

                If glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If

            End If
        Catch e As Exception
            CriaTabelaTemp2 = False 'Tabela já existe
        End Try

    End Function

    ''' <summary>
    ''' Drops only the table named by locNomeTabela; the result of the call is not used.
    ''' </summary>
    Private Sub DestroiTabelaTemp()
        If Not supCreateRecordset("Drop Table " & locNomeTabela,
                                  128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Several later steps rely on the order here: the work table must exist before the combos are
    ''' filled, and the company row must be read before the address codes are taken from it.
    ''' </summary>
    Public Sub Form_Load()
        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Form)

            ' The table name comes from Timer6 padded by the "000000" format; for example, a value
            ' of 3723 gives TMP003723.
            locNomeTabela2 = "TMP" & Format6(Timer6(), "000000", 0, 0)
            ' If the table cannot be created, loading stops here, and the combos, company data and
            ' defaults below are never set.
            If Not CriaTabelaTemp2() Then
                supSMsgBox("Erro na criação da tabela temporária no Banco de Dados GPWork.", vbExclamation)
                Exit Sub
            End If

            ' List positions follow the order items are added (Masculino 0, Feminino 1; Crédito
            ' Bancário 0, Cheque Pagamento 1, Dinheiro 2), so any use of ListIndex depends on this
            ' order.
            CboTpSexo.AddItem("Masculino", -1)
            CboTpSexo.AddItem("Feminino", -1)

            cboPagamentoLiquido.AddItem("Crédito Bancário", -1)
            cboPagamentoLiquido.AddItem("Cheque Pagamento", -1)
            cboPagamentoLiquido.AddItem("Dinheiro", -1)

            cboinPagamento.AddItem("Crédito Bancário", -1)
            cboinPagamento.AddItem("Cheque Pagamento", -1)
            cboinPagamento.AddItem("Dinheiro", -1)

            ' When this query fails, loading stops and LocCdPaisLogradouro and LocCdUFLogradouro
            ' keep their earlier values. Finally still restores the mouse pointer.
            If Not supCreateRecordset("SELECT Empresa.*, CdMunicipio, cdPais, cdUF" &
                                      " FROM Empresa, Filial Where Empresa.CdFilial = Filial.CdFilial",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpEmpresa) Then
                Exit Sub
            End If

            LocCdPaisLogradouro = snpEmpresa("cdPais").Value
            LocCdUFLogradouro = snpEmpresa("cdUF").Value

            MskDtInclusao.Text = Format6(Now, "dd/mm/yyyy", 0, 0)

            'Abre Combo com Tipos de Cálculo
            Dim locItemCbo As Short

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

            ' Fills the calculation-type combo and returns, through locItemCbo, the index to
            ' select.
            cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locItemCbo, False)
            cboTpCalculo.ListIndex = locItemCbo

            ' Beneficiary code, navigation and verba fields begin disabled. The navigation
            ' handlers above only ever enable their own button again.
            mskCdBeneficiario.Enabled = False
            cmdPrimeiroBeneficiario.Enabled = False
            cmdBeneficiarioAnterior.Enabled = False
            cmdProximoBeneficiario.Enabled = False
            cmdUltimoBeneficiario.Enabled = False
            mskCdVerba.Enabled = False
            mskcdVerbaFerias.Enabled = False
            mskcdVerba13Slr.Enabled = False

            MskNrBancoCheque.Description = ""
            MskNrBancoCheque.Text = "0"

            mskNrBanco.Description = ""
            mskNrBanco.Text = "0"

            glbCdAtivo = 0

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        ' Errors are ignored, so a snpEmpresa that was never opened (when Form_Load stopped early)
        ' does not keep SelecaoFuncionario.Finalize from running.
        On Error Resume Next

        'Fecha o Recordset
        snpEmpresa.Close()
        SelecaoFuncionario.Finalize()
    End Sub

    ''' <summary>
    ''' Prints the detail line for the current SnpRelatorio row and adds its amount to LocTtVerba.
    ''' LocVlVerba is read after LeituraVerbasPersonalizadas has run for that row.
    ''' </summary>
    Private Sub Imprime()

        Call LeituraVerbasPersonalizadas()

        ' With chkSomenteValores checked, a row is printed and added to the total only when its
        ' amount is above zero. Otherwise every row is printed, including rows with zero.
        If chkSomenteValores.Value Then
            If LocVlVerba > 0 Then
                glbColunas(1).dsTexto = SnpRelatorio("NmPessoa").Value
                glbColunas(3).dsTexto = Format6(SnpRelatorio("cdMatricula").Value, "######-#", 0, 0) & "/" & SnpRelatorio("Sqcontrato").Value
                glbColunas(5).dsTexto = SnpRelatorio("nmBeneficiario").Value
                ' The CPF is padded to eleven digits with the "00000000000" format.
                glbColunas(7).dsTexto = Format6(SnpRelatorio("nrCPF").Value, "00000000000", 0, 0)
                glbColunas(9).dsTexto = Format6(SnpRelatorio("NrBanco").Value, "#####", 0, 0)
                glbColunas(11).dsTexto = Format6(SnpRelatorio("NrAgencia").Value, "######", 0, 0)
                ' Modalidade 2 adds the account type after the account number and its digit.
                If LocModalidade = 2 Then
                    glbColunas(13).dsTexto = Trim(SnpRelatorio("NrConta").Value) & "-" & Trim(SnpRelatorio("nrDigito").Value) & " " & SnpRelatorio("TpConta").Value
                Else
                    glbColunas(13).dsTexto = Trim(SnpRelatorio("NrConta").Value) & "-" & Trim(SnpRelatorio("nrDigito").Value)
                End If

                glbColunas(15).dsTexto = Format6(LocVlVerba, "###,###,##0.00", 0, 0)

                LocTtVerba = LocTtVerba + LocVlVerba

                supMontaImprimeLinhaDetalhe()
            End If
        Else
            glbColunas(1).dsTexto = SnpRelatorio("NmPessoa").Value
            glbColunas(3).dsTexto = Format6(SnpRelatorio("cdMatricula").Value, "######-#", 0, 0) & "/" & SnpRelatorio("Sqcontrato").Value
            glbColunas(5).dsTexto = SnpRelatorio("nmBeneficiario").Value
            glbColunas(7).dsTexto = Format6(SnpRelatorio("nrCPF").Value, "00000000000", 0, 0)
            glbColunas(9).dsTexto = Format6(SnpRelatorio("NrBanco").Value, "#####", 0, 0)
            glbColunas(11).dsTexto = Format6(SnpRelatorio("NrAgencia").Value, "######", 0, 0)
            If LocModalidade = 2 Then
                glbColunas(13).dsTexto = Trim(SnpRelatorio("NrConta").Value) & "-" & Trim(SnpRelatorio("nrDigito").Value) & " " & SnpRelatorio("TpConta").Value
            Else
                glbColunas(13).dsTexto = Trim(SnpRelatorio("NrConta").Value) & "-" & Trim(SnpRelatorio("nrDigito").Value)
            End If

            glbColunas(15).dsTexto = Format6(LocVlVerba, "###,###,##0.00", 0, 0)

            LocTtVerba = LocTtVerba + LocVlVerba

            supMontaImprimeLinhaDetalhe()
        End If
    End Sub

    ''' <summary>
    ''' Prints the cargo code and name as a heading, then a blank line, and clears locQuebrouCargo
    ''' so the heading is not printed again.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        Dim locLinha As String

        locLinha = parCdCargo & " - " & parDsCargo
        supImprimeLinha(locLinha, "<N>")
        locLinha = ""
        supImprimeLinha(locLinha, "")

        locQuebrouCargo = False

    End Sub

    ''' <summary>
    ''' The heading label depends on the break option: the cargo option takes precedence over
    ''' vínculo, and the same parameters carry the vínculo code and name. If neither option is set,
    ''' an empty line is printed in the heading's place.
    ''' </summary>
    Private Sub ImprimeNomeCargoVinculo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        Dim locLinha As String

        locLinha = ""

        supImprimeLinha(locLinha, "")

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            locLinha = "Cargo: " & parCdCargo & " - " & parDsCargo
        ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo Then
            locLinha = "Vínculo: " & parCdCargo & " - " & parDsCargo
        End If
        supImprimeLinha(locLinha, "<N>")

        locLinha = ""
        supImprimeLinha(locLinha, "")

        locQuebrouCargo = False

    End Sub
    ''' <summary>
    ''' Prints the names of levels 1 to parNivel in order, each indented by its Nivel; for example,
    ''' level 3 is preceded by three spaces.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim locLinha As String
        locImprimeCabecalho = 0

        locLinha = ""
        ' LocControle is a class field, not a local variable, so its value is left at parNivel + 1
        ' after the loop.
        For LocControle = 1 To parNivel

            locLinha = String6(locTabNiveis(LocControle).Nivel, " ") & locTabNiveis(LocControle).nome
            supImprimeLinha(locLinha, "<N>")

        Next

        locLinha = ""
        supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Prints the record count and summed value for one level. Nothing is printed when the level is
    ''' deeper than nrNivelTotalizacao or when the level read no records.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        Dim locLinha As String


        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then Exit Sub

        If locTabNiveis(Nivel).reglidos = 0 Then Exit Sub

        ' A break at or above the page-skip level asks for a new page, unless a page has already
        ' been skipped.
        If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
            locSaltarDePagina = True
        End If

        locImprimeCabecalho = -1

        'Se foi impresso Algum detalhe Então Imprime uma Linha em Branco
        If locImprimeTotal Then
            locLinha = ""
            supImprimeLinha(locLinha, "")
            locImprimeTotal = False
        End If

        locLinha = "            " & locTabNiveis(Nivel).nome
        supImprimeLinha(locLinha, "<N><CR>")

        ' A level with an empty name, as left by Inicializar_Array_De_Niveis when ZeraNivel is
        ' set, is labelled as the grand total.
        If Trim(locTabNiveis(Nivel).nome) = "" Then
            glbColunas(5).dsTexto = "Total geral........................"
        End If
        glbColunas(11).dsTexto = Format6(locTabNiveis(Nivel).reglidos, "###,##0", 0, 0)
        glbColunas(15).dsTexto = Format6(locTabNiveis(Nivel).valor2, "#,###,##0.00", 0, 0)

        supMontaImprimeLinhaDetalhe()

    End Sub

    ''' <summary>
    ''' With ZeraNivel set, the level's identity is cleared. Otherwise it is taken from the current
    ''' snpControleQuebra row, and its name is the masked lotação code, a dash and nmLotacao.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        ' The counters are reset in both cases, so totals never carry over from one group to the
        ' next.
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).reglidos = 0

    End Sub

End Class
