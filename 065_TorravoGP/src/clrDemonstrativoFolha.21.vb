' Handles the selection screen of a payroll statement report and keeps its choices in shared
' state. Field and combo events validate input and copy it into dadosSelecaoFuncionario and the
' loc* fields through SetarVariaveis. locData, the first day of the reference month, is read later
' by DependenteIRSF. Bank and agency lookups work by filling glb* globals before calling the
' shared lookup routine. Other helpers reset the tax and fund accumulators, create and drop the
' work tables held in locNomeTabela and locNomeTabela2, print report lines, and delete grid rows
' from the arrays behind them.
Imports GP.Dominio.DataModels
Imports GP.Global
Imports GP.Comum

Imports VBRUN = VBLibrary.VBRUN        ' Adicionados para reduzir o tamanho desta classe

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Checks run in order, and any failure returns focus to the field before SetarVariaveis is
    ''' reached, so shared state only ever receives a reference date that passed every check.
    ''' </summary>
    Public Sub mskDtRef_Leave()

        ' *********************************************************************************
        '	DATA.........:	20 de junho de 2001
        '	OBJETIVO.....:	Alterar as variáveis referentes a data de referência
        '					nas telas de seleção
        '	PARÂMETROS...: 	mskdtRef			- Campo data de referência
        '	RETORNO......:	Nenhum
        ' *********************************************************************************

        Try

            ' When the generic field validation rejects the value, this routine stops without a
            ' message of its own.
            If supValidaCampo(mskdtRef) = False Then
                Exit Sub
            End If

            If mskdtRef.FormattedText = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskdtRef)
                Exit Sub
            End If

            ' The masked text is shown as "mm/yyyy", prefixed with "01/" to form a full date, then
            ' reformatted to "yyyymm" so it compares with 175301 as a number. For example, 12/1752
            ' gives 175212 and is rejected, while 06/2001 gives 200106 and passes.
            If VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(mskdtRef.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175301 Then
                supSMsgBox("Data de Referência não pode ser menor que 01/1753 (" & VBLibrary.VB6Methods.Format6(mskdtRef.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(mskdtRef)
                Exit Sub
            End If

            ' Mid from position 4 of "mm/yyyy" is the year alone, so "06/1700" yields 1700 and is
            ' rejected here as well.
            If Mid(VBLibrary.VB6Methods.Format6(mskdtRef.Text, "00/0000", 0, 0), 4) < 1753 Then
                supSMsgBox("Data de Referência não pode ser menor que 01/1753 (" & VBLibrary.VB6Methods.Format6(mskdtRef.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(mskdtRef)
                Exit Sub
            End If

            ' Only the reference-date branch of SetarVariaveis runs here, because mskdtRef is the
            ' sender.
            SetarVariaveis(mskdtRef)

        Catch ex As Exception          ' Trata erros inesperados
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Copies the current value of the control that changed into the report's selection state.
    ''' Passing Nothing refreshes every branch at once.
    ''' </summary>
    Private Sub SetarVariaveis(ByVal sender As Control)

        If sender Is mskdtRef OrElse sender Is Nothing Then
            ' dtDe and dtAte receive the same value, so the selection covers only the reference
            ' month. locData becomes the first day of that month, e.g. "01/06/2001" for June 2001.
            dadosSelecaoFuncionario.dtAte = mskdtRef.FormattedText
            dadosSelecaoFuncionario.dtDe = mskdtRef.FormattedText
            locData = "01/" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        End If

        If sender Is cboTpCalculo OrElse sender Is Nothing Then
            ' The calculation type code is resolved into locTpCalculo first, because the sequence
            ' combo is then reloaded for that type and the reference date.
            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.FormattedText)

            ' The checkbox is enabled only for types 9 and 6. It is cleared first, so type 9 ends
            ' checked, type 6 ends unchecked, and any other type leaves it disabled and unchecked.
            chkConsiderarConselhoTutelar.Enabled = (locTpCalculo = 9 Or locTpCalculo = 6)
            chkConsiderarConselhoTutelar.Value = 0

            If locTpCalculo = 9 Then
                chkConsiderarConselhoTutelar.Value = 1
            Else
                If locTpCalculo = 6 Then
                    chkConsiderarConselhoTutelar.Value = 0
                End If
            End If
        End If

        If sender Is cboTipoProcesso OrElse sender Is Nothing Then
            ' The last two characters of the combo text are the process type code, so an item
            ' whose text ends in "03" stores "03".
            locTipoProcesso = Right(cboTipoProcesso.Text, 2)
        End If

        If sender Is cboClassificacaoVerbas OrElse sender Is Nothing Then
            ' The list position itself, not the item text, is kept as the ordering choice.
            locOrdemF = cboClassificacaoVerbas.ListIndex
        End If

        If sender Is cboTipoValor OrElse sender Is Nothing Then
            ' Index 0 selects monthly values; every other index, including -1 when nothing is
            ' selected, selects integral values.
            If cboTipoValor.ListIndex = 0 Then
                LocTipoValor = "VlMensal"
            Else
                LocTipoValor = "VlIntegral"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Entering the bank field brings the account tab (index 1) to the front.
    ''' </summary>
    Public Sub msknrBanco_Enter()

        Try

            ' Seleciona a Aba "Conta"
            TrocaTab(SSTab1, 1)

            ' An enabled but empty agency defaults to "0" with the description "Todas", so a blank
            ' agency means every agency.
            If (msknrAgencia.Enabled = True And msknrAgencia.Text = "") Then
                msknrAgencia.Text = "0"
                msknrAgencia.Description = "Todas"
            End If

        Catch ex As Exception          ' Trata erros inesperados
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Entering the selection option brings the first tab (index 0) to the front.
    ''' </summary>
    Public Sub optSeleciona_Enter()

        Try

            TrocaTab(SSTab1, 0)

        Catch ex As Exception          ' Trata erros inesperados
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event has a branch; any other event name falls through and does
    ''' nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        ' *********************************************************************************
        '	DATA.........: 	20 de junho de 2001
        '	OBJETIVO.....:	Tratamendo dos demais botões da Barra de Acesso Superior ( Tollbar)
        '	PARÂMETROS...:	parEvento	- A partir das constantes do módulo modMDIBuildMenu, 
        '								define qual a rotina será executada
        '	RETORNO......: 	Nenhum
        ' *********************************************************************************

        Try

            Select Case parEvento

                'Seleciona
                Case "Seleciona"

                    cmdSeleciona_Click()

            End Select

        Catch ex As Exception          ' Trata erros inesperados
            ' Errors here are shown as a translated critical message instead of being passed to
            ' supTrataErro.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' supConsultaTabela takes its whole configuration from the glb* globals set just before it:
    ''' title, table, display columns, return column and query. The chosen value comes back in
    ''' glbItemSelect.
    ''' </summary>
    Public Sub msknrAgencia_ButtonClick()

        ' ********************************************************************************* 
        '	DATA.........:	22 de abril de 2002
        '	OBJETIVO.....:	Preenchimento dos campos "codigo" e "nome"
        '	PARÂMETROS...:	nenhum
        '	RETORNO......:	nenhum
        ' *********************************************************************************

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Agência"
            glbNomeTabela = "Agencia"
            glbCampo = "[nrAgencia] [dgagencia] [nmAgencia]"
            glbNomeColunas = "[Número] [Dígito] [Nome]"
            glbRetorno = "nrAgencia"
            ' Val turns the bank field text into a number, so an empty bank field gives 0 and the
            ' query filters on bank 0.
            glbSQL = "SELECT nrAgencia, nmAgencia, dgagencia FROM Agencia Where nrBanco = " & Val(msknrBanco.Text)
            glbNomeDatabase = ""
            ' The lookup runs against the company database connection, and glbNomeDatabase is
            ' cleared for it.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            supVoltaCampo(msknrAgencia)

            ' An empty glbItemSelect means nothing was chosen, and the agency text is left as it
            ' was.
            If glbItemSelect <> "" Then

                msknrAgencia.Text = glbItemSelect

                ' Simula que a tecla TAB foi apertada, para o LostFocus funcionar
                SendKeys("{TAB}", False)

            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception          ' Trata erros inesperados
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Follows the same flow as the agency lookup, but ConsultaTabela sets up the bank table lookup
    ''' itself.
    ''' </summary>
    Public Sub msknrBanco_ButtonClick()

        ' ********************************************************************************* 
        '	DATA.........:	22 de abril de 2002
        '	OBJETIVO.....:	Preenchimento dos campos "codigo" e "nome"
        '	PARÂMETROS...:	nenhum
        '	RETORNO......:	nenhum
        ' *********************************************************************************

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Banco", "")

            supVoltaCampo(msknrBanco)

            If glbItemSelect <> "" Then

                msknrBanco.Text = glbItemSelect

                ' Simula que a tecla TAB foi apertada, para o LostFocus funcionar
                SendKeys("{TAB}", False)

            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception          ' Trata erros inesperados
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clears every per-employee accumulator (locF*) and report total (locFTotal*) for INSS, FGTS
    ''' and IRRF, so each run starts from zero.
    ''' </summary>
    Private Sub ZeraVariaveis()

        ' ********************************************************************************* 
        '	DATA.........:	04 de setembro de 2001
        '	OBJETIVO.....:	Rotina que zera as variaveis
        '	PARÂMETROS...:	nenhum
        '	RETORNO......:	nenhum
        ' *********************************************************************************

        Dim locIndice As Byte
        Dim locIndice2 As Byte
        Dim locIndice5 As Byte

        ' ReDim without Preserve discards the old contents, leaving a single element at index 0.
        ReDim arrayIndice(0)

        locFBaseINSS = 0
        locFEmpresaINSS = 0
        locFSATINSS = 0
        locFTerceirosINSS = 0
        locFSeguradoINSS = 0

        locFBaseINSS13 = 0
        locFEmpresaINSS13 = 0
        locFSATINSS13 = 0
        locFTerceirosINSS13 = 0
        locFSeguradoINSS13 = 0

        locFBaseFGTS = 0
        locFDepositoFGTS = 0
        locFDepositoFGTSTmp = 0
        locFDepositoFGTSTmp13 = 0
        locFBaseFGTS13 = 0
        locFDepositoFGTS13 = 0

        locFBASEIRRF = 0
        locFValorIRRF = 0
        locFBASEIRRFFerias = 0
        locFValorIRRFFerias = 0
        locFBaseIRRF13 = 0
        locFValorIRRF13 = 0

        locFTotalBaseINSS = 0
        locFTotalEmpresaINSS = 0
        locFTotalSATINSS = 0
        locFTotalTerceirosINSS = 0
        locFTotalSeguradoINSS = 0

        locFTotalBaseINSS13 = 0
        locFTotalEmpresaINSS13 = 0
        locFTotalSATINSS13 = 0
        locFTotalTerceirosINSS13 = 0
        locFTotalSeguradoINSS13 = 0

        locFTotalBaseFGTS = 0
        locFTotalDepositoFGTS = 0
        locFTotalDepositoFGTSTmp = 0
        locFTotalDepositoFGTSTmp13 = 0
        locFTotalBaseFGTS13 = 0
        locFTotalDepositoFGTS13 = 0

        locFTotalBASEIRRF = 0
        locFTotalValorIRRF = 0
        locFTotalBASEIRRFFerias = 0
        locFTotalValorIRRFFerias = 0
        locFTotalBaseIRRF13 = 0
        locFTotalValorIRRF13 = 0

        ' For each fund entry and verba types 1 to 3, total slots 1, 2, 3 and 5 are zeroed in both
        ' the fund totals and the general totals. Slot 4 is left as it is.
        For locIndice = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfTotaisFundo, 1)
            For locIndice2 = 1 To 3
                For locIndice5 = 1 To 3
                    glfTotaisFundo(locIndice).TipoVerba(locIndice2).TipoTotal(locIndice5).Valor = 0
                    glfTotaisFundoGeral(locIndice).TipoVerba(locIndice2).TipoTotal(locIndice5).Valor = 0
                Next locIndice5
                glfTotaisFundo(locIndice).TipoVerba(locIndice2).TipoTotal(5).Valor = 0
                glfTotaisFundoGeral(locIndice).TipoVerba(locIndice2).TipoTotal(5).Valor = 0

            Next locIndice2
        Next locIndice

    End Sub

    ''' <summary>
    ''' Prints extra location lines only when pInLocalAdicional is 7; every other value prints
    ''' nothing. One detail line is printed per history record for the contract, date and
    ''' organogram.
    ''' </summary>
    Private Sub ListaLocaisAdicionais(ByVal pMatricula As Long, ByVal pContrato As Integer, ByVal pData As String, ByVal pCdOrganograma As Integer, ByVal pInLocalAdicional As Integer)
        Dim locHistFuncLocal As List(Of HistFuncLocalAdicionalModel)

        Select Case pInLocalAdicional
            Case Is = 7
                locHistFuncLocal = (New Global.GP.DAO.HistFuncLocalAdicionalDAO(glbDatabaseEmpresaODBC)).ObterHistorico(pMatricula, pContrato, pData, pCdOrganograma)
                For Each pHistoricoFac As HistFuncLocalAdicionalModel In locHistFuncLocal
                    ' The location code is padded to four digits, e.g. 12 becomes "0012", and the
                    ' lotação on the same line is formatted with LocMascara.
                    Call supMontaLinha(locLinha, "    Local Adicional: " & Format(pHistoricoFac.cdLocal, "0000"), 25, "D", 9)
                    Call supMontaLinha(locLinha, pHistoricoFac.dsLocal, 30, "E", 35)
                    Call supMontaLinha(locLinha, "Lotação:", 8, "E", 97)
                    Call supMontaLinha(locLinha, supEditaMascara(pHistoricoFac.cdLotacao, LocMascara), 25, "E", 105)
                    Call ImprimeLinhaDetalhe(locLinha, "")
                Next
        End Select
    End Sub

    ''' <summary>
    ''' The header texts are padded to match the widths passed with them (10, 10, 10 and 5). The
    ''' columns start at 1, 57, 68 and 79, leaving room after "Situação" for the description.
    ''' </summary>
    Private Sub Imprime_Titulo_Analitico()
        ' Imprime o título do relatório
        Call supMontaLinha(locLinha, "Situação  ", 10, "E", 1)
        Call supMontaLinha(locLinha, "  Início  ", 10, "E", 57)
        Call supMontaLinha(locLinha, "    Fim   ", 10, "E", 68)
        Call supMontaLinha(locLinha, "Dias", 5, "D", 79)
        Call ImprimeLinhaDetalhe(locLinha)
    End Sub

    Public Sub sbbButtonBar_Limpa()

        ' *********************************************************************************
        '	DATA.........: 	20 de junho de 2001
        '	OBJETIVO.....:	Limpar o formulário e selecionar o campo data de referência
        '	PARÂMETROS...:	nenhum
        '	RETORNO......: 	nenhum
        ' *********************************************************************************

        Try

            ' The form is cleared first, so the reference date is selected and focused on an empty
            ' form.
            LimpaForm()

            supSelecionaCampo(mskdtRef)
            supVoltaCampo(mskdtRef)      ' Volta o foco para o 1º campo apos limpar o Form

        Catch ex As Exception         ' Trata erros inesperados
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Prepares dadosSelecaoFuncionario for the shared selection screen, opens it, and then reads
    ''' the chosen reference month back into the form.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        ' ********************************************************************************* 
        '	DATA.........:	20 de junho de 2001
        '	OBJETIVO.....: 	Chamar a tela de seleção
        '	PARÂMETROS...:	Nomhum
        '	RETORNO......:	Nenhum
        ' *********************************************************************************

        Try

            ' With the accounting organogram checked, the break by organogram is locked and the
            ' default level is 7; otherwise the default level is 3.
            If chkOrgContabil.Value = 1 Then
                glbPreencheNrNivel = True
                dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True
                ' A default level is applied only while nrNivelOrganograma is still 0, so a level
                ' kept from an earlier selection is not overwritten.
                If (dadosSelecaoFuncionario.nrNivelOrganograma = 0) Then
                    dadosSelecaoFuncionario.nrNivelOrganograma = 7
                    glbUtilizaOrgContabil = True
                End If
            Else
                dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False
                glbPreencheNrNivel = False
                If (dadosSelecaoFuncionario.nrNivelOrganograma = 0) Then
                    dadosSelecaoFuncionario.nrNivelOrganograma = 3
                    glbUtilizaOrgContabil = True
                End If
            End If

            ' These "S"/"N" and Boolean flags decide which options the selection screen shows,
            ' e.g. dismissed employees, secondments and functions, but not a from/to date pair.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inopcaoQuebra = True
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S" 'Mostrar botão de "Ok" para as outras telas
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = True

            If chkOrgContabil.Value = 1 Then
                dadosSelecaoFuncionario.inMostraOrganogramaContabil = True
            Else
                dadosSelecaoFuncionario.inMostraOrganogramaContabil = False
            End If
            dadosSelecaoFuncionario.inHabilitaDadosAlterados = True

            ' Everything below reads values from dadosSelecaoFuncionario after Show returns.
            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            dadosSelecaoFuncionario.inMostraOrganogramaContabil = 0
            ' The chosen dtAte is written back as "mmyyyy" into the masked field, and locData is
            ' rebuilt from it in the same way SetarVariaveis does.
            mskdtRef.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
            locData = "01/" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            ' The one-call display flags are cleared after the screen closes so they do not carry
            ' over to the next selection.
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0
            ' An organogram code above 100 turns off the break option.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                dadosSelecaoFuncionario.inopcaoQuebra = 0
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception          ' Trata erros inesperados
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Assigning True to the Short result stores -1, so success returns -1 and only an exception
    ''' returns 0. The return values of both supCreateRecordset calls are not checked.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short

        ' ********************************************************************************* 
        '	DATA.........:	20/de julho de 2001
        '	OBJETIVO.....:	Rotina que cria a tabela para a restauração do banco de dados
        '	PARÂMETROS...:	nenhum
        '	RETORNO......:	0 = erro
        '                   1 = OK
        ' *********************************************************************************

        CriaTabelaTemp = True

        ' The work table holds one row per employee contract with lotação, bond, post, location,
        ' bank account, salary band, organogram level, dates and situation. inLocalAdicional is
        ' the value ListaLocaisAdicionais checks against 7.
        Try

            ' Cria a tabela
            If Not supCreateRecordset("CREATE TABLE " & locNomeTabela & " (" & _
                                  "cdLotacao VARCHAR (50) NOT NULL," & _
                                  "cdLotacaoFunc VARCHAR (50) NULL," & _
                                  "cdMatricula INT NOT NULL," & _
                                  "sqContrato SMALLINT NOT NULL," & _
                                  "cdVinculoEmpregaticio SMALLINT NULL," & _
                                  "dsVinculoEmpregaticio VARCHAR (30) NULL," & _
                                  "cdCargo SMALLINT NULL," & _
                                  "dsCargo VARCHAR (30) NULL," & _
                                  "cdFuncaoCargo VARCHAR (6) NULL," & _
                                  "cdLocal SMALLINT NULL," & _
                                  "dsLocal VARCHAR (30) NULL," & _
                                  "nrContaCorrente VARCHAR (12) NULL," & _
                                  "dgContaCorrente VARCHAR (2) NULL," & _
                                  "cdBanco SMALLINT NULL," & _
                                  "dsBanco VARCHAR (30) NULL," & _
                                  "nrAgencia SMALLINT NULL," & _
                                  "dgAgencia VARCHAR (1) NULL," & _
                                  "InPagamentoLiquido VARCHAR (16) NULL," & _
                                  "cdFaixaSalarial VARCHAR (80) NOT NULL," & _
                                  "nmFuncionario VARCHAR (50) NOT NULL," & _
                                  "cdOrganograma SMALLINT NULL," & _
                                  "nrNivel SMALLINT NULL," & _
                                  "dtAdmissao DATETIME NULL," & _
                                  "dtRescisao DATETIME NULL," & _
                                  "situacaoFuncional VARCHAR (20) NOT NULL," & _
                                  "inLocalAdicional SMALLINT NULL)" _
                                  , 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
            End If

            ' The clustered primary key on lotação, employee name, matricula and contract makes a
            ' repeated combination of these four fail on insert.
            If Not supCreateRecordset("ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD" & _
                                  " CONSTRAINT IDX50_PrimaryKeyW PRIMARY KEY CLUSTERED" & _
                                  "    (" & _
                                  "       [cdLotacao]," & _
                                  "       [nmFuncionario]," & _
                                  "       [cdMatricula]," & _
                                  "       [sqContrato]" & _
                                  "    )  ON [PRIMARY]" _
                                   , 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
            End If

        Catch ex As Exception          ' Trata erros inesperados
            CriaTabelaTemp = 0

        End Try

    End Function

    ''' <summary>
    ''' Counts the employee's dependents linked to IRRF verba parcdVerba through DependenteVerba,
    ''' using the age limit each link carries. The age is the difference in calendar years between
    ''' the birth date and the last day of the month in locData.
    ''' </summary>
    Private Function DependenteIRSF(ByVal parMatricula As Object, ByVal parContrato As Object, ByVal parcdVerba As Short) As Object

        ' *********************************************************************************
        '	DATA.........:	23 de janeiro de 2003
        '	OBJETIVO.....:	Função que verifica qual o número de dependentes do IRRF
        '	PARÂMETROS...:	parMatricula 	- Código da matrícula do funcinário
        '                   parContrato		- Código do contrato
        '                   parcdVerba		- codigo da verba de IRRF.
        '	RETORNO......:	ver seguir*
        ' *********************************************************************************

        ' *********************************************************************************
        '*RETORNO......:	retorna o número de dependentes a serem considerados
        ' *********************************************************************************

        Dim locIrrf As Short = 0

        ' The query builds up in glcSQLCalculo, a shared field, so any earlier text there is
        ' replaced by the first assignment.
        glcSQLCalculo = "SELECT InstalacaoDependente.InLimite, DependenteVerba.NrIdadeLimite, Dependente.DtNascimento"
        glcSQLCalculo = glcSQLCalculo & " FROM ((Dependente INNER JOIN Funcionario"
        glcSQLCalculo = glcSQLCalculo & " ON Dependente.CdPessoa = Funcionario.cdPessoa)"
        glcSQLCalculo = glcSQLCalculo & " INNER JOIN DependenteVerba"
        glcSQLCalculo = glcSQLCalculo & " ON (Funcionario.cdMatricula = DependenteVerba.CdMatricula)"
        glcSQLCalculo = glcSQLCalculo & " AND (Funcionario.sqContrato = DependenteVerba.SqContrato)"
        glcSQLCalculo = glcSQLCalculo & " AND (Dependente.CdDependente = DependenteVerba.CdDependente))"
        glcSQLCalculo = glcSQLCalculo & " INNER JOIN InstalacaoDependente"
        glcSQLCalculo = glcSQLCalculo & " ON DependenteVerba.CdVerba = InstalacaoDependente.CdVerba"

        ' AS CLAUSULAS 
        glcSQLCalculo = glcSQLCalculo & " WHERE InstalacaoDependente.CdVerba=" & parcdVerba
        glcSQLCalculo = glcSQLCalculo & " AND (DependenteVerba.CdMatricula=" & parMatricula
        glcSQLCalculo = glcSQLCalculo & " AND DependenteVerba.SqContrato=" & parContrato
        glcSQLCalculo = glcSQLCalculo & " AND DependenteVerba.CdVerba=" & parcdVerba & ")"

        ' When the query fails, the function returns Nothing instead of a count.
        If Not supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWorkCalculo) Then Exit Function

        ' PERCORRE TODOS OS DEPENDENTES
        Do While Not snpWorkCalculo.EOF

            ' A limit of 99 always counts. An age under the limit counts, and an age above it
            ' never does.
            If snpWorkCalculo!nrIdadeLimite.Value = 99 Then
                ' conta como dependente e passa para o próximo
                locIrrf = locIrrf + 1
            ElseIf DateDiff("yyyy", snpWorkCalculo!DtNascimento.Value, DateAdd("d", -1, DateAdd("m", 1, locData))) < snpWorkCalculo!nrIdadeLimite.Value Then
                ' conta como dependente e passa para o próximo
                locIrrf = locIrrf + 1
            ElseIf DateDiff("yyyy", snpWorkCalculo!DtNascimento.Value, DateAdd("d", -1, DateAdd("m", 1, locData))) = snpWorkCalculo!nrIdadeLimite.Value Then
                ' At exactly the limit: with limit 21, born 15/08/2000 and locData 01/06/2021, the
                ' age is 21 and August is after June, so the dependent counts. With locData
                ' 01/09/2021 it does not count. A birthday in the reference month counts unless
                ' inLimite is "A".
                If DateAndTime.Month(snpWorkCalculo!DtNascimento.Value) = DateAndTime.Month(locData) Then
                    ' conta como dependente se não estiver na data do mes também
                    If snpWorkCalculo!inLimite.Value <> "A" Then
                        locIrrf = locIrrf + 1
                    End If
                ElseIf DateAndTime.Month(snpWorkCalculo!DtNascimento.Value) > DateAndTime.Month(locData) Then
                    ' conta como dependente e passa para o proximo
                    locIrrf = locIrrf + 1
                End If
            End If

            snpWorkCalculo.MoveNext()

        Loop

        ' Fecha o snapshot da tabela Dependente
        snpWorkCalculo.Close()

        ' Zero is returned when the employee has no matching dependents.
        DependenteIRSF = locIrrf

    End Function

    ''' <summary>
    ''' Both drops run against the work database, and their results are not checked, so the second
    ''' drop is issued whatever the first returned.
    ''' </summary>
    Private Sub DestroiTabelaTemp()

        ' ********************************************************************************* 
        '	DATA.........:	20/de julho de 2001
        '	OBJETIVO.....:	Rotina que exclui as tabelas temporarias
        '                   utilizadas para a restauração do banco de dados
        '	PARÂMETROS...:	nenhum
        '	RETORNO......:	nenhum
        ' *********************************************************************************

        ' Deleta a primeira tabela temporária criada
        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If

        ' Deleta a segunda tabela temporária criada
        glbSQL = "Drop Table " & locNomeTabela2
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected row of the verbas grid from locVerbas, which is read from index 1 with
    ''' one array element per grid row. A RowIndex of 0 means no selection, and nothing happens.
    ''' </summary>
    Private Sub excluilinha()

        Dim locIndice As Short

        ' *********************************************************************************
        '   DATA.........: 07/07/2000
        '   OBJETIVO.....: Exclui uma linha do array 
        '************************************************************************************

        If trgVerbas.RowIndex > 0 Then

            ' Every later entry shifts down by one. With Rows = 3 and RowIndex = 2, entry 3 is
            ' copied to 2 and the array then shrinks to upper bound 2.
            For locIndice = trgVerbas.RowIndex + 1 To trgVerbas.Rows
                locVerbas(locIndice - 1).campo1 = locVerbas(locIndice).campo1
                locVerbas(locIndice - 1).campo2 = locVerbas(locIndice).campo2
            Next

            ReDim Preserve locVerbas(VBLibrary.VB6ArrayMethods.UBound6(locVerbas, 1) - 1)

            ' When the last row is removed, IncluiNovaLinha adds a fresh row so the grid always
            ' has one. Otherwise the grid's row count is set to the new upper bound and redrawn.
            If VBLibrary.VB6ArrayMethods.UBound6(locVerbas, 1) = 0 Then
                IncluiNovaLinha()
            Else
                trgVerbas.Rows = VBLibrary.VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as excluilinha, but for the absence-reason grid and locMotivoAfastamento,
    ''' adding a fresh row through IncluiNovaLinhaMotivo when the last one is deleted.
    ''' </summary>
    Private Sub ExcluiLinhaMotivo()

        Dim locIndice As Short

        ' *********************************************************************************
        '   DATA.........: 28/08/2006
        '   OBJETIVO.....: Exclui uma linha do array 
        '************************************************************************************

        If trgMotivoAfastamento.RowIndex > 0 Then

            For locIndice = trgMotivoAfastamento.RowIndex + 1 To trgMotivoAfastamento.Rows
                locMotivoAfastamento(locIndice - 1).campo1 = locMotivoAfastamento(locIndice).campo1
                locMotivoAfastamento(locIndice - 1).campo2 = locMotivoAfastamento(locIndice).campo2
            Next

            ReDim Preserve locMotivoAfastamento(VBLibrary.VB6ArrayMethods.UBound6(locMotivoAfastamento, 1) - 1)

            If VBLibrary.VB6ArrayMethods.UBound6(locMotivoAfastamento, 1) = 0 Then
                IncluiNovaLinhaMotivo()
            Else
                trgMotivoAfastamento.Rows = VBLibrary.VB6ArrayMethods.UBound6(locMotivoAfastamento, 1)
                trgMotivoAfastamento.Refresh(0)
            End If
        End If
    End Sub

End Class
