' Builds a printed report of vacation acquisition periods whose prescription date falls inside a
' chosen date range, grouped by organizational-unit levels and, optionally, by job code. The print
' handler assembles the query from the selection data and opens a second recordset of units
' ordered by code. It then walks both recordsets together: the unit cursor only moves forward
' until its code prefix matches the current employee row, and each step goes through the
' level-break routine, which rolls up and prints counts. Shared fields hold the level table, the
' previous job code and the page and heading flags. The break routines set these flags and the
' print loop reads and clears them.
Imports VBLibrary
Imports SULibrary
Imports GPForms

Public Class clrPrescricaoFerias
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria filled by the selection dialog; they drive the query filters, the
    ''' totalization and page-break levels, and the job-break options.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Unit rows ordered by code, used as a forward cursor; the break routines read the current
    ''' row's nrNivel, cdLotacao and nmLotacao.
    ''' </summary>
    Private snpControleQuebra As DAORecordset
    ''' <summary>
    ''' Level table indexed by level number: slot 0 is the grand total and each other slot holds the
    ''' open unit's code, printed name and employee count (reglidos).
    ''' </summary>
    Private locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest level slot currently open in locTabNiveis.
    ''' </summary>
    Private locIndNivel As Short
    Private LocNrPeriodoAquisicao As Short
    Private locMascara As String = ""
    ''' <summary>
    ''' Set after each detail line so the next totals block first prints a blank separator line;
    ''' cleared once that separator is printed.
    ''' </summary>
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Asks the loop to print the unit headings before the next detail line; set by a page break or
    ''' after a totals block.
    ''' </summary>
    Dim locImprimeCabecalho As Short

    Dim SnpRelatorio As DAORecordset
    Dim LocMensagem As String = ""
    Dim LocDtvenc As String = ""
    Dim snpPeriodo As DAORecordset
    Dim snpPeriodoConcessao As DAORecordset
    Dim snpInstalacaoFerias As DAORecordset

    Dim locData As String = ""
    Dim locDataFinal As String = ""
    Dim LocQtMesesAquisicao As Short
    Dim LocImprimiuConcessao As Short
    Dim LocPeriodos() As typQualquer
    ''' <summary>
    ''' Last employee and contract printed, so an employee with several periods gets number and
    ''' name, and is counted, only once.
    ''' </summary>
    Dim LocCdMatriculaAux As Integer
    Dim LocSqContratoAux As Short
    Dim locprivez As Short
    ''' <summary>
    ''' Job code of the previous row, compared with each row's job code to detect a job break.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Set by the break routines when a page break is due; the print loop consumes it by emitting a
    ''' form feed.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a job total is printed, so the job heading is repeated before the next detail even
    ''' when no full heading is due.
    ''' </summary>
    Dim locQuebrouCargo As Short
    Dim ArrayAnterior() As typQualquer
    Dim ArrayWork() As typQualquer

    Private LocDsTexto As String = ""

    Public WithEvents mskCdTexto As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents MskDtAte As SUControls.ISUMask

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' On a job change, prints the job total if it is above zero, may request a page break, then
    ''' stores the new job code and resets the total. Passing 0 at the end forces this break
    ''' whenever the last job code is nonzero.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        Dim Linha As String = ""

        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                supImprimeLinha(Linha, "")
                locImprimeTotal = False
                Linha = "                   Total do Cargo "
                supImprimeLinha(Linha, "<CR>")

                Linha = VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0)
                supImprimeLinha(Linha, "")
            End If

            ' The page break is requested when the current unit row lies within the page-break
            ' level, or when the break-per-job option is on, and a page break has not just
            ' happened.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in step with the unit cursor: a deeper level opens one new slot, the same
    ''' level with a new unit closes and reopens that slot, and a shallower level closes every slot
    ''' from the open one down to NivelLido.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim Nivel As Short
        ' Only one slot is opened per call, and its stored level equals its index.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
        Else
            If locTabNiveis(locIndNivel).Nivel = NivelLido Then
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                    ' Before printing, the closing slot's counts are added to its parent, so each
                    ' parent total includes all of its children.
                    locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                    locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                    Imprimir_Totais_Por_Nivel(locIndNivel)
                    Inicializar_Array_De_Niveis(locIndNivel, False)
                End If
            Else
                ' Example: slots open to 3 and NivelLido 1 gives Nivel 3, 2, 1. Slot 3 is added to
                ' 2, printed and cleared; 2 is added to 1, printed and cleared; 1 is added to 0,
                ' printed and reloaded from the current unit.
                For Nivel = locIndNivel To NivelLido Step -1
                    ' Slot 0 has no parent, so a final call with 0 prints the grand total without
                    ' a roll-up.
                    If Nivel > 0 Then
                        locTabNiveis(Nivel - 1).ValAtu = locTabNiveis(Nivel - 1).ValAtu + locTabNiveis(Nivel).ValAtu
                        locTabNiveis(Nivel - 1).reglidos = locTabNiveis(Nivel - 1).reglidos + locTabNiveis(Nivel).reglidos
                    End If
                    Imprimir_Totais_Por_Nivel(Nivel)
                    If Nivel > NivelLido Then
                        Inicializar_Array_De_Niveis(Nivel, True)
                    Else
                        Inicializar_Array_De_Niveis(Nivel, False)
                    End If
                Next Nivel
                ' After the loop Nivel is NivelLido - 1, so the open index becomes NivelLido; a
                ' final call with 0 leaves -1 and resets it to 0.
                locIndNivel = If(Nivel >= 0, Nivel + 1, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the table lookup for texts. On a selection, it fills the code and description and
    ''' caches the full text in LocDsTexto, which is printed under the unit headings.
    ''' </summary>
    Public Sub mskCdTexto_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Texto", "")
            If glbItemSelect <> "" Then
                mskCdTexto.Text = glbItemSelect
                mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
                LocDsTexto = BuscaTexto(mskCdTexto.Text)
            Else
                supVoltaCampo(mskCdTexto)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the text for the code converted with Val, or an empty string when no row matches or
    ''' the recordset cannot be created.
    ''' </summary>
    Private Function BuscaTexto(ByVal Ptexto As Object) As String
        Dim snp As DAORecordset
        BuscaTexto = ""
        glbSQL = "SELECT DsTexto FROM Texto where cdTexto = " & Val(Ptexto)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorClienteSomenteLeitura, glbPlataforma, snp) = True Then
            If snp.RecordCount > 0 Then
                BuscaTexto = snp("dsTexto").Value
            End If
            snp.Close()
        End If
    End Function
    ''' <summary>
    ''' Empty input is accepted as "no text". A code that passes validation but has no description
    ''' is rejected, and focus returns to the field.
    ''' </summary>
    Public Sub mskCdTexto_Leave()
        Try
            If mskCdTexto.Text = "" Then
                Exit Sub
            End If
            If Not supValidaCampo(mskCdTexto) Then
                Exit Sub
            End If

            mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
            If mskCdTexto.Description = "" Then
                supSMsgBox("Texto não cadastrado.", vbExclamation)
                supVoltaCampo(mskCdTexto)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only the "Seleciona" event is handled; it opens the selection dialog.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    Public Sub sbbButtonBar_Imprime()
        Dim Linha As New VB6FixedString(132)
        Dim NivelTot As Short
        Dim TamLotacao As Short
        Dim campoAux As Object
        Try
            ' Fills the fixed 132-column buffer with spaces; supMontaLinha then writes each field
            ' at its column.
            Linha.Value = Space(132)
            If VB6Methods.CDate6(mskDtDe.FormattedText) > VB6Methods.CDate6(MskDtAte.FormattedText) Then
                supSMsgBox("Data (De) não pode ser maior que data (Até).", vbExclamation)
                supVoltaCampo(sbbButtonBar)
            End If
            ' When no organization chart is chosen, the principal one is used, and its mask
            ' formats the unit codes in headings.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' NivelTot is the larger of the totalization and page-break levels; for example totals
            ' at 2 and page breaks at 3 give 3.
            NivelTot = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            TamLotacao = 0
            If NivelTot > 0 Then
                ' TamLotacao is the code length at level NivelTot, so units and employees are
                ' compared only by that prefix.
                TamLotacao = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, NivelTot))
            End If
            campoAux = "Funcionario"

            ' A work copy of the employee table is built when the selected month differs from the
            ' reference month, or when assignment or function options are set. Its name comes from
            ' Timer6 seconds, and the query is rewritten to use it further down.
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                campoAux = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(campoAux, dadosSelecaoFuncionario, False, False, False)

            End If
            glbSQL = "SELECT Funcionario.CdMatricula, Pessoa.NmFuncionario,PeriodoAquisicao.nrPeriodo,PeriodoAquisicao.dtInicioPeriodo,PeriodoAquisicao.dtPrescricao,"
            glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.SqContrato, Lotacao.CdLotacao,nrDiasSaldoSemRemuner,"
            glbSQL = glbSQL & " Funcionario.CdCargo, Funcionario.cdTipoFerias, Lotacao.CdLotacao "

            If NivelTot > 0 Then
                glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & TamLotacao & ") as x "
            End If
            ' Charts numbered above 100 join units through the temporary selection table, filtered
            ' to this user's rows.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ", cdLotacaoQuebra "
            End If

            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao, PeriodoAquisicao"
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If
            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa "
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                glbSQL = glbSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal "
            End If
            glbSQL = glbSQL & " AND Funcionario.CdMatricula = PeriodoAquisicao.CdMatricula "
            glbSQL = glbSQL & " AND Funcionario.sqcontrato = PeriodoAquisicao.Sqcontrato "
            glbSQL = glbSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal "
            ' Date literals use the mm/dd/yyyy form between # signs expected by Jet SQL.
            glbSQL = glbSQL & " and PeriodoAquisicao.dtPrescricao BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            ' Only employees with a vacation type and periods with remaining vacation days are
            ' listed.
            glbSQL = glbSQL & " AND Funcionario.cdTipoFerias > 0"
            glbSQL = glbSQL & " AND nrDiasSaldoFeriasPeriodo > 0"
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' The temporary table must be filled before the query runs, because the query
                ' joins it.
                GERATMPSELECAOMATRICULAQUEBRA(campoAux, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = Funcionario.sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
            End If

            glbSQL = glbSQL & funSQLSelecao(campoAux, dadosSelecaoFuncionario)
            ' The sort order must match the unit cursor's order by code, because that cursor only
            ' moves forward. Job comes first or after the unit, depending on the sequence option,
            ' and the final key is employee number/contract ("N") or name.
            glbSQL = glbSQL & " ORDER BY "
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If
            If NivelTot > 0 Then
                glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & TamLotacao & "), "
            End If
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                glbSQL = glbSQL & "Funcionario.CdCargo,"
            End If
            If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                glbSQL = glbSQL & " Pessoa.nmFuncionario "
            End If
            If campoAux <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(campoAux, glbSQL)
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorClienteSomenteLeitura, glbPlataforma, SnpRelatorio) Then
                Exit Sub
            End If
            If SnpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
            Else
                ' Units are limited to levels up to NivelTot and sorted by code, the same key used
                ' to sort the employee rows.
                glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                If NivelTot > 0 Then
                    glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & NivelTot
                End If
                glbSQL = glbSQL & " order by Lotacao.CdLotacao"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorClienteSomenteLeitura, glbPlataforma, snpControleQuebra) Then
                    Exit Sub
                End If
                If snpControleQuebra.EOF Then
                    snpControleQuebra.Close()
                    supSMsgBox("Não existe Lotação para classificação.", vbExclamation)
                Else
                    'Setando Opções da Impressão - Não Alterar!!!!
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & Space(25) & "Relatório de Férias em Via de Prescrição de " & VB6Methods.Format6(mskDtDe.FormattedText, "dd/mm/yyyy", 0, 0) & " até " & VB6Methods.Format6(MskDtAte.FormattedText, "dd/mm/yyyy", 0, 0) & "@><@" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/yyyy", 0, 0) & "@><@  Matricula   /   Contr Nome                    Nr.Período      Período  Aquisitivo  Cargo                           Data Prescrição@>", Nothing) Then
                        locprivez = True
                        glbSaltouPagina = True

                        locImprimeCabecalho = True
                        If NivelTot > 0 Then
                            ' Slots run from 0 to NivelTot; with no levels the table still has
                            ' slot 1 for the first unit opened.
                            VB6ArrayMethods.Redim6(locTabNiveis, 0, NivelTot)
                        Else
                            VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                        End If
                        locTabNiveis(0).Nivel = 0
                        locTabNiveis(0).cdLotacao = ""
                        locTabNiveis(0).nome = "Total Geral"
                        locTabNiveis(0).ValAtu = 0
                        locTabNiveis(0).reglidos = 0
                        locCdCargoAnterior = 0
                        locVlrTotalCargo = 0

                        LocCdMatriculaAux = 0
                        LocSqContratoAux = 0
                        ' Primes the level table with the first unit row, opening slot 1 before
                        ' any detail is read.
                        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            ' Primes the previous job code with the first row's job; nothing is
                            ' printed because the job total is still zero.
                            Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                        End If
                        LocDsTexto = BuscaTexto(mskCdTexto.Text)
                        Do While Not SnpRelatorio.EOF
                            'Chamando a Quebra de Cargo
                            If (locCdCargoAnterior <> SnpRelatorio("cdCargo").Value) AndAlso (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                snpControleQuebra.MoveFirst()
                                Analisar_Quebra_De_Nivel(1)
                            End If
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                                Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                            End If
                            'faz a quebra de página
                            Do Until (Left(snpControleQuebra("cdLotacao").Value, TamLotacao) = Left(SnpRelatorio("cdLotacao").Value, TamLotacao)) Or NivelTot = 0
                                snpControleQuebra.MoveNext()
                                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                            Loop

                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                            End If

                            'Controla Quebra de Página
                            If NivelTot > 0 AndAlso locSaltarDePagina Then
                                ' Character 12 is a form feed, which starts a new page.
                                supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                                glbSaltouPagina = True
                                locSaltarDePagina = False
                                locImprimeCabecalho = True ' Esta Variavel controla de imprimir ou não o cabeçalho depois da quebra de página
                            End If
                            If glbRelatorioCancelado Then Exit Do
                            'Imprime Cabecalho do Relatorio
                            If glbSaltouPagina Or locImprimeCabecalho Then
                                locImprimeCabecalho = 0
                                If glbSaltouPagina = 0 Then supImprimeLinha("", "")
                                glbSaltouPagina = 0
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                        ImprimeNomeLotacoes(NivelTot)
                                    Else
                                        ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, SnpRelatorio("DsCargo").Value)
                                        ImprimeNomeLotacoes(NivelTot)
                                    End If
                                Else
                                    ImprimeNomeLotacoes(NivelTot)
                                End If
                            ElseIf locQuebrouCargo Then
                                ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, SnpRelatorio("DsCargo").Value)
                            End If
                            'Impressão de Detalhe
                            If glbSaltouPagina = -1 Then
                                supMontaLinha(Linha, "  Matricula   /   Contr Nome                    Nr.Período      Período  Aquisitivo  Cargo                           Data Prescrição", 132, "E", 1)
                                supImprimeLinha(Linha.Value, "")
                                supImprimeLinha(" ", "")

                            End If

                            ' A change of employee or contract prints the number-contract and
                            ' name, and adds one to the count of the current unit's level. An
                            ' employee with two periods therefore prints two lines but counts
                            ' once.
                            If LocCdMatriculaAux <> SnpRelatorio("cdMatricula").Value Or LocSqContratoAux <> SnpRelatorio("Sqcontrato").Value Then
                                LocCdMatriculaAux = SnpRelatorio("cdMatricula").Value
                                LocSqContratoAux = SnpRelatorio("Sqcontrato").Value

                                supMontaLinha(Linha, VB6Methods.Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & SnpRelatorio("Sqcontrato").Value, 11, "E", 2)

                                supMontaLinha(Linha, Mid(SnpRelatorio("nmFuncionario").Value, 1, 40), 40, "E", 19)

                                ' The count goes to the slot numbered by the current unit row's
                                ' nrNivel.
                                locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                            End If

                            ' Period number, period start, job code, job description and
                            ' prescription date go to columns 52, 64, 81, 86 and 120.
                            supMontaLinha(Linha, SnpRelatorio("NrPeriodo").Value, 3, "E", 52)
                            supMontaLinha(Linha, VB6Methods.Format6(SnpRelatorio("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0), 10, "E", 64)
                            supMontaLinha(Linha, SnpRelatorio("cdCargo").Value, 4, "E", 81)
                            glbRetorno = BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", "")
                            supMontaLinha(Linha, Mid(glbRetorno, 1, 30), 30, "E", 86)

                            supMontaLinha(Linha, VB6Methods.Format6(SnpRelatorio("dtPrescricao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 120)

                            supImprimeLinha(Linha.Value, "")
                            locImprimeTotal = True
                            SnpRelatorio.MoveNext()
                        Loop
                        ' After the last row, the remaining groups are closed. With job breaks,
                        ' levels close down to 1, the last job total prints, then everything
                        ' closes down to the grand total; otherwise everything closes directly to
                        ' level 0.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            Analisar_Quebra_De_Nivel(1)
                            Analisar_Quebra_De_Cargo(0)
                            Analisar_Quebra_De_Nivel(0)
                        Else
                            Analisar_Quebra_De_Nivel(0)
                        End If
                        ' The work table is dropped only when one was created for this run.
                        If campoAux <> "Funcionario" Then
                            subTabWorkFuncionarioDelecao(campoAux)
                        End If

                        supFinalizaRelatorio(Nothing)
                    End If

                End If

            End If
            SnpRelatorio.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form and sets the range from the reference date to one day before a month after
    ''' it. For a reference on the first of a month, that is the last day of that month. The date
    ''' fields stay disabled, so the range changes only through the selection dialog.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call LimpaFormNovo(Form)
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)))
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            MskDtAte.Text = dadosSelecaoFuncionario.dtAte
            mskDtDe.Enabled = False
            MskDtAte.Enabled = False
            mskCdTexto.Clear()
            mskCdTexto.Description = ""
            LocDsTexto = ""
            supVoltaCampo(sbbButtonBar)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Enables the assignment, function, extra-screen and date-range options in the dialog, then
    ''' copies the chosen dates back into the fields.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            MskDtAte.Text = dadosSelecaoFuncionario.dtAte

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the same default date range as the clear action.
    ''' </summary>
    Public Sub Form_Load()
        Try
            'Inicializa
            Call ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'CARREGA UM REGISTRO PADRÃO
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)))
            mskDtDe.Text = glbDtRef
            MskDtAte.Text = dadosSelecaoFuncionario.dtAte

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' The organization-break flag stays at -1 while the form is open and is reset to 0 on
            ' unload.
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are ignored because some recordsets may never have been opened.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        SnpRelatorio.Close()
        snpControleQuebra.Close()
        snpPeriodo.Close()
        snpPeriodoConcessao.Close()
        dadosSelecaoFuncionario.inOrganogramaQuebra = 0
    End Sub

    'rotinas
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        ' glbSQL is reused here as a buffer for the printed text.
        glbSQL = parcdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = False
    End Sub
    ''' <summary>
    ''' Prints each open level's name, indented by as many spaces as its level number. It then
    ''' prints the chosen text, word-wrapped to 132 columns, between blank lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim NivelLotacao As Short
        For NivelLotacao = 1 To parNivel
            glbSQL = VB6Methods.String6(locTabNiveis(NivelLotacao).Nivel, " ") & locTabNiveis(NivelLotacao).nome
            supImprimeLinha(glbSQL, "<N>")
        Next
        supImprimeLinha("", "")
        glbSQL = LocDsTexto
        supWordWrapString(glbSQL, 132, 0, True)
        supImprimeLinha("", "")
    End Sub
    ''' <summary>
    ''' Prints a level's name and employee count only if the level is within the totalization level
    ''' and at least one employee was read. It may also request a page break, and always asks for
    ''' headings before the next detail.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim Linha As String
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos <> 0 Then
                If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
                    locSaltarDePagina = True
                End If
                locImprimeCabecalho = True
                If locImprimeTotal Then
                    'imprime linha
                    supImprimeLinha("", "")
                    locImprimeTotal = False
                End If
                supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")

                Linha = VB6Methods.String6(61, " ") & "                                    Quantidade de Funcionarios: " & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "@@@@", 0, 0)
                supImprimeLinha(Linha, "")
            End If
        End If
    End Sub
    ''' <summary>
    ''' With ZeraNivel the slot is emptied; otherwise it is loaded from the current unit row, with
    ''' the masked code and name. The counts are reset either way.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0
    End Sub
    ''' <summary>
    ''' Sets a status text for the current period; when several conditions hold, the later checks
    ''' overwrite the earlier ones.
    ''' </summary>
    Private Sub MontaMensagem()
        LocMensagem = " "
        LocDtvenc = VB6VariantMethods.DateAdd6("m", snpInstalacaoFerias("qtMesesConcessao").Value, snpPeriodo("dtFimPeriodo").Value)
        ' The due date is the period end plus the chart's concession months. It is compared with
        ' the reference date as numbers built from year and month (yyyymm), so only the month
        ' counts, and a due month before the reference month sets "Vencto Dobro".
        If CDbl(VB6Methods.Format6(Year(LocDtvenc), "0000", 0, 0) & VB6Methods.Format6(Month(LocDtvenc), "00", 0, 0)) < CDbl(VB6Methods.Format6(Year(CDate(glbDtRef)), "0000", 0, 0) & VB6Methods.Format6(Month(CDate(glbDtRef)), "00", 0, 0)) Then
            LocMensagem = "Vencto Dobro"
        End If

        Dim snp As DAORecordset
        ' An absence ending after the reference date marks the employee as away.
        glbSQL = "select * from HistoricoAfastamento where CdMatricula = " & SnpRelatorio("cdMatricula").Value & " and SqContrato = " & SnpRelatorio("Sqcontrato").Value & " and DtFimAfastamento > #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorClienteSomenteLeitura, glbPlataforma, snp) = True Then
            If snp.RecordCount > 0 Then
                LocMensagem = "Afastado"
            End If
            ' A balance above zero but below the entitled days means the period still needs a
            ' complement.
            If snpPeriodo("NrDiasSaldoFeriasPeriodo").Value > 0 And snpPeriodo("NrDiasSaldoFeriasPeriodo").Value < snpPeriodo("NrDiasFeriasDireito").Value Then
                LocMensagem = "Falta Complemento"
            End If
            ' A period ending after the reference date is still open.
            If VB6Methods.CDate6(snpPeriodo("dtFimPeriodo").Value) > VB6Methods.CDate6(glbDtRef) Then
                LocMensagem = "Periodo Aberto"
            End If
            snp.Close()
        End If
    End Sub
End Class
