' Builds and prints the leave-award notice (report 212), one page per employee whose absence of
' the chosen type starts in the chosen month, using the shared report printer. Form_Load fills the
' text and absence codes from InstalacaoLicencaPremio and makes sure report 212 exists by copying
' report 73. The user can set employee filters through the selection form. sbbButtonBar_Imprime
' runs Critica, queries the employees, prints each notice and writes the codes used back to
' InstalacaoLicencaPremio for the next session. Several steps share state through globals such as
' glbSQL, glbSnapShot, glbColunas and glbNiveis.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Form controller that inherits SUControlador; the Public WithEvents fields are the form's
''' controls, and the Public event-handler subs below handle their events.
''' </summary>
Public Class clrLicencaPremio
    'Controle de forms
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' When checked, each notice also prints the legal act linked to the absence start date.
    ''' </summary>
    Public WithEvents chkImprimeAto As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Absence reason code; it filters HistoricoAfastamento.CdMotivoAfastamento in the print query.
    ''' </summary>
    Public WithEvents mskcdAfastamento As SUControls.ISUMask
    ''' <summary>
    ''' Code of the Texto row whose DsTexto is the body of the notice.
    ''' </summary>
    Public WithEvents mskCdTexto As SUControls.ISUMask
    ''' <summary>
    ''' Date printed next to the branch city near the end of each notice.
    ''' </summary>
    Public WithEvents mskDtComunicacao As SUControls.ISUMask
    ''' <summary>
    ''' Base month typed as mmyyyy; Critica and mskDtBase_Leave treat it as day 1 of that month.
    ''' </summary>
    Public WithEvents mskDtBase As SUControls.ISUMask

    ''' <summary>
    ''' Selection criteria shared with frmSeleciona; dtDe is the base date, and sbbButtonBar_Imprime
    ''' sets dtAte to the last day of dtDe's month.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim snpTipoDocumentoLegal As DAORecordset
    Dim snpDsFundLegal As DAORecordset
    ''' <summary>
    ''' Cached body text from BuscaTexto; sbbButtonBar_Imprime reloads it before printing, so a
    ''' stale value here has no effect on output.
    ''' </summary>
    Dim LocDsTexto As String = ""
    ''' <summary>
    ''' Holds the base date, set from glbDtRef at load and from the mask on Leave and in Critica.
    ''' </summary>
    Dim LocDtBase As String = ""
    ''' <summary>
    ''' Result flag of Critica: -1 (True) when every check passes, 0 (False) after the first
    ''' failure.
    ''' </summary>
    Dim LocOkCriticas As Short
    ''' <summary>
    ''' Set to glbDtRef in Form_Load.
    ''' </summary>
    Dim LocDtFerias As String = ""
    Dim locMascara As String = ""
    ''' <summary>
    ''' Class-level recordsets for the legal-act lookups, opened and closed inside the print loop.
    ''' </summary>
    Dim snpMovtoAto As DAORecordset

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns DsTexto for the numeric code in Ptexto, or "" when the row is missing or the query
    ''' cannot be opened; Val turns non-numeric input into 0.
    ''' </summary>
    Private Function BuscaTexto(Ptexto) As String
        Dim snpTexto As DAORecordset
        BuscaTexto = ""
        glbSQL = "SELECT DsTexto FROM Texto where cdTexto = " & Val(Ptexto)
        ' Early exit leaves the return value at "", the value the print and button paths treat as
        ' no text.
        If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpTexto) Then Exit Function
        If snpTexto.RecordCount > 0 Then
            BuscaTexto = snpTexto!dsTexto.Value
        End If
        snpTexto.Close()
    End Function

    ''' <summary>
    ''' Only runs the shared field validation; the checkbox value is read directly when printing.
    ''' </summary>
    Public Sub chkImprimeAto_Leave()

        Try
            Call supValidaCampo(chkImprimeAto)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves a branch's city name through LeituraMunicipio using its country, state and
    ''' municipality codes; returns a single space when the branch is not found.
    ''' </summary>
    Private Function CidadeFilial(PFilial) As String
        Dim hTabela As DAORecordset
        ' The default is a space, not "", so the ", day de month" line still has a leading
        ' separator.
        CidadeFilial = " "
        glbSQL = "select CdPais, CdUF, cdMunicipio from Filial where CdFilial = " & PFilial
        If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, hTabela) Then Exit Function
        If hTabela.RecordCount > 0 Then
            CidadeFilial = LeituraMunicipio(hTabela!cdPais.Value, hTabela!cdUF.Value, hTabela!cdMunicipio.Value)
        End If
        hTabela.Close()
    End Function

    ''' <summary>
    ''' Routes the button bar's extra events; only "Seleciona" does anything, and any other name is
    ''' ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Dim ultEvento As String = parEvento
            Select Case ultEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            ' Unlike the other handlers, errors here are shown as a translated message box instead
            ' of going through supTrataErro.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the absence lookup; ConsultaTabela leaves the chosen code in glbItemSelect, or "" when
    ''' the user picks nothing.
    ''' </summary>
    Public Sub mskcdAfastamento_ButtonClick()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ConsultaTabela("Afastamento", "")
            ' An empty selection sends focus back to the field rather than clearing it.
            If glbItemSelect <> "" Then
                mskcdAfastamento.Text = glbItemSelect
                mskcdAfastamento.Description = BuscaDescricao("MotivoAfastamento", mskcdAfastamento.Text, "cdAfastamento", "dsafastamento", "")
            Else
                Call supVoltaCampo(mskcdAfastamento)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Lookup for the notice text; on a pick it sets the code, its description from ProcuraTexto
    ''' and the cached body text.
    ''' </summary>
    Public Sub mskCdTexto_ButtonClick()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ConsultaTabela("Texto", "")
            If glbItemSelect <> "" Then
                mskCdTexto.Text = glbItemSelect
                mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
                ' The body is cached here as well, but sbbButtonBar_Imprime fetches it again
                ' before printing.
                LocDsTexto = BuscaTexto(mskCdTexto.Text)
            Else
                Call supVoltaCampo(mskCdTexto)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints one notice per selected employee: lotação levels, position, text, optional legal act,
    ''' acquisition period, concession period, return date, city and date, and signature blocks.
    ''' numLinha records whether the report was started, so supFinalizaRelatorio is called only when
    ''' there is something to close.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim snpTabela As DAORecordset
        Dim snpInstalacaoFerias As DAORecordset
        Dim linha As String = ""
        Dim numLinha As Short
        Dim colunas As Short
        Dim i As Short
        Dim cont As Short
        Dim conta As Short
        Dim totalLinhas As Short

        Dim dsTextoLegal As String = ""
        Dim dsFundLegal As String = ""
        Dim tabSelecao As Object = Nothing

        Try
            ' Critica sets LocOkCriticas; 0 means a check failed and the user has already been
            ' told which one.
            Call Critica()
            If LocOkCriticas = 0 Then Exit Sub

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Last day of dtDe's month: add one month, then subtract one day, so a dtDe on the 1st
            ' of a 30-day month gives the 30th.
            dadosSelecaoFuncionario.dtAte = DateAdd("d", -1, DateAdd("m", 1, dadosSelecaoFuncionario.dtDe))

            ' 0 means no organogram was chosen in the selection form, so the main one is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            'Demembra a Lotação
            totalLinhas = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            ' totalLinhas is the larger of the totalling and page-break levels, e.g. 2 and 3 give
            ' 3; Monta_Lotacao is only called when it is positive.
            If totalLinhas > 0 Then
                i = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, totalLinhas))
            End If

            ' By default the query selects from the live Funcionario table.
            tabSelecao = "Funcionario"

            ' A temporary work table replaces Funcionario when the period is not the reference
            ' month or when cedência or função filters are on.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The work table name is "Work" plus a six-digit number from Timer6 formatted as
                ' "000000".
                tabSelecao = "Work" & Format6(Timer6(), "000000")
                Call subTabWorkFuncionarioCriacao(tabSelecao, dadosSelecaoFuncionario, False, False, False)
            End If

            glbSQL = "Select NmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato, "
            glbSQL = glbSQL & " HistoricoAfastamento.dtInicioAfastamento, HistoricoAfastamento.DtFimAfastamento, "
            glbSQL = glbSQL & " CdLocal, CdFilial, CdVinculoEmpregaticio, Funcionario.cdCargo, dsCargo, CdTipoDocumentoLegal,dtFimAfastamento"
            glbSQL = glbSQL & " from Pessoa, Funcionario, Cargo, HistoricoAfastamento "
            glbSQL = glbSQL & " Where (Pessoa.CdPessoa = Funcionario.CdPessoa)"
            glbSQL = glbSQL & " and (Cargo.cdCargo = Funcionario.cdCargo)"
            glbSQL = glbSQL & " and (Funcionario.cdMatricula = HistoricoAfastamento.cdMatricula"
            glbSQL = glbSQL & " and  Funcionario.sqContrato = HistoricoAfastamento.sqContrato)"
            glbSQL = glbSQL & " AND (HistoricoAfastamento.CdMotivoAfastamento = " & Val(mskcdAfastamento.Text) & ")"
            ' Only absences of the chosen reason whose start date lies between dtDe and dtAte,
            ' written as Access #mm/dd/yyyy# literals.
            glbSQL = glbSQL & " AND (HistoricoAfastamento.DtInicioAfastamento Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# And #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"

            ' funSQLSelecao appends the filters from dadosSelecaoFuncionario for the chosen source
            ' table.
            glbSQL = glbSQL & funSQLSelecao(tabSelecao, dadosSelecaoFuncionario)

            glbSQL = glbSQL & " ORDER BY "
            ' "A" orders by name, then registration and contract; any other value orders by
            ' registration and contract only.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
            Else
                glbSQL = glbSQL & " Funcionario.cdmatricula, Funcionario.SqContrato"
            End If
            ' References to Funcionario in the finished SQL are rewritten to the work table name.
            If tabSelecao <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(tabSelecao, glbSQL)
            End If

            ' If the query cannot be opened, the sub exits before the work table is dropped and
            ' before the codes are saved.
            If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpTabela) Then Exit Sub

            ' numLinha = 1 marks that no report was started, so the cleanup after the label skips
            ' supFinalizaRelatorio.
            If snpTabela.RecordCount = 0 Then
                supSMsgBox("Nenhum registro foi selecionado.", vbExclamation)
                numLinha = 1
                GoTo NadaSelecionado
            End If

            ' The body text is taken from the code on screen at print time, not from the cache.
            LocDsTexto = BuscaTexto(mskCdTexto.Text)
            ' conta starts at -1 (True) so the first record does not start a new page; it becomes
            ' 0, and every later record calls supNovaPagina.
            conta = -1
            numLinha = 0

            ' 212 is the report code that IncluiRelatorio creates at load; the company name goes
            ' in the header.
            If supInicializaRelatorio(212, "<@" & glbNomeEmpresa & "@>", Nothing) = False Then numLinha = 1 : GoTo NadaSelecionado

            While Not snpTabela.EOF

                ' A cancel jumps to the cleanup with numLinha still 0, so the report is still
                ' finalized.
                If glbRelatorioCancelado Then GoTo NadaSelecionado

                If conta Then
                    conta = 0
                Else
                    supNovaPagina()
                End If

                ' Columns 1 to 4 hold name and registration for the detail line; columns 2 and 4
                ' are set to a space.
                glbColunas(1).dsTexto = snpTabela!nmFuncionario.Value
                glbColunas(2).dsTexto = " "

                ' "@@@@@@-@" splits off the last character as a check digit, e.g. 1234567 gives
                ' "123456-7", followed by "/" and the contract number.
                glbColunas(3).dsTexto = Format6(snpTabela!cdMatricula.Value, "@@@@@@-@") & "/" & snpTabela!SqContrato.Value
                glbColunas(4).dsTexto = " "

                'Exibição de Lotação
                Call ProcuraOrgaoPai(snpTabela!cdlocal.Value, glbcdOrganogramaPrincipal)

                ' ProcuraOrgaoPai fills glbNiveis with the employee's organogram chain; it is
                ' printed from the highest index down to 1, one detail line per level in column 5.
                For cont = UBound(glbNiveis) To 1 Step -1
                    glbColunas(5).dsTexto = glbNiveis(cont).dsNivel
                    supMontaImprimeLinhaDetalhe()
                Next

                ' The position code is zero-padded to four digits, e.g. 45 gives "Cargo: 0045-".
                supImprimeLinha("Cargo: " & Format6(snpTabela!cdCargo.Value, "0000") & "-" & snpTabela!DsCargo.Value, "")
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")

                ' The notice body is word-wrapped at 80 characters; its return value goes into
                ' colunas.
                colunas = supWordWrapString(LocDsTexto, 80, 0, True)
                supImprimeLinha(" ", "")
                ' Without the checkbox, or with no matching act, the same four-line spacing block
                ' is printed, so the later sections start at the same height.
                If chkImprimeAto.Value Then
                    ' TOP 1 keeps only one act when several share the absence start date as their
                    ' validity start.
                    glbSQL = "Select TOP 1 * from MovimentoAtoLegal where CdMatricula = " & snpTabela!cdMatricula.Value & " and SqContrato = " & snpTabela!SqContrato.Value
                    glbSQL = glbSQL & " and dtInicioValidade = #" & Format6(snpTabela!dtInicioAfastamento.Value, "mm/dd/yyyy") & "#"
                    If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpMovtoAto) Then Exit Sub
                    If Not snpMovtoAto.EOF Then

                        glbSQL = "Select CdTipoDocumentoLegal, DsTipoDocumentoLegal  from TipoDocumentoLegal "
                        glbSQL = glbSQL & "Where "
                        ' First resolves the act's type description, then the act's full text by
                        ' type, year and number.
                        glbSQL = glbSQL & "CdTipoDocumentoLegal = " & snpMovtoAto!CdTipoDocumentoLegal.Value
                        If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpTipoDocumentoLegal) Then Exit Sub
                        If Not snpTipoDocumentoLegal.EOF Then
                            dsTextoLegal = snpTipoDocumentoLegal!DsTipoDocumentoLegal.Value
                            glbSQL = "SELECT DsDocumentoLegal FROM DocumentoLegal "

                            glbSQL = glbSQL & "WHERE "
                            glbSQL = glbSQL & "CdTipoDocumentoLegal = " & snpTipoDocumentoLegal!CdTipoDocumentoLegal.Value

                            glbSQL = glbSQL & "AND DtAnoDocumentoLegal = " & snpMovtoAto!DtAnoDocumentoLegal.Value

                            ' The number is matched with LIKE inside double quotes;
                            ' supDuplicaAspas doubles any quote in the value so the literal stays
                            ' closed.
                            glbSQL = glbSQL & "AND NrDocumentoLegal LIKE " & """" & supDuplicaAspas(snpMovtoAto!NrDocumentoLegal.Value) & """"

                            If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpDsFundLegal) Then Exit Sub
                            ' dsFundLegal is read from the document lookup only in this branch;
                            ' without a type row it stays "".
                            dsFundLegal = snpDsFundLegal!DsDocumentoLegal.Value
                        Else
                            dsFundLegal = ""
                        End If

                        ' snpMovtoAto was already checked as not at EOF above, so the "Ato Legal:"
                        ' line always carries type, year and number here.
                        If Not snpMovtoAto.EOF Then
                            linha = "Ato Legal:  " & dsTextoLegal & "     " & snpMovtoAto!DtAnoDocumentoLegal.Value & "/" & snpMovtoAto!NrDocumentoLegal.Value
                        Else
                            linha = "Ato Legal:   0"
                        End If

                        snpTipoDocumentoLegal.Close()
                        snpMovtoAto.Close()

                        supImprimeLinha(" ", "")
                        supImprimeLinha(" ", "")
                        ' Centred within 80 characters like most lines of the notice.
                        linha = CentralizaLinha(linha, 80)
                        supImprimeLinha(linha, "")
                        supImprimeLinha(linha, "")
                        supImprimeLinha(linha, "")
                        ' The act text is cut to 200 characters, then wrapped at 50 characters
                        ' with 16 as the third argument.
                        dsFundLegal = Mid(dsFundLegal, 1, 200)
                        colunas = supWordWrapString(dsFundLegal, 50, 16, True)
                        ' Padding after the wrapped act text: the count returned plus the extra
                        ' lines in this Select always adds to 5, e.g. 2 returned gives 3 more;
                        ' returns outside 1 to 4 get none.
                        Select Case colunas
                            Case 1
                                supImprimeLinha(linha, "")
                                supImprimeLinha(linha, "")
                                supImprimeLinha(linha, "")
                                supImprimeLinha(linha, "")
                            Case 2
                                supImprimeLinha(linha, "")
                                supImprimeLinha(linha, "")
                                supImprimeLinha(linha, "")
                            Case 3
                                supImprimeLinha(linha, "")
                                supImprimeLinha(linha, "")
                            Case 4
                                supImprimeLinha(linha, "")
                        End Select
                        supImprimeLinha(linha, "")
                    Else
                        supImprimeLinha(" ", "")
                        supImprimeLinha(" ", "")
                        supImprimeLinha("", "")
                        supImprimeLinha(" ", "")
                    End If
                Else
                    supImprimeLinha(" ", "")
                    supImprimeLinha(" ", "")
                    supImprimeLinha("", "")
                    supImprimeLinha(" ", "")

                End If

                ' Acquisition period of the leave: the time band linked to a concession whose
                ' start equals the absence start, joined on registration, contract, period start
                ' and band.
                glbSQL = "SELECT HistoricoFaixaTempo.dtInicioPeriodo, HistoricoFaixaTempo.dtFimPeriodo"
                glbSQL = glbSQL & " FROM HistoricoFaixaTempoConcessao,HistoricoFaixaTempo"
                glbSQL = glbSQL & " WHERE HistoricoFaixaTempoConcessao.cdMatricula = " & snpTabela!cdMatricula.Value
                glbSQL = glbSQL & " AND HistoricoFaixaTempoConcessao.sqContrato = " & snpTabela!SqContrato.Value
                glbSQL = glbSQL & " AND HistoricoFaixaTempoConcessao.dtInicioConcessao = #" & Format6(snpTabela!dtInicioAfastamento.Value, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.dtInicioPeriodo = HistoricoFaixaTempoConcessao.dtInicioPeriodo"
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.cdMatricula = HistoricoFaixaTempoConcessao.cdMatricula"
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.sqContrato = HistoricoFaixaTempoConcessao.sqContrato"
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.cdFaixa = HistoricoFaixaTempoConcessao.cdFaixa"
                If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpInstalacaoFerias) Then Exit Sub
                ' Only the first row is printed; without one, three spacing lines keep the layout.
                If Not snpInstalacaoFerias.EOF Then

                    linha = CentralizaLinha("Período Aquisitivo", 50)
                    supImprimeLinha(linha, "")

                    supImprimeLinha(linha, "")
                    ' Dates are written as "De: 05 <month name> de <year>", with the day padded to
                    ' two digits and MesExtenso giving the month name.
                    linha = "De: " & Format6(Day(snpInstalacaoFerias!dtInicioPeriodo.Value), "00") & " " & MesExtenso(Month(snpInstalacaoFerias!dtInicioPeriodo.Value)) & " de " & Year(snpInstalacaoFerias!dtInicioPeriodo.Value)
                    ' An open-ended period, with an end date that is not a date, prints only the
                    ' "De:" part.
                    If IsDate6(snpInstalacaoFerias!dtFimPeriodo.Value) Then
                        linha = linha + " a " & Format6(Day(snpInstalacaoFerias!dtFimPeriodo.Value), "00") & " " & MesExtenso(Month(snpInstalacaoFerias!dtFimPeriodo.Value)) & " de " & Year(snpInstalacaoFerias!dtFimPeriodo.Value)
                    End If

                    linha = CentralizaLinha(linha, 80)
                    supImprimeLinha(linha, "")
                Else
                    supImprimeLinha(" ", "")
                    supImprimeLinha(" ", "")
                    supImprimeLinha(" ", "")
                End If

                ' Closed on both branches before the next employee reuses the variable.
                snpInstalacaoFerias.Close()

                supImprimeLinha(" ", "")

                ' The concession period is the absence itself, from its start to its end.
                linha = CentralizaLinha("Período de Concessão", 52)
                supImprimeLinha(linha, "")
                supImprimeLinha(" ", "")

                ' Same "De: dd <month> de yyyy a ..." format as the acquisition period, using the
                ' absence dates.
                linha = "De: " & Format6(Day(snpTabela!dtInicioAfastamento.Value), "00") & " " & MesExtenso(Month(snpTabela!dtInicioAfastamento.Value)) & " de " & Year(snpTabela!dtInicioAfastamento.Value)
                If IsDate6(snpTabela!dtFimAfastamento.Value) Then
                    linha = linha + " a " & Format6(Day(snpTabela!dtFimAfastamento.Value), "00") & " " & MesExtenso(Month(snpTabela!dtFimAfastamento.Value)) & " de " & Year(snpTabela!dtFimAfastamento.Value)
                End If

                linha = CentralizaLinha(linha, 80)
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                ' The return date is the day after the absence ends; with no end date the centred
                ' line is empty.
                If IsDate6(snpTabela!dtFimAfastamento.Value) Then
                    ' Stored in the global glbParametro before it is formatted.
                    glbParametro = DateAdd("d", 1, snpTabela!dtFimAfastamento.Value)
                    linha = "Data de Retorno: " & Format6(Day(glbParametro), "00") & " de " & MesExtenso(Month(glbParametro)) & " de " & Year(glbParametro)
                Else
                    linha = ""
                End If
                linha = CentralizaLinha(linha, 72)
                supImprimeLinha(linha, "")

                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                ' City of the employee's branch plus the communication date from the form, e.g.
                ' "<city>, 05 de <month> de <year>".
                linha = CidadeFilial(snpTabela!cdFilial.Value) & ", " & Format6(Day(mskDtComunicacao.Text), "00") & " de " & MesExtenso(Month(mskDtComunicacao.Text)) & " de " & Year(mskDtComunicacao.Text)
                linha = CentralizaLinha(linha, 70)
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")

                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                ' 37 underscores, centred, form the signature line above the company name and
                ' "Divisão de Pessoal".
                linha = String6(37, "_")
                linha = CentralizaLinha(linha, 80)
                supImprimeLinha(linha, "")

                linha = glbNomeEmpresa
                linha = CentralizaLinha(linha, 80)
                supImprimeLinha(linha, "")

                linha = "Divisão de Pessoal"
                linha = CentralizaLinha(linha, 80)
                supImprimeLinha(linha, "")

                supImprimeLinha(linha, "")
                supImprimeLinha(" ", "")
                supImprimeLinha(" ", "")
                supImprimeLinha(" ", "")
                supImprimeLinha(" ", "")
                supImprimeLinha(" ", "")
                supImprimeLinha(" ", "")
                linha = "Ciente, recebi o original"
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                linha = String6(35, "_")
                supImprimeLinha(linha, "")
                ' Employee name under the 35-underscore receipt line, after "Ciente, recebi o
                ' original".
                linha = snpTabela!nmFuncionario.Value
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                supImprimeLinha(linha, "")
                If cont = 1 Then
                    supImprimeLinha(linha, "")
                End If
                If cont = 1 Then
                    supImprimeLinha(linha, "")
                End If
                ' Advances to the next employee; the page break for it happens at the top of the
                ' loop through conta.
                snpTabela.MoveNext()
            End While
' Reached normally, on an empty result, on a report start failure or on cancel; cleanup and saving
' the settings always follow from here.
NadaSelecionado:
            snpTabela.Close()

            ' Drops the temporary work table only when one was created above.
            If tabSelecao <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(tabSelecao)
            End If

            'Atualiza o texto para ser usado na próxima inclusão.
            glbSQL = "UPDATE InstalacaoLicencaPremio set cdTextoComuinicLicencaPremio = " & Val(mskCdTexto.Text)
            ' Saves the text code used, so the next Form_Load pre-fills it; Val turns an empty
            ' field into 0.
            Call supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteEscrita, glbPlataforma)

            'Atualiza o cdafastamento para ser usado na próxima inclusão.
            glbSQL = "UPDATE InstalacaoLicencaPremio set cdAfastComunicLicencaPremio = " & Val(mskcdAfastamento.Text)
            ' Saves the absence code the same way for the next Form_Load.
            Call supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteEscrita, glbPlataforma)

            ' Only a report that supInicializaRelatorio started (numLinha 0) is finalized.
            If numLinha = 0 Then
                Call supFinalizaRelatorio(Nothing)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the form but keeps the text code and its description; the checkbox, communication
    ''' date and base month go back to their defaults.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Dim MascaraDescricao As String = ""

        Try
            ' The text code is saved before the reset and written back to the field.
            MascaraDescricao = mskCdTexto.Text

            chkImprimeAto.Value = False
            mskCdTexto.Text = MascaraDescricao
            If Val(mskCdTexto.Text) > 0 Then
                mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
            End If
            ' The communication date defaults to today.
            mskDtComunicacao.Text = DateValue(Now)
            LocDtBase = Format6(CDate6(glbDtRef), "dd/mm/yyyy")
            ' The base mask shows dtDe as mmyyyy, e.g. the sixth month of a year shows as "06"
            ' plus the four-digit year.
            mskDtBase.Text = Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the employee selection form with the extra option panels enabled, then takes the base
    ''' month from the dtDe it returns.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            ' "S" turns on the cedência, função, other-screens, date-range and dismissed-employee
            ' options, and includes dismissed employees by default.
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            ' dtDe is read right after this call, so any change the user made to it in the
            ' selection form is used.
            frmSeleciona.Show(dadosSelecaoFuncionario)

            LocDtBase = dadosSelecaoFuncionario.dtDe
            mskDtBase.Text = Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks the inputs in screen order and stops at the first failure, returning focus to that
    ''' field; the result is left in LocOkCriticas.
    ''' </summary>
    Private Sub Critica()

        ' Assigning True to a Short stores -1; the only other value set is 0 at Exit_Critica.
        LocOkCriticas = True

        ' The range is compared only when both ends are valid dates.
        If IsDate6(dadosSelecaoFuncionario.dtDe) And IsDate6(dadosSelecaoFuncionario.dtAte) Then
            If CDate6(dadosSelecaoFuncionario.dtDe) > CDate6(dadosSelecaoFuncionario.dtAte) Then
                supSMsgBox("Data (De) não pode ser maior que data (Até).", vbExclamation)
                GoTo Exit_Critica
            End If
        End If

        ' The base mask holds only month and year, so day 1 is prefixed before testing, e.g. month
        ' 06 becomes "1/06/<year>".
        If Not IsDate6(1 & "/" & mskDtBase.FormattedText) Then
            supSMsgBox("Data Base Inválida.", vbExclamation)
            Call supVoltaCampo(mskDtBase)
            GoTo Exit_Critica
        Else
            ' Keeps the first day of the base month in LocDtBase.
            LocDtBase = CDate6(1 & "/" & mskDtBase.FormattedText)
            If Not IsDate6(LocDtBase) Then
                supSMsgBox("Data Inválida.", vbExclamation)
                Call supVoltaCampo(mskDtBase)
                GoTo Exit_Critica
            End If

            ' The text code is required; Val gives 0 for an empty or non-numeric entry.
            If Val(mskCdTexto.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskCdTexto)
                GoTo Exit_Critica
            End If

            ' A code that ProcuraTexto cannot resolve gives an empty description and fails the
            ' check.
            mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
            If mskCdTexto.Description = "" Then
                supSMsgBox("Texto não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskCdTexto)
                GoTo Exit_Critica
            End If

            ' The absence code must be non-zero and must exist in MotivoAfastamento.
            If Val(mskcdAfastamento.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskcdAfastamento)
                GoTo Exit_Critica
            End If

            mskcdAfastamento.Description = BuscaDescricao("MotivoAfastamento", mskcdAfastamento.Text, "cdAfastamento", "dsafastamento", "")
            If mskcdAfastamento.Description = "" Then
                supSMsgBox("Código do Afastamento da Licença Prêmio não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskcdAfastamento)
                GoTo Exit_Critica
            End If

            ' The communication date must parse as a date because the printout splits it into day,
            ' month and year.
            If Not IsDate6(mskDtComunicacao.Text) Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskDtComunicacao)
                GoTo Exit_Critica
            End If
        End If

        Exit Sub
' Every failed check jumps here; the passing path leaves through Exit Sub above.
Exit_Critica:
        LocOkCriticas = False

    End Sub
    ''' <summary>
    ''' Returns the first day on or after PData that is not a holiday of the employee's branch and
    ''' not a Saturday or Sunday, e.g. a Saturday moves to Sunday and then to Monday.
    ''' </summary>
    Private Function DataUtil(PData, PMatricula, PContrato) As String
        Dim snpFeriados As DAORecordset
        ' Holidays are per branch, so the branch comes from the employee's own record.
        Dim VCdFilial As String = BuscaInformacaoFuncionario(PMatricula, PContrato, "CdFilial")
        Dim VDataAjustada As String = PData

        ' Each pass tests one date against Feriado, then the weekend; the loop ends only by
        ' returning a date or on a query failure.
        Do
            glbSQL = "select * from Feriado where CdFilial = " & VCdFilial
            glbSQL = glbSQL & " and DtFeriado =#" & Format6(CDate(VDataAjustada), "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpFeriados) Then Exit Function
            ' A holiday row moves the date forward one day and the loop tests it again.
            If Not snpFeriados.EOF Then
                VDataAjustada = DateAdd("d", 1, VDataAjustada)
                snpFeriados.Close()
            Else
                snpFeriados.Close()
                ' Weekends also move the date forward one day.
                If Weekday(VDataAjustada) = vbSunday Or Weekday(VDataAjustada) = vbSaturday Then
                    VDataAjustada = DateAdd("d", 1, VDataAjustada)
                Else ' Não é Final de Semana e não é Feriado, então está liberado para Ferias.
                    ' Neither a holiday nor a weekend, so this date is returned.
                    DataUtil = VDataAjustada
                    Exit Function
                End If
            End If
        Loop

    End Function

    ''' <summary>
    ''' Sets up the form: loads the reference date, fills the defaults from InstalacaoLicencaPremio
    ''' or Texto, and ensures report 212 exists before any print.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ' Applies the default control properties before the fields are cleared and filled.
            Call ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Fields are cleared before the defaults below are written, so none of the defaults
            ' are wiped.
            Call Limpa_Campos(Me.Form)

            'Procura a data de referência geral
            glbDtRef = LeDataReferencia()

            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

            ' The communication date starts as today.
            mskDtComunicacao.Text = DateValue(Now)

            ' LocDtFerias takes the reference date as loaded here.
            LocDtFerias = glbDtRef


            'Data Base
            dadosSelecaoFuncionario.dtDe = glbDtRef
            LocDtBase = Format6(CDate6(glbDtRef), "dd/mm/yyyy")
            ' dtDe starts at the reference date, which also gives the initial base month in the
            ' mask.
            mskDtBase.Text = Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy")

            'Procura os dados nas tabela Instalação
            glbSQL = "Select * from InstalacaoLicencaPremio "
            ' Without an output argument the rows go into the shared glbSnapShot, which is read
            ' right after.
            Call supCreateRecordset(glbSQL, spOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma)
            ' These codes are the ones sbbButtonBar_Imprime saves after each run.
            If Not glbSnapShot.EOF Then
                mskCdTexto.Text = glbSnapShot!cdTextoComuinicLicencaPremio.Value
                mskcdAfastamento.Text = glbSnapShot!cdAfastComunicLicencaPremio.Value

                glbSnapShot.Close()

                mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
                mskcdAfastamento.Description = BuscaDescricao("MotivoAfastamento", mskcdAfastamento.Text, "cdAfastamento", "dsafastamento", "")
            Else
                glbSnapShot.Close()
            End If

            ' Fallback when no text code was saved: look up the text by its fixed name in the main
            ' database, not the company database.
            If Val(mskCdTexto.Text) = 0 Then
                glbSQL = "Select * from Texto where nmTexto = 'Comunicação Licença Prêmio'"
                ' This query uses glbDatabase, like the report tables, while the settings above
                ' come from the company database.
                Call supCreateRecordset(glbSQL, spOpenSnapshot, glbDatabase, glbDataBaseODBC, tpSomenteLeitura, glbPlataforma)
                If Not glbSnapShot.EOF Then
                    mskCdTexto.Text = glbSnapShot!cdTexto.Value
                    mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
                End If
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            'Ao exibir a tela é necessário efetuar a inserção do relatorio 212
            Call IncluiRelatorio()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Creates report 212 from report 73 when no parameter row for 212 exists, changing only its
    ''' name, first header and file name, then copies report 73's column rows under code 212.
    ''' </summary>
    Private Sub IncluiRelatorio()

        'Ao exibir a tela é necessário efetuar a inserção do relatorio 212, caso ainda não exista
        Dim cdRelatorio As Short = 212
        Dim nmRelatorio As String = "Comunicação de Licença Prêmio"
        ' The file name and report name are fixed here; everything else is taken from report 73.
        Dim nmArquivoRel As String = "comlp@@@.rel"

        'Retorna o relatório
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & cdRelatorio
        ' Checks for an existing parameter row for 212 in the shared glbSnapShot.
        If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDatabase, glbDataBaseODBC, tpSomenteLeitura, glbPlataforma) Then Exit Sub
        ' The copy is made only when 212 is missing and 73 exists.
        If glbSnapShot.EOF Then
            'Fecha resultado anterior
            glbSnapShot.Close()
            'Retorna o registro
            glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 73"
            ' Report 73 supplies the fonts, sizes, alignments, line counts and output settings.
            If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDatabase, glbDataBaseODBC, tpSomenteLeitura, glbPlataforma) Then Exit Sub
            ' With no row for report 73, nothing is inserted and the method goes on to the column
            ' copy.
            If Not glbSnapShot.EOF Then
                'Insere o registro novo para o relatório 212
                glbSQL = "INSERT INTO ParametrosRelatorio ( "
                glbSQL = glbSQL & "cdRelatorio,"
                glbSQL = glbSQL & "nmRelatorio,"
                glbSQL = glbSQL & "dsTituloPrincipal,"
                glbSQL = glbSQL & "dsCabecalho1, "
                glbSQL = glbSQL & "dsCabecalho2, "
                glbSQL = glbSQL & "nmFonteTitulo,"
                glbSQL = glbSQL & "nmFonteCabecalho1,"
                glbSQL = glbSQL & "nmFonteCabecalho2,"
                glbSQL = glbSQL & "tmFonteTitulo,"
                glbSQL = glbSQL & "tmFonteCabecalho1,"
                glbSQL = glbSQL & "tmFonteCabecalho2,"
                glbSQL = glbSQL & "inAlinhamentoTitulo,"
                glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
                glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
                glbSQL = glbSQL & "nrLinhasAposTitulo,"
                glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
                glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
                glbSQL = glbSQL & "nmFonteDados, "
                glbSQL = glbSQL & "tmFonteDados, "
                glbSQL = glbSQL & "tmLinha,"
                glbSQL = glbSQL & "nrLinhasPagina,"
                glbSQL = glbSQL & "inImpressaoGrade,"
                glbSQL = glbSQL & "nrColunas, "
                glbSQL = glbSQL & "inUsaTrueGrid, "
                glbSQL = glbSQL & "inSaidaPadrao,"
                glbSQL = glbSQL & "dsNomeArquivo,"
                glbSQL = glbSQL & "inSaidaCriptografada,"
                glbSQL = glbSQL & "inImprimeRodape,"
                glbSQL = glbSQL & "dsTextoFinal,"
                glbSQL = glbSQL & "dsCaminhoFigura,"
                glbSQL = glbSQL & "vlCoordenadaXFigura,"
                glbSQL = glbSQL & "vlCoordenadaYFigura,"
                glbSQL = glbSQL & "vlComprimentoFigura,"
                glbSQL = glbSQL & "vlAlturaFigura "
                glbSQL = glbSQL & ") VALUES ("
                ' The name is cut to 40 characters before quoting.
                glbSQL = glbSQL & cdRelatorio
                glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(nmRelatorio, 1, 40)) & """"
                ' Null text fields are written as a single space so each quoted literal stays well
                ' formed.
                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!dsTituloPrincipal.Value), " ", glbSnapShot!dsTituloPrincipal.Value)) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas("Comunicação de Licença Prêmio") & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!dsCabecalho2.Value), " ", glbSnapShot!dsCabecalho2.Value)) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!nmFonteTitulo.Value), " ", glbSnapShot!nmFonteTitulo.Value)) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!nmFonteCabecalho1.Value), " ", glbSnapShot!nmFonteCabecalho1.Value)) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!nmFonteCabecalho2.Value), " ", glbSnapShot!nmFonteCabecalho2.Value)) & """"
                ' Numeric fields are appended without quotes, as they come from the report 73 row.
                glbSQL = glbSQL & "," & glbSnapShot!tmFonteTitulo.Value
                glbSQL = glbSQL & "," & glbSnapShot!tmFonteCabecalho1.Value
                glbSQL = glbSQL & "," & glbSnapShot!tmFonteCabecalho2.Value
                glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoTitulo.Value
                glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoCabecalho1.Value
                glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoCabecalho2.Value
                glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposTitulo.Value
                glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposCabecalho1.Value
                glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposCabecalho2.Value
                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!nmFonteDados.Value), " ", glbSnapShot!nmFonteDados.Value)) & """"
                glbSQL = glbSQL & "," & glbSnapShot!tmFonteDados.Value
                glbSQL = glbSQL & "," & glbSnapShot!tmLinha.Value
                glbSQL = glbSQL & "," & glbSnapShot!nrLinhasPagina.Value
                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!inImpressaoGrade.Value), " ", glbSnapShot!inImpressaoGrade.Value)) & """"
                glbSQL = glbSQL & "," & glbSnapShot!nrColunas.Value
                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!inUsaTrueGrid.Value), " ", glbSnapShot!inUsaTrueGrid.Value)) & """"
                glbSQL = glbSQL & "," & glbSnapShot!inSaidaPadrao.Value
                ' The file name comes from nmArquivoRel, not from report 73.
                glbSQL = glbSQL & ",""" & supDuplicaAspas(nmArquivoRel) & """"
                glbSQL = glbSQL & "," & glbSnapShot!insaidacriptografada.Value
                glbSQL = glbSQL & "," & glbSnapShot!inImprimeRodape.Value
                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!dsTextoFinal.Value), " ", glbSnapShot!dsTextoFinal.Value)) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!dsCaminhoFigura.Value), " ", glbSnapShot!dsCaminhoFigura.Value)) & """"
                ' Null figure coordinates and sizes become 0.
                glbSQL = glbSQL & "," & If(IsNull(glbSnapShot!vlCoordenadaXFigura.Value), 0, glbSnapShot!vlCoordenadaXFigura.Value)
                glbSQL = glbSQL & "," & If(IsNull(glbSnapShot!vlCoordenadaYFigura.Value), 0, glbSnapShot!vlCoordenadaYFigura.Value)
                glbSQL = glbSQL & "," & If(IsNull(glbSnapShot!vlComprimentoFigura.Value), 0, glbSnapShot!vlComprimentoFigura.Value)
                glbSQL = glbSQL & "," & If(IsNull(glbSnapShot!vlAlturaFigura.Value), 0, glbSnapShot!vlAlturaFigura.Value)
                glbSQL = glbSQL & ")"

                ' On a failed insert the snapshot is closed and the column copy is skipped.
                If Not supCreateRecordset(glbSQL, spOpenExclusive, glbDatabase, glbDataBaseODBC, tpSomenteEscrita, glbPlataforma) Then
                    glbSnapShot.Close()
                    Exit Sub
                End If
            End If
            glbSnapShot.Close()
        Else
            glbSnapShot.Close()
        End If

        'Retorna as colunas do relatório 73
        glbSQL = "Select * from ColunasRelatorio where cdRelatorio = 73"
        ' Report 73's column layout is the template for report 212's columns.
        If Not supCreateRecordset(glbSQL, spOpenSnapshot, glbDatabase, glbDataBaseODBC, tpSomenteLeitura, glbPlataforma) Then Exit Sub

        ' One INSERT per column row of report 73, keeping nrColuna, sizes and alignments.
        While Not glbSnapShot.EOF
            'Insere as colunas do relatório 212
            glbSQL = "INSERT INTO ColunasRelatorio ("
            glbSQL = glbSQL & "cdRelatorio, "
            glbSQL = glbSQL & "nrColuna, "
            glbSQL = glbSQL & "dsTituloColuna, "
            glbSQL = glbSQL & "tmColuna, "
            glbSQL = glbSQL & "inFormato, "
            glbSQL = glbSQL & "inTraduzValores, "
            glbSQL = glbSQL & "inColunaVisivel, "
            glbSQL = glbSQL & "inAlinhamentoTitulo, "
            glbSQL = glbSQL & "inAlinhamentoDados) VALUES ("
            ' Every copied column row is stored under code 212.
            glbSQL = glbSQL & cdRelatorio
            glbSQL = glbSQL & "," & glbSnapShot!nrColuna.Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!dsTituloColuna.Value), " ", glbSnapShot!dsTituloColuna.Value)) & """"
            glbSQL = glbSQL & "," & glbSnapShot!tmColuna.Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!inFormato.Value), " ", glbSnapShot!inFormato.Value)) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!inTraduzValores.Value), " ", glbSnapShot!inTraduzValores.Value)) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot!inColunaVisivel.Value), " ", glbSnapShot!inColunaVisivel.Value)) & """"
            glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoTitulo.Value
            glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoDados.Value

            glbSQL = glbSQL & ")"

            ' The first failed insert closes the snapshot and stops the copy.
            If Not supCreateRecordset(glbSQL, spOpenExclusive, glbDatabase, glbDataBaseODBC, tpSomenteEscrita, glbPlataforma) Then
                glbSnapShot.Close()
                Exit Sub
            End If

            ' glbSnapShot still points at the report 73 columns here, because the insert above is
            ' a write.
            glbSnapShot.MoveNext()

        End While

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Checks the absence code when focus leaves; an empty field clears the description and is then
    ''' handled by the shared validators.
    ''' </summary>
    Public Sub mskcdAfastamento_Leave()

        Try
            ' Clears the description first so an empty code never shows an old description.
            If mskcdAfastamento.Text = "" Then mskcdAfastamento.Description = ""
            ' Validation or an empty field ends the handler before the database lookup.
            If Not supValidaCampo(mskcdAfastamento) Then Exit Sub
            If Not supCampoPreenchido(mskcdAfastamento) Then Exit Sub

            ' An unknown code gives an empty description, a message and focus back to the field.
            mskcdAfastamento.Description = BuscaDescricao("MotivoAfastamento", mskcdAfastamento.Text, "cdAfastamento", "dsafastamento", "")
            If mskcdAfastamento.Description = "" Then
                supSMsgBox("Código do Afastamento da Licença Prêmio não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskcdAfastamento)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as the absence field, using ProcuraTexto for the description.
    ''' </summary>
    Public Sub mskcdTexto_Leave()

        Try
            ' An empty code clears the description before validation runs.
            If mskCdTexto.Text = "" Then mskCdTexto.Description = ""
            If Not supValidaCampo(mskCdTexto) Then Exit Sub
            If Not supCampoPreenchido(mskCdTexto) Then Exit Sub

            mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
            If mskCdTexto.Description = "" Then
                supSMsgBox("Texto não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskCdTexto)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks that the mmyyyy base month is a real month and stores its first day in LocDtBase.
    ''' </summary>
    Public Sub mskDtBase_Leave()

        Try
            If Not supValidaCampo(mskDtBase) Then Exit Sub

            ' Day 1 is prefixed so a month and year can be tested as a full date.
            If Not IsDate6(1 & "/" & mskDtBase.FormattedText) Then
                supSMsgBox("Data Inválida.", vbExclamation)
                Call supVoltaCampo(mskDtBase)
                Exit Sub
            Else
                ' On success LocDtBase holds the first day of the typed month.
                LocDtBase = CDate6(1 & "/" & mskDtBase.FormattedText)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Requires a communication date and rejects years below the limit named in the messages.
    ''' </summary>
    Public Sub mskDtComunicacao_Leave()

        Try
            If Not supValidaCampo(mskDtComunicacao) Then Exit Sub

            ' The field is required even after the shared validation passes.
            If mskDtComunicacao.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskDtComunicacao)
                Exit Sub
            End If

            ' The yyyymm form is compared as a number against 175302.
            If CDbl(Format6(mskDtComunicacao.Text, "yyyymm")) < 175302 Then
                supSMsgBox("Data da Comunicação não pode ser menor que 01/01/1753 (" & mskDtComunicacao.Text & ").", vbExclamation)
                Call supVoltaCampo(mskDtComunicacao)
                Exit Sub
            End If

            ' Reads the characters from position 7 on as the year of a dd/mm/yyyy text and
            ' compares it with 1753.
            If CDbl(Mid(mskDtComunicacao.Text, 7)) < 1753 Then
                supSMsgBox("Data da Comunicação não pode ser menor que 01/01/1753 (" & mskDtComunicacao.Text & ").", vbExclamation)
                Call supVoltaCampo(mskDtComunicacao)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
