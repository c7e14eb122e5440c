' Prints a report of dependents for the pay items (verbas) chosen in lstVerba. A copy of the
' Pessoa rows flagged as dependents is joined with employees, the dependents' verba limits and the
' lotação table, then filtered by the user's selection criteria and an age-limit option. The
' result is sorted by verba, optional cargo, lotação, and name or matricula. The print routine
' walks this result alongside a second recordset of lotações ordered by code. Two break routines
' compare each row with shared form state (locTabNiveis, locIndNivel, the cargo fields and the
' page-jump flags) to print headings, per-level dependent counts and page breaks; the reference
' date for ages comes from the selection filled through frmSeleciona.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Public Class frmRelacaoDependentes
    ''' <summary>
    ''' Selection criteria shared with frmSeleciona and with the SQL builders; Form_Load seeds its
    ''' dtAte and organogram-break flag, and Form_Unload resets that flag.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona = New Seleciona
    ''' <summary>
    ''' Cursor over the lotações of the chosen organogram, ordered by cdLotacao. Every break routine
    ''' reads its current row (nrNivel, cdLotacao, nmLotacao), so moving it changes what they
    ''' record.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    ''' <summary>
    ''' One slot per lotação level, indexed by level, holding that level's lotação code, printable
    ''' name and dependent count; slot 0 is the grand total and each slot rolls its count into the
    ''' slot above when it closes.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest slot of locTabNiveis currently open.
    ''' </summary>
    Dim locIndNivel As Short
    Dim LocMascara As String = ""
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Number of leading characters of cdLotacao that identify a lotação at the deepest break
    ''' level; employee rows and lotação rows are matched on this prefix.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' Reference date as text, taken from the selection's dtAte; used for the age filter, the
    ''' printed ages and the report header month.
    ''' </summary>
    Dim locDtRef As String = ""
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Page break requested by a break routine and carried out before the next detail line.
    ''' </summary>
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Name of the temporary dependents table built at print time and dropped by ExcluiTabelaTemp.
    ''' </summary>
    Dim LocNomeTabela As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base constructor runs first; InitializeComponents then keeps
        ' MyBase.ObjectIsInitializing True only while the designer-generated InitializeComponent
        ' runs.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Detects a change of cargo against locCdCargoAnterior. On a change it prints the cargo total
    ''' when the accumulated value is positive, may request a page break, then records the new cargo
    ''' and zeroes the total. Passing 0 at the end of a verba forces the last cargo to close
    ''' whenever it was nonzero.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        Dim ImprimeLinha As String

        'Quando valor do cargo = 0 não imprimir nada.
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                ' Tells the detail loop to print the new cargo heading; ImprimeNomeCargo clears
                ' it.
                locQuebrouCargo = True

                'Imprimir linha em branco e valor do cargo
                ImprimeLinha = ""
                SULibrary.modSUPRINT.supImprimeLinha(ImprimeLinha, "")
                locImprimeTotal = False
                ImprimeLinha = "                   Total do Cargo "
                SULibrary.modSUPRINT.supImprimeLinha(ImprimeLinha, "<CR>")
                ImprimeLinha = VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0)
                SULibrary.modSUPRINT.supImprimeLinha(ImprimeLinha, "")
            End If

            ' A page break is wanted when the current lotação is at or above the page-break level,
            ' or when every cargo change must start a page; it is skipped if a page has just been
            ' started, so no blank page is produced.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not SULibrary.modSUPRINT.glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locCdCargoAnterior = CargoLido
            'Inicializar o valor do cargo com zero
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in step with the lotação at the current row of snpControleQuebra. A
    ''' deeper level opens one more slot. The same level with a new code closes the slot (rolling
    ''' its count up and printing it) and reopens it. A shallower level closes every slot from
    ''' locIndNivel down to NivelLido. Slots store their index as Nivel, so the comparison is
    ''' against slot depth.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        ' The caption shows the routine name only while the break is being processed.
        Caption = "Analisar_Quebra_De_Nivel"
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            ' Opens the next slot from the current lotação row, with zero count.
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                ' The count is added to the parent before printing, so higher levels accumulate
                ' every dependent counted below them.
                locTabNiveis(locIndNivel - 1).ValAtu += locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos += locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else
            'O Nível Lido é menor que o Nível Anterior
            Dim IndAux As Short
            ' Example: with slots open down to 3 and a level-1 lotação read, slots 3 and 2 are
            ' totalled and cleared, and slot 1 is totalled and reopened with the new lotação. A
            ' value of 0 closes everything down to the grand total.
            For IndAux = locIndNivel To NivelLido Step -1
                'Primeiro é feita a Soma para o Nível Imediato Superior, dependendo da condição se está passando de nível Nível 0
                If IndAux > 0 Then
                    locTabNiveis(IndAux - 1).ValAtu += locTabNiveis(IndAux).ValAtu
                    locTabNiveis(IndAux - 1).reglidos += locTabNiveis(IndAux).reglidos
                End If

                Imprimir_Totais_Por_Nivel(IndAux)

                If IndAux > NivelLido Then
                    ' Slots below the new level are blanked (Nivel 0, empty name) so
                    ' ImprimeNomeLotacoes prints them as empty lines until they are reopened.
                    Inicializar_Array_De_Niveis(IndAux, -1)
                Else
                    Inicializar_Array_De_Niveis(IndAux, 0)
                End If
            Next
            ' After a Step -1 loop the counter sits one below NivelLido, so this sets locIndNivel
            ' back to NivelLido; for NivelLido 0 the counter is -1 and the index becomes 0.
            locIndNivel = If(IndAux >= 0, IndAux + 1, 0)
        End If
        Caption = ""
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            ' Only the "Seleciona" event from the button bar is handled; other event names are
            ' ignored.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch excErro As Exception

            ' Errors here are shown as a critical message with the translated error text instead
            ' of going through supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds and runs the report. It first creates the temporary dependents table and the full
    ''' query, then opens the lotação cursor and prints one section per selected verba that has
    ''' rows. Each section resets the level table and the cargo state, so sections do not share
    ''' counts. It finishes by dropping the work and temporary tables.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim snpFuncionario As DAORecordset
        Dim sqlMovimento As String = ""
        Dim LocMatriculaAnt As String = ""
        Dim LocSqContratoAnt As Short
        Dim LocCdVerba As Short
        Dim lito As String = ""
        Dim SqlFixa As String = ""
        Dim LocTabela As Object = Nothing
        Dim LocImprimeNivel As Short
        Dim LocTamanho As Short
        Dim LocBoo As Short

        Try

            'Testar se existe alguma verba selecionada
            Dim i As Short
            ' When nothing is selected the loop ends with i equal to ListCount, which is what the
            ' following test detects; this also guarantees a non-empty IN list later.
            For i = 0 To lstVerba.ListCount - 1
                If lstVerba.Selected(i) = True Then
                    Exit For
                End If
            Next
            If i = lstVerba.ListCount Then
                supSMsgBox("Selecione ao menos uma verba", MsgBoxStyle.Exclamation)
                supVoltaCampo(lstVerba)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' The table name is "TMP" followed by the timer value formatted to six digits. The
            ' same name is used for creation, indexing, the joins and the final drop.
            LocNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' Platform code 3 uses CREATE TABLE ... AS SELECT; the others use SELECT ... INTO. In
            ' both forms only Pessoa rows with InDependente = -1 are copied.
            If glbPlataforma = 3 Then
                glbSQL = "Create Table " & LocNomeTabela & " as Select * from Pessoa"
            Else
                glbSQL = "Select * into " & LocNomeTabela & " from Pessoa"
            End If
            glbSQL = glbSQL & " where InDependente = -1"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.paDBOpendaSnapshot, glbPlataforma) Then Exit Sub


            'AMPLIACAO MATRICULA

            If glbPlataforma = 1 Then
                ' The key on cdPessoa is created with syntax that depends on the platform; for
                ' platform 1 the DAO TableDefs collection is refreshed afterwards so the new table
                ' is visible to the connection.
                glbSQL = "CREATE INDEX PrimaryKey ON " & LocNomeTabela & "(cdPessoa)"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE " & LocNomeTabela & " WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT IDX" & LocNomeTabela & " PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & " (cdPessoa) ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE " & LocNomeTabela & " ADD PRIMARY KEY (cdPessoa)"
            End If
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.paDBOpendaSnapshot, glbPlataforma)
            If glbPlataforma = 1 Then glbDatabase.TableDefs.Refresh()

            'Verifica qual é o Organograma, devido a possibilidade do cliente alterar a 
            'escolha na Base de Parametrização, procurar se existe algum organograma obrigatório
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                ' An organogram code of 0 means none was chosen in the selection, so the principal
                ' organogram is used.
                dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
            End If

            'Buscar Máscara da Lotação
            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            'Define controle de Quebra
            LocTamanho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            ' LocTamanho is the deeper of the totalization and page-break levels. The prefix
            ' length is the length of the lotação code assembled to that level; with no break
            ' levels it stays 0 and lotação matching is skipped.
            LocTamanhoMascara = 0

            If LocTamanho > 0 Then
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, LocTamanho))
            End If

            LocTabela = "Funcionario"

            ' A work copy of the employee table is built when the reference month differs from the
            ' current one, or when cedência or função data are requested; the final query is then
            ' rewritten to point at it and the copy is deleted after printing.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                LocTabela = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(LocTabela, dadosSelecaoFuncionario, False, False, False)
            End If

            glbSQL = "SELECT distinct Pessoa.Nmfuncionario, Funcionario.CdMatricula, "
            glbSQL = glbSQL & " Funcionario.SqContrato, Funcionario.DtAdmissao, "
            'AMPLIACAO MATRICULA
            glbSQL = glbSQL & " " & LocNomeTabela & ".NmPessoa, " & LocNomeTabela & ".DtNascimento, "
            'FIM DA AMPLIACAO MATRICULA
            glbSQL = glbSQL & " DependenteVerba.CdVerba, DependenteVerba.NrIdadeLimite, DependenteVerba.cdDependente,"
            glbSQL = glbSQL & " InstalacaoDependente.InLimite, Funcionario.CdFilial, Funcionario.CdCargo, "
            glbSQL = glbSQL & " Funcionario.CdLocal, Lotacao.cdOrganograma, Lotacao.cdLotacao "

            'DEFINE CONTROLE DE QUEBRA
            If LocTamanho > 0 Then
                ' Column x is the lotação code cut to the break-level prefix, matching the prefix
                ' comparison made while printing.
                glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
            End If
            ' Organogram codes above 100 take the lotação from TMPSELECAOMATRICULAQUEBRA, filtered
            ' to the current user; otherwise the lotação is joined through Funcionario.CdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ", cdLotacaoQuebra "
            End If

            glbSQL = glbSQL & " FROM DependenteVerba, InstalacaoDependente,"

            'AMPLIACAO MATRICULA
            glbSQL = glbSQL & " Dependente, Funcionario, Pessoa, Lotacao, " & LocNomeTabela
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ", TMPSELECAOMATRICULAQUEBRA "
            End If

            glbSQL = glbSQL & " WHERE DependenteVerba.CdVerba = InstalacaoDependente.CdVerba"
            glbSQL = glbSQL & " AND   Dependente.CdPessoa = Funcionario.CdPessoa"
            glbSQL = glbSQL & " AND   Dependente.CdPessoa = Pessoa.CdPessoa"
            glbSQL = glbSQL & " AND   Dependente.CdPessoaDependente = " & LocNomeTabela & ".CdPessoa"
            'FIM DA AMPLIACAO MATRICULA

            glbSQL = glbSQL & " AND   DependenteVerba.CdDependente = Dependente.CdDependente"
            glbSQL = glbSQL & " AND  (DependenteVerba.CdMatricula = Funcionario.CdMatricula"
            glbSQL = glbSQL & " AND   DependenteVerba.SqContrato = Funcionario.SqContrato)"

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal "
            End If
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = Funcionario.sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Fills TMPSELECAOMATRICULAQUEBRA before the query that joins it is run.
                GERATMPSELECAOMATRICULAQUEBRA(LocTabela, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If
            glbSQL = glbSQL & funSQLSelecao(LocTabela, dadosSelecaoFuncionario)

            'Alterar select para usar somente verbas selecionadas
            glbSQL = glbSQL & " AND   DependenteVerba.cdVerba IN ( "
            For i = 0 To lstVerba.ListCount - 1
                If lstVerba.Selected(i) = True Then
                    glbSQL = glbSQL & lstVerba.ItemData(i) & ", "
                End If
            Next
            ' Removes the trailing ", " left after the last selected verba code.
            glbSQL = VB.Left(glbSQL, VB6Methods.Len6(glbSQL) - 2)
            glbSQL = glbSQL & " ) "

            ' Within the limit means a year difference below nrIdadeLimite, or equal to it with a
            ' birth month after the reference month (or the same month when InLimite is "A").
            ' Example: limit 21, difference 21, both months 5: kept only when InLimite is "A".
            If optDepDentroLimite.Value = True Then
                'AMPLIACAO MATRICULA
                glbSQL = glbSQL & " AND (((" & Year(locDtRef) & " - year(" & LocNomeTabela & ".dtNascimento)) < DependenteVerba.nrIdadeLimite )  "
                glbSQL = glbSQL & " OR (( " & Year(locDtRef) & " - year(" & LocNomeTabela & ".dtNascimento)) = DependenteVerba.nrIdadeLimite ) and "
                glbSQL = glbSQL & " ((InstalacaoDependente.InLimite = ""A"" AND month(" & LocNomeTabela & ".dtNascimento) >= " & Month(locDtRef) & ") "
                glbSQL = glbSQL & " OR month(" & LocNomeTabela & ".dtNascimento) > " & Month(locDtRef) & ")) "
                'FIM DA AMPLIACAO MATRICULA
            ElseIf optDepAcimaLimite.Value = True Then
                'AMPLIACAO MATRICULA
                glbSQL = glbSQL & " AND (((" & Year(locDtRef) & " - year(" & LocNomeTabela & ".dtNascimento)) > DependenteVerba.nrIdadeLimite ) and "
                ' Both the year-difference test and the birth-month test must hold here.
                glbSQL = glbSQL & " ((InstalacaoDependente.InLimite = ""A"" AND month(" & LocNomeTabela & ".dtNascimento) >= " & Month(locDtRef) & ") "
                glbSQL = glbSQL & " OR month(" & LocNomeTabela & ".dtNascimento) > " & Month(locDtRef) & ")) "
                'FIM DA AMPLIACAO MATRICULA
            ElseIf optDepDentroForaLimite.Value = True Then
                'AMPLIACAO MATRICULA
                glbSQL = glbSQL & " AND (((" & Year(locDtRef) & " - year(" & LocNomeTabela & ".dtNascimento)) < DependenteVerba.nrIdadeLimite )  "
                glbSQL = glbSQL & " OR (( " & Year(locDtRef) & " - year(" & LocNomeTabela & ".dtNascimento)) > DependenteVerba.nrIdadeLimite ) and "
                glbSQL = glbSQL & " ((InstalacaoDependente.InLimite = ""A"" AND month(" & LocNomeTabela & ".dtNascimento) >= " & Month(locDtRef) & ") "
                glbSQL = glbSQL & " OR month(" & LocNomeTabela & ".dtNascimento) > " & Month(locDtRef) & ")) "
                'FIM DA AMPLIACAO MATRICULA
            End If

            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            glbSQL = glbSQL & funSQLSelecao(LocTabela, dadosSelecaoFuncionario)

            'ORDEM FIXA
            glbSQL = glbSQL & " ORDER BY DependenteVerba.CdVerba, "

            'CASO SELECIONE QUEBRA POR CARGO
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                ' The ORDER BY has to follow the chosen break order: verba, then cargo before or
                ' after the lotação code, so that each break routine sees its groups in sequence.
                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If
            'QUEBRA
            If LocTamanho > 0 Then
                glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
            End If
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                glbSQL = glbSQL & "Funcionario.CdCargo,"
            End If

            'ORDEMCLASS

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & "  Pessoa.nmFuncionario, " & LocNomeTabela & ".nmPessoa "
            Else
                ' With the matricula order, rows of one employee and contract are adjacent, which
                ' the detail loop relies on to print the employee columns once.
                glbSQL = glbSQL & "  Funcionario.cdMatricula, Funcionario.sqContrato, DependenteVerba.cdDependente "
            End If

            If LocTabela <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(LocTabela, glbSQL)
            End If

            'Necessário para buscar somente uma verba selecionada naquele instante
            SqlFixa = glbSQL

            ' This first run only checks that the query returns data; the text is kept in SqlFixa
            ' and rerun for every verba.
            LocBoo = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.paDBOpenDynaset, glbPlataforma, snpFuncionario)

            Select Case LocBoo

                Case True

                    'Se o select da verba não retornar nada, avisa usuário e sai da rotina.
                    If snpFuncionario.EOF Then
                        supSMsgBox("Não existem dados para impressão", MsgBoxStyle.Exclamation)
                        Exit Select
                    End If

                    'Criar um select da lotação para efetuar quebra por nivel
                    glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                    If LocTamanho > 0 Then
                        ' Lotação rows deeper than the break level are left out, so the cursor
                        ' stops only at lotações that can start or end a group.
                        glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & LocTamanho
                    End If

                    glbSQL = glbSQL & " order by Lotacao.CdLotacao"

                    LocBoo = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.paDBOpenDynaset, glbPlataforma, snpControleQuebra)

                    If Not LocBoo Then Exit Select
                    If snpControleQuebra.EOF Then
                        snpControleQuebra.Close()
                        supSMsgBox("Não existe Lotação para Classificação", MsgBoxStyle.Exclamation)
                        Exit Select
                    End If

                    ' The check recordset is closed here; LocImprimeNivel stays -1 until the first
                    ' verba that has rows, which keeps this recordset from being closed twice.
                    snpFuncionario.Close()
                    'Primeiro Loop nas verbas cadastradas
                    LocImprimeNivel = -1
                    'AMPLIACAO MATRICULA
                    For i = 0 To lstVerba.ListCount - 1
                        If lstVerba.Selected(i) = True Then
                            LocCdVerba = lstVerba.ItemData(i)

                            If Not LocImprimeNivel Then
                                snpFuncionario.Close()
                            End If

                            glbSQL = SqlFixa

                            ' Platform 1 reopens the query as a dynaset; other platforms open it
                            ' and then derive a snapshot from it. Either way the CdVerba filter
                            ' narrows the rows to the current verba.
                            If glbPlataforma = 1 Then
                                LocBoo = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.paDBOpenDynaset, glbPlataforma, snpFuncionario)
                                If Not LocBoo Then Exit Select
                            Else
                                LocBoo = supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.paDBOpenTable, glbPlataforma, snpFuncionario)
                                If Not LocBoo Then Exit Select
                                snpFuncionario = snpFuncionario.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                            End If

                            snpFuncionario.Filter = " CdVerba = " & LocCdVerba
                            If snpFuncionario.EOF Then
                                ' A verba with no rows is skipped without starting or changing the
                                ' report, so the first verba that has rows is the one that
                                ' initializes it.
                                GoTo LocProximoLista_lstVerba
                            End If
                            snpFuncionario.MoveFirst()
                            snpControleQuebra.MoveFirst()

                            ' The first printed verba initializes report layout 83 with the
                            ' company, verba name and reference month. Later ones only change the
                            ' header and start a new page with a form feed, unless a page was just
                            ' started.
                            If LocImprimeNivel Then
                                If Not supInicializaRelatorio(83, "<@" & glbNomeEmpresa & "@><@" & lstVerba.List(i) & "@><@" & VB6Methods.Format6(locDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Select
                                LocImprimeNivel = 0
                            Else
                                If Not supAlteraLayOutRelatorio(83, "<@" & glbNomeEmpresa & "@><@" & lstVerba.List(i) & "@><@" & VB6Methods.Format6(locDtRef, "mm/yyyy", 0, 0) & "@>") Then Exit Select
                                If Not SULibrary.modSUPRINT.glbSaltouPagina Then
                                    lito = VB6VariantMethods.Chr6(12S)
                                    SULibrary.modSUPRINT.supImprimeLinha(lito, "")
                                End If
                            End If
                            'AMPLIACAO MATRICULA


                            If LocTamanho > 0 Then
                                ' The level table is rebuilt from 0 to the deepest break level (at
                                ' least 0 to 1), which discards the counts of the previous verba.
                                VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, LocTamanho)
                            Else
                                VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, 1)
                            End If

                            locTabNiveis(0).Nivel = 0
                            locTabNiveis(0).cdLotacao = ""
                            locTabNiveis(0).nome = "Total Geral"
                            locTabNiveis(0).ValAtu = 0
                            locTabNiveis(0).reglidos = 0

                            locCdCargoAnterior = 0
                            locVlrTotalCargo = 0

                            LocMatriculaAnt = ""

                            ' Opens the slots for the first lotação before any employee row is
                            ' read.
                            Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                            'AMPLIACAO MATRICULA

                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                Call Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                            End If

                            Do While Not snpFuncionario.EOF
                                ' In cargo-then-lotação order, a new cargo restarts the lotação
                                ' walk. The cursor is rewound and all open levels are closed down
                                ' to level 1, since the next cargo's employees begin again from
                                ' the lowest lotação codes.
                                If locCdCargoAnterior <> snpFuncionario("cdCargo").Value Then
                                    If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao)) Then

                                        snpControleQuebra.MoveFirst()

                                        Analisar_Quebra_De_Nivel(1)

                                    End If
                                End If

                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                                    Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                                End If

                                ' The lotação cursor only moves forward, passing each lotação
                                ' through the level analysis, until its prefix matches the
                                ' employee's. This works only because employees arrive in the same
                                ' cdLotacao order as the cursor.
                                Do Until VB.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = VB.Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara) Or LocTamanho = 0
                                    snpControleQuebra.MoveNext()
                                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                                Loop

                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                    Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                                End If

                                ' Chr(12) is a form feed. Marking glbSaltouPagina stops the break
                                ' routines from asking for another page before a line is printed.
                                If locSaltarDePagina And LocTamanho > 0 Then
                                    lito = VB6VariantMethods.Chr6(12S)
                                    SULibrary.modSUPRINT.supImprimeLinha(lito, "")
                                    SULibrary.modSUPRINT.glbSaltouPagina = True
                                    locSaltarDePagina = False
                                    locImprimeCabecalho = True
                                End If
                                ' A cancelled report stops this verba's loop at once.
                                If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do
                                If SULibrary.modSUPRINT.glbSaltouPagina Or locImprimeCabecalho Then
                                    ' Modificação - Tamanho do Relatório
                                    If SULibrary.modSUPRINT.glbSaltouPagina = True Then
                                        ' Column headings and a dashed rule are printed only at
                                        ' the top of a new page; after a total block a blank line
                                        ' is printed instead.
                                        sqlMovimento = Space(132)
                                        supMontaLinha(sqlMovimento, "Nome", 4, "E", 1)
                                        supMontaLinha(sqlMovimento, "Matr/Contr", 11, "E", 45)
                                        supMontaLinha(sqlMovimento, "Dt.Admissão", 11, "E", 58)
                                        supMontaLinha(sqlMovimento, "Dependente", 10, "E", 72)
                                        supMontaLinha(sqlMovimento, "Dt.Nascim.", 10, "E", 115)
                                        supMontaLinha(sqlMovimento, "Idade", 5, "E", 127)
                                        SULibrary.modSUPRINT.supImprimeLinha(sqlMovimento, "")
                                        lito = VB6Methods.String6(131, "-")
                                        SULibrary.modSUPRINT.supImprimeLinha(lito, "")
                                    End If

                                    locImprimeCabecalho = 0
                                    'Retirar linha em branco após o salto de página.
                                    If SULibrary.modSUPRINT.glbSaltouPagina = False Then
                                        lito = ""
                                        SULibrary.modSUPRINT.supImprimeLinha(lito, "")
                                    End If
                                    ' The page-start flag is cleared once the headings are out, so
                                    ' the next break can ask for a new page again.
                                    SULibrary.modSUPRINT.glbSaltouPagina = False
                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                        ' In lotação-then-cargo order only the lotação headings
                                        ' are repeated here; the cargo heading comes from the
                                        ' cargo-break path.
                                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                            ImprimeNomeLotacoes(LocTamanho)
                                        Else
                                            ImprimeNomeCargo(snpFuncionario("cdCargo").Value, snpFuncionario("dsCArgo").Value)
                                            ImprimeNomeLotacoes(LocTamanho)
                                        End If
                                    Else
                                        ImprimeNomeLotacoes(LocTamanho)
                                    End If
                                Else
                                    If locQuebrouCargo Then
                                        ImprimeNomeCargo(snpFuncionario("cdCargo").Value, snpFuncionario("dsCArgo").Value)
                                    End If
                                End If
                                'AMPLIACAO MATRICULA
                                If LocMatriculaAnt = (snpFuncionario("cdMatricula").Value & "") And LocSqContratoAnt = snpFuncionario("sqContrato").Value Then
                                    SULibrary.modSUPRINT.glbColunas(1).dsTexto = ""
                                    SULibrary.modSUPRINT.glbColunas(3).dsTexto = ""
                                    SULibrary.modSUPRINT.glbColunas(5).dsTexto = ""
                                Else
                                    SULibrary.modSUPRINT.glbColunas(1).dsTexto = snpFuncionario("nmFuncionario").Value
                                    ' The matricula is masked as six characters, a hyphen and a
                                    ' check character, followed by "/" and the contract sequence.
                                    SULibrary.modSUPRINT.glbColunas(3).dsTexto = VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpFuncionario("sqContrato").Value
                                    SULibrary.modSUPRINT.glbColunas(5).dsTexto = VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy", 0, 0)
                                    LocMatriculaAnt = snpFuncionario("cdMatricula").Value
                                    LocSqContratoAnt = snpFuncionario("sqContrato").Value
                                End If
                                'AMPLIACAO MATRICULA
                                SULibrary.modSUPRINT.glbColunas(7).dsTexto = snpFuncionario("NmPessoa").Value
                                SULibrary.modSUPRINT.glbColunas(9).dsTexto = VB6Methods.Format6(snpFuncionario("DtNascimento").Value, "dd/mm/yyyy", 0, 0)

                                ' The age is the year difference, less one when the reference
                                ' month comes before the birth month. Example: reference month 3,
                                ' birth month 7, year difference 14 gives 13. The day of the month
                                ' is not considered.
                                If Month(locDtRef) < Month(snpFuncionario("DtNascimento").Value) Then
                                    SULibrary.modSUPRINT.glbColunas(11).dsTexto = VB6Methods.Format6(Year(locDtRef) - Year(snpFuncionario("DtNascimento").Value) - 1, "##", 0, 0)
                                Else
                                    SULibrary.modSUPRINT.glbColunas(11).dsTexto = VB6Methods.Format6(Year(locDtRef) - Year(snpFuncionario("DtNascimento").Value), "##", 0, 0)
                                End If

                                SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()

                                ' Each dependent is counted in the slot of the current lotação's
                                ' level, or in slot 1 when that level is beyond the table. The
                                ' counts reach higher levels only when a slot closes.
                                If snpControleQuebra("nrNivel").Value > VB6ArrayMethods.UBound6(locTabNiveis, 1) Then
                                    locTabNiveis(1).reglidos = locTabNiveis(1).reglidos + 1
                                Else
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
                                End If
                                snpFuncionario.MoveNext()
                                If snpFuncionario.EOF Then Exit Do

                            Loop
                            ' At the end of a verba the open levels are closed down to level 1
                            ' before the cargo is closed. The grand total is printed last by
                            ' closing to level 0.
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                Analisar_Quebra_De_Nivel(1)

                                Analisar_Quebra_De_Cargo(0)

                                Analisar_Quebra_De_Nivel(0)
                            Else
                                Analisar_Quebra_De_Nivel(0)
                            End If
                        End If
' Target of the jump used to skip a verba with no rows.
LocProximoLista_lstVerba:
                    Next
                    'AMPLIACAO MATRICULA

                    supFinalizaRelatorio(Nothing)

                Case Else
            End Select
            ' This cleanup runs after the Select, also when it was left early because there was no
            ' data or a query failed.
            snpFuncionario.Close()
            If LocTabela <> "Funcionario" Then subTabWorkFuncionarioDelecao(LocTabela)
            ExcluiTabelaTemp()
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch excErro As Exception
            supTrataErro(VB.Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            ' Clearing only resets the verba selection and the age option; the selection criteria
            ' are kept.
            InicializaObjetos()
            supVoltaCampo(lstVerba)
        Catch excErro As Exception

            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub cmdSeleciona_Click()

        Try

            ' Sets which extra panels frmSeleciona shows before it is opened with the shared
            ' selection object; after it returns, its dtAte becomes the reference date.
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            locDtRef = dadosSelecaoFuncionario.dtAte
        Catch excErro As Exception

            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub ExcluiTabelaTemp()

        ' Drops the table named by LocNomeTabela; the result of the call is not used.
        glbSQL = "Drop Table " & LocNomeTabela

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.paDBOpendaSnapshot, glbPlataforma) Then Exit Sub


    End Sub

    Private Sub Form_Load() Handles MyBase.Load


        Try

            ajustaPropriedadesPadrao(Me)
            PreencheListaVerbas()
            InicializaObjetos()
            ' The reference date starts as the global reference date until the user changes it
            ' through frmSeleciona.
            dadosSelecaoFuncionario.dtAte = glbDtRef
            locDtRef = glbDtRef
            ' The organogram-break flag is set for as long as this form is open and reset to 0 in
            ' Form_Unload.
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
        Catch excErro As Exception

            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Try

            ' The temporary table is dropped again on close, using the last name built by Imprime.
            ExcluiTabelaTemp()
            dadosSelecaoFuncionario.inOrganogramaQuebra = 0
        Catch excErro As Exception

            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the cargo code and description with the "&lt;N&gt;" option, then a blank line, and
    ''' clears locQuebrouCargo so the heading is not printed twice.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

        glbSQL = parcdCargo & " - " & parDsCargo
        SULibrary.modSUPRINT.supImprimeLinha(glbSQL, "<N>")
        'insere linha em branco 
        Dim litoIC As String = ""
        SULibrary.modSUPRINT.supImprimeLinha(litoIC, "")
        locQuebrouCargo = False
    End Sub

    ''' <summary>
    ''' Prints the names held in slots 1 to parnivel, each indented by its slot's Nivel in spaces;
    ''' blanked slots have Nivel 0 and an empty name, so they print as empty lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parnivel As Short)
        Dim ir As Short
        For ir = 1 To parnivel
            glbSQL = VB6Methods.String6(locTabNiveis(ir).Nivel, " ") & locTabNiveis(ir).nome
            SULibrary.modSUPRINT.supImprimeLinha(glbSQL, "<N>")
        Next

        'Imprimir linha em branco antes de detalhes
        Dim lito As String = ""
        SULibrary.modSUPRINT.supImprimeLinha(lito, "")
    End Sub

    ''' <summary>
    ''' Prints the name and dependent count of one slot. Slots deeper than the totalization level or
    ''' with no dependents are skipped. Printing a total also sets locImprimeCabecalho, so the next
    ''' detail line repeats the lotação headings, and may request a page break.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim LocVlrTotal As String

        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then
            Exit Sub
        End If

        If locTabNiveis(Nivel).reglidos = 0 Then
            Exit Sub
        End If

        If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not SULibrary.modSUPRINT.glbSaltouPagina Then
            locSaltarDePagina = True
        End If

        locImprimeCabecalho = True
        ' A blank line is printed first only when a cargo break has left locImprimeTotal set.
        If locImprimeTotal Then
            LocVlrTotal = ""
            SULibrary.modSUPRINT.supImprimeLinha(LocVlrTotal, "")
            locImprimeTotal = 0
        End If
        'AMPLIACAO MATRICULA

        SULibrary.modSUPRINT.supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
        ' The count is right-aligned in four characters after 61 spaces, the same column as the
        ' cargo total.
        LocVlrTotal = VB6Methods.String6(61, " ") & "Quantidade de Dependentes: " & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "@@@@", 0, 0)
        SULibrary.modSUPRINT.supImprimeLinha(LocVlrTotal, "")

    End Sub

    Private Sub InicializaObjetos()

        Dim LocIndice As Short

        For LocIndice = 0 To lstVerba.ListCount - 1
            lstVerba.Selected(LocIndice) = False
        Next
        ' The within-limit option is the default age filter.
        optDepDentroLimite.Value = True
        optDepAcimaLimite.Value = False
        optDepDentroForaLimite.Value = False
    End Sub

    ''' <summary>
    ''' A nonzero ZeraNivel blanks the slot. Otherwise the slot is filled from the current row of
    ''' snpControleQuebra, with a name built from the masked lotação code, a hyphen and the lotação
    ''' name. The count is zeroed in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)


        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""

        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome =
                supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" &
                snpControleQuebra("nmLotacao").Value

        End If

        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0

    End Sub

    Private Sub lstVerba_Leave() Handles lstVerba.Leave
        Try
            supValidaCampo(lstVerba)

        Catch excErro As Exception
            supTrataErro(VB.Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lists only the verbas that have a row in InstalacaoDependente. Each item shows dsVerba and
    ''' stores cdVerba in ItemData, which Imprime uses for the IN list, the per-verba filter and the
    ''' header.
    ''' </summary>
    Private Sub PreencheListaVerbas()

        Dim snp As DAORecordset


        glbSQL = "select Verba.cdVerba, Verba.dsVerba "
        glbSQL = glbSQL & " FROM Verba, InstalacaoDependente "
        glbSQL = glbSQL & " WHERE Verba.cdVerba = InstalacaoDependente.cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.paDBOpenDynaset, glbPlataforma, snp) Then
            ' On a failed query the mouse pointer is reset and the list is left empty.
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Do While Not snp.EOF
            lstVerba.AddItem(snp("dsVerba").Value, -1)
            lstVerba.ItemData(lstVerba.NewIndex) = snp("cdverba").Value

            snp.MoveNext()
        Loop
        snp.Close()


    End Sub
End Class
