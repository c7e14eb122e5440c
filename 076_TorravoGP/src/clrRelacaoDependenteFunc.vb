' Builds and prints a report of employees and their dependents grouped by lotação, with
' per-lotação and grand counts of titulares and dependents. Form_Load and sbbButtonBar_Limpa fill
' glfMotivoGrid with the dependency degrees shown in trgMotivo. trgMotivo_Fetch reads the grid
' cells and trgMotivo_CellValidate changes them. cmdSeleciona_Click lets frmSeleciona fill the
' shared dadosSelecaoFuncionario. sbbButtonBar_Imprime then builds the employee query from both,
' walks it alongside an ordered recordset of lotações, and uses Analisar_Quebra_De_Nivel with
' glfTabNiveis to close hierarchy levels as lotação codes change. The selection should be made
' before printing, since cdOrganograma, the totalling and page-jump levels and the date range all
' come from it.
Imports VBLibrary
Imports SULibrary

#Region " Elo: 1847 Mudei pois estava utilizando funcionario"
''' <summary>
''' Holds the report state of one print run in fields, so sbbButtonBar_Imprime resets its counters,
''' level table and current lotação at the start of each run.
''' </summary>
Public Class clrRelacaoDependenteFunc
    Inherits SUControlador

    ''' <summary>
    ''' Shared with frmSeleciona through cmdSeleciona_Click; sbbButtonBar_Imprime reads the
    ''' organograma, the totalling and page-jump levels, the date limit and the ordering from it.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Torravo.GP.Seleciona
    Dim glfIndNivel As Short
    Dim glfSaltarDePagina As Short
    Dim glfImprimeTotal As Short
    Dim glfImprimeCabecalho As Short
    ''' <summary>
    ''' The higher of the totalling and page-jump levels; it sizes glfTabNiveis and limits which
    ''' lotações are read for breaks.
    ''' </summary>
    Dim glfNivelCabecalho As Short
    ''' <summary>
    ''' Length of the lotação code prefix for glfNivelCabecalho. Both the SQL left() and the Left
    ''' comparisons cut codes to it, so a value of 0 makes every prefix empty.
    ''' </summary>
    Dim glfTamanhoMascara As Short
    Dim glfMascara As String = ""

    ''' <summary>
    ''' Short flag used by Form_Paint so that supLimpaForm runs only on the first paint.
    ''' </summary>
    Dim glfPrimeiraVez As Short
    Dim glfCdContador As Double
    Dim glfLotacaoAtual As String = ""
    ''' <summary>
    ''' glfGerTitular and glfGerDep are grand totals; glfTotTitular and glfTotDep below are reset at
    ''' every lotação change.
    ''' </summary>
    Dim glfGerTitular As Short
    Dim glfGerDep As Double
    Dim glfTotTitular As Short
    Dim glfTotDep As Double

    ''' <summary>
    ''' Each 142-character line matches the report width used for the underscore rules in
    ''' ImprimeCabecalho.
    ''' </summary>
    Dim glfLinhaDetalhe As New VB6FixedString(142)
    Dim glfCab As New VB6FixedString(142)
    Dim glfLinha As New VB6FixedString(142)
    ''' <summary>
    ''' 1-based, because carregaGrid leaves index 0 empty. campo1 holds the inclusion flag ("S"
    ''' means include), campo2 the degree code and campo3 its description.
    ''' </summary>
    Dim glfMotivoGrid() As typQualquer
    Dim glfTabNiveis() As GlbTotais             'estrutura que mantem niveis lidos para quebra

    ''' <summary>
    ''' Lotações of the chosen organograma in code order; its current row drives
    ''' Analisar_Quebra_De_Nivel and Inicializar_Array_De_Niveis.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    Dim snpFuncionario As DAORecordset

    ''' <summary>
    ''' Keeps glfTabNiveis as a stack of open hierarchy levels indexed by level number, and is
    ''' called once per new row of snpControleQuebra. Example: with the top at level 3 and a level 1
    ''' row read, levels 3 and 2 roll up, print and are cleared. Level 1 then rolls into 0, prints
    ''' and is refilled from the row, and glfIndNivel ends at 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim indiceNivel As Short
        ' A row deeper than the current top opens a new entry from the current row without
        ' printing anything.
        If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then
            glfIndNivel = glfIndNivel + 1
            Call Inicializar_Array_De_Niveis(glfIndNivel, False)
            Exit Sub
        End If
        If glfTabNiveis(glfIndNivel).Nivel = NivelLido Then
            ' Same level with another lotação closes the sibling; the same code means nothing
            ' changed.
            If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                glfTabNiveis(glfIndNivel - 1).ValAtu = glfTabNiveis(glfIndNivel - 1).ValAtu + glfTabNiveis(glfIndNivel).ValAtu
                glfTabNiveis(glfIndNivel - 1).reglidos = glfTabNiveis(glfIndNivel - 1).reglidos + glfTabNiveis(glfIndNivel).reglidos

                Call Imprimir_Totais_Por_Nivel(glfIndNivel)
                Call Inicializar_Array_De_Niveis(glfIndNivel, False)
            End If
            Exit Sub
        End If
        ' A shallower row unwinds from the top down to its own level. Each step adds the entry's
        ' counts into its parent before printing, so totals reach level 0 ("Total Geral").
        For indiceNivel = glfIndNivel To NivelLido Step -1
            If indiceNivel > 0 Then
                glfTabNiveis(indiceNivel - 1).ValAtu = glfTabNiveis(indiceNivel - 1).ValAtu + glfTabNiveis(indiceNivel).ValAtu
                glfTabNiveis(indiceNivel - 1).reglidos = glfTabNiveis(indiceNivel - 1).reglidos + glfTabNiveis(indiceNivel).reglidos
            End If

            'NECESSARIO PASSAR APENAS >= AO NIVEL POIS SE FOR = NIVEL E LOTACAO FOR DIFERENTE NAO PASSARA PELA ROTINA DE ACIMA, ONDE IMPRIME UMA LOTACAO NOVAMENTE
            Call Imprimir_Totais_Por_Nivel(indiceNivel)
            ' Entries deeper than the new row are emptied; the entry at the row's level is
            ' refilled with the new lotação.
            If indiceNivel > NivelLido Then
                Call Inicializar_Array_De_Niveis(indiceNivel, True)
            Else
                Call Inicializar_Array_De_Niveis(indiceNivel, False)
            End If
        Next indiceNivel
        ' A For loop with Step -1 exits with indiceNivel one below NivelLido, so this puts the top
        ' back at NivelLido. For NivelLido 0 the loop ends at -1 and the result is 0.
        glfIndNivel = If(indiceNivel >= 0, indiceNivel + 1, 0)
    End Sub

    ''' <summary>
    ''' Fills glfMotivoGrid from GrauDependencia in code order and sizes trgMotivo to it, with every
    ''' degree starting selected. If the recordset cannot be opened, the array keeps its earlier
    ''' contents.
    ''' </summary>
    Private Sub carregaGrid()

        Dim rdoMotivoGrid As DAORecordset
        Dim iCount As Short

        'FUNCAO QUE CARREGA DESCRICAO E  CODIGO NO GRID
        If Not supCreateRecordset("SELECT CdGrauDependencia, DsGrauDependencia " & "FROM GrauDependencia " & "ORDER BY CdGrauDependencia", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpABERTURA_PADRAO, glbPlataforma, rdoMotivoGrid) Then Exit Sub

        iCount = 1

        'FUNCAO QUE POPULA O ARRAY COM OS DADOS DA QUERY
        ReDim glfMotivoGrid(rdoMotivoGrid.RecordCount)
        Do While Not rdoMotivoGrid.EOF
            glfMotivoGrid(iCount).campo1 = "S"
            glfMotivoGrid(iCount).campo2 = rdoMotivoGrid("cdGrauDependencia").Value
            glfMotivoGrid(iCount).campo3 = rdoMotivoGrid("DsGrauDependencia").Value

            rdoMotivoGrid.MoveNext()
            iCount = iCount + 1
        Loop
        ' The upper bound is used as the row count, so trgMotivo_Fetch receives rows
        ' 1..RecordCount.
        Me.trgMotivo.Rows = VB6ArrayMethods.UBound6(glfMotivoGrid, 1)
        Me.trgMotivo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Dependent details and their sex filter only apply when chkImprime is checked. The sex
    ''' options are enabled with it and reset to both sexes on each check.
    ''' </summary>
    Public Sub chkImprime_Click()

        Try
            If chkImprime.Checked = True Then
                optAmbosSexo.Enabled = True
                optFeminino.Enabled = True
                optMasculino.Enabled = True
                Label1.Enabled = True
                optAmbosSexo.Value = True
            Else
                chkImprime.Checked = False
                optAmbosSexo.Enabled = False
                optFeminino.Enabled = False
                optMasculino.Enabled = False
                Label1.Enabled = False
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Only the "Seleciona" event is handled; any other event string is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento

                Case "Seleciona"
                    Call cmdSeleciona_Click()

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the degree selection and builds and runs the employee/dependent query. It then
    ''' opens the lotação break recordset, prints one block per employee with its dependents, and
    ''' ends with the last lotação and grand totals. Reaching eFIM closes the employee recordset,
    ''' drops the work table if one was made and re-enables the buttons.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim iCodigoAtual As Double
        Dim iMatriculaAtual As Double
        Dim iContratoAtual As Double

        Dim sSql As String
        Dim iAchou As String
        Dim vTabela2 As Object

        ' At least one row with a description and flag "S" is required; otherwise the IN list
        ' built later would be empty.
        For x = 1 To VB6ArrayMethods.UBound6(glfMotivoGrid, 1)
            If Trim(glfMotivoGrid(x).campo3) <> "" Then
                If Trim(glfMotivoGrid(x).campo1) = "S" Then
                    iAchou = "SELECIONOU"
                End If
            End If
        Next
        If Trim(iAchou) = "" Then
            Call supSMsgBox("Selecione o grau dependência.", 48)
            Call supVoltaCampo(Me.trgMotivo)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        ' Organograma 0 means none was chosen, so the main one is used.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()


        'ENCONTRA ONDE INICIA E TERMINA A MASCARA
        glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)


        ' The header level is the larger of the totalling and page-jump levels. Example: totalling
        ' 2 and page jump 3 give 3.
        glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        'ACHA TAMANHO MASCARA CABECALHO
        glfTamanhoMascara = 0
        If glfNivelCabecalho > 0 Then
            ' The mask length for that level becomes the prefix length that groups employees. With
            ' level 0 it stays 0 and no prefix grouping is done.
            glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
        End If


        vTabela2 = "Funcionario"

        ' Formatting both dates as yyyy/mm makes the string comparison follow calendar order. A
        ' period ending before the reference month, or a cedência or função filter, needs a work
        ' table of employee data instead of Funcionario.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Or _
           dadosSelecaoFuncionario.inCedencia <> 0 Or dadosSelecaoFuncionario.inFuncao <> 0 Then
            'CRIA A TABELA DE TRABALHO COM OS DADOS DO FUNCIONARIO (SE NECESSARIO)
            vTabela2 = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(vTabela2, dadosSelecaoFuncionario, False, False, False)
        End If

        'FORMATA SQL NORMAL

        sSql = "Select DISTINCT Pessoa.CdPessoa, Pessoa.NmFuncionario, " & _
               " Dependente.CdDependente, Dependente.CdPessoaDependente, Dependente.cdGrauDependencia, " & _
               "Funcionario.CdMatricula, Funcionario.SqContrato, " & _
               " Funcionario.CdLocal  "

        ' With a header level, the lotação is cut to the prefix so rows group by the level being
        ' printed.
        If glfNivelCabecalho > 0 Then
            sSql = sSql & ", left(Lotacao.cdLotacao, " & glfTamanhoMascara & ")  as cdLotacao  "
        Else
            sSql = sSql & ", Lotacao.cdLotacao  "
        End If
        ' Organogramas above 100 take the lotação from TMPSELECAOMATRICULAQUEBRA, which
        ' GERATMPSELECAOMATRICULAQUEBRA fills before the query runs.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            sSql = sSql & ", cdLotacaoQuebra "
        End If
        sSql = sSql & " FROM Funcionario, Pessoa, Lotacao, Dependente "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            sSql = sSql & " , TMPSELECAOMATRICULAQUEBRA "
        End If
        sSql = sSql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

        'verifica a selecao se é demitido ou a demitidos no final do mes
        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            ' Keeps employees with no rescission or one after the cutoff, which is dtAte plus one
            ' month minus one day, in mm/dd/yyyy. For a dtAte on the first of a month, the cutoff
            ' is that month's last day.
            sSql = sSql & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > '" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "') "
        End If

        'SE FOI ESCOLHIDA UMA QUEBRA NO INICIO, DEVERA BUSCAR CODIGO NA TABELA DE QUEBRA, SENAO COM ABAIXO
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' With a quebra table the lotação comes from its per-matrícula code; otherwise it
            ' comes from the employee's local.
            sSql = sSql & " AND lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            sSql = sSql & " AND Funcionario.CdLocal = Lotacao.cdLocal"
        End If

        sSql = sSql & " AND Pessoa.cdPessoa = Dependente.cdPessoa "

        'verifica se selecionou ao menos um evento
        sSql = sSql & " AND Dependente.CdGrauDependencia IN( "
        ' Appends each selected degree code followed by a comma, and the last comma is then
        ' dropped. Example: codes 1 and 3 give "IN( 1,3,", trimmed to "IN( 1,3)".
        For x = 1 To VB6ArrayMethods.UBound6(glfMotivoGrid, 1)
            If Trim(glfMotivoGrid(x).campo3) <> "" Then
                If Trim(glfMotivoGrid(x).campo1) = "S" Then
                    sSql = sSql & Trim(glfMotivoGrid(x).campo2) & ","
                End If
            End If
        Next
        sSql = Mid(sSql, 1, VB6Methods.Len6(sSql) - 1) & ")"

        ' Employee sex filter: optPai limits the query to 'M', otherwise 'F'; optAmbos adds
        ' nothing.
        If optAmbos.Value = False Then
            If optPai.Value = True Then
                sSql = sSql & " AND Pessoa.TpSexo = 'M' "
            Else
                sSql = sSql & " AND Pessoa.TpSexo = 'F' "
            End If
        End If


        'EXECUTAR UM FILTRO CASO O PARAMETRO SELEÇÃO LOTAÇÃO ESTIVER COMO SIM.
        sSql = sSql & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        '#elo 2066 incluidos parametros
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Must run before the recordset is opened, because the query joins on this table
            ' filtered by glbCdUsuario and glbNrUsuario.
            Call GERATMPSELECAOMATRICULAQUEBRA(vTabela2, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If


        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            'FILTRAR A FUNCAO NO SELECT ABAIXO, INCLUINDO OS MIGRADOS
            sSql = sSql & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            sSql = sSql & " AND sqContratoTMP = Funcionario.sqContrato"
            sSql = sSql & " AND cdUsuario =" & glbCdUsuario
            sSql = sSql & " AND nrUsuario =" & glbNrUsuario
        End If


        ' Appends the general selection filters taken from dadosSelecaoFuncionario.
        sSql = sSql & funSQLSelecao(vTabela2, dadosSelecaoFuncionario)

        'ORDENA PELO CODIGO DA LOTACAO PARA CARREGAR NA GLBTABELA PELA ROTINA DE TABELAS
        sSql = sSql & " ORDER BY "
        ' Ordering by the same lotação prefix as snpControleQuebra lets the two recordsets advance
        ' together. Matrícula and contrato keep each employee's dependent rows contiguous for the
        ' inner loop.
        If glfNivelCabecalho > 0 Then
            sSql = sSql & " left(Lotacao.cdLotacao, " & glfTamanhoMascara & "), "
        End If
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            sSql = sSql & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato"
        Else
            sSql = sSql & " Funcionario.cdMatricula, Funcionario.sqContrato "
        End If

        ' Table names in the SQL are rewritten to point at the work table.
        If vTabela2 <> "Funcionario" Then
            'se usou alguma tabela de trabalho de funcionario, modificar sql para esta tabela
            sSql = subTabWorkFuncionarioSubstituicao(vTabela2, sSql)
        End If

        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpABERTURA_PADRAO, glbPlataforma, snpFuncionario) Then Exit Sub

        ' An empty result shows a message and jumps to cleanup; no report is started.
        If snpFuncionario.EOF Then
            Call supSMsgBox("Não existem dados para impressão.", 48)
            GoTo eFIM
        End If

        'inicializa o relatorio
        Call supParametrosConfiguracaoRelatorio("C", 0, "RelDE@@@.rel", 0, True, 1)
        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
        ' Title fields are packed as <@...@> tokens: company name, report name, reference month
        ' and a blank. A failure skips to cleanup.
        If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@" & "Relação Dependente " & "@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@" & " " & "@>", Nothing) = False Then
            GoTo eFIM
        End If


        'POPULA UM ARRAY COM O RESULTADO DA QUERY ABAIXO
        sSql = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        If glfNivelCabecalho > 0 Then
            sSql = sSql & " AND Lotacao.nrNivel <= " & glfNivelCabecalho
        End If
        sSql = sSql & " order by Lotacao.cdLotacao"

        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpABERTURA_PADRAO, glbPlataforma, snpControleQuebra) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpControleQuebra.EOF Then
            snpControleQuebra.Close()
            Call supSMsgBox("Não há Lotações para Classificação!", 48)
            GoTo eFIM
        End If

        ' The index equals the level number, with slot 0 for the grand total, so header level 3
        ' gives bounds 0..3. Without a header level, two slots are kept.
        If glfNivelCabecalho > 0 Then
            VB6ArrayMethods.Redim6(glfTabNiveis, 0, CInt(glfNivelCabecalho))
        Else
            VB6ArrayMethods.Redim6(glfTabNiveis, 0, 1)
        End If
        glfTabNiveis(0).Nivel = 0
        glfTabNiveis(0).cdLotacao = ""
        glfTabNiveis(0).nome = "Total Geral"
        glfTabNiveis(0).ValAtu = 0
        glfTabNiveis(0).reglidos = 0
        glfIndNivel = 0

        ' These are fields, so they are reset for each run.
        glfCdContador = 0
        glfTotTitular = 0
        glfTotDep = 0
        glfGerTitular = 0
        glfGerDep = 0

        'analiza e ja imprime os totais dos niveis
        Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

        ' Cancelling the report during setup goes straight to cleanup.
        If glbRelatorioCancelado Then GoTo eFIM

        'LINHAS DO CABECALHO
        glfCab.Value = Space(142)
        glfLinha.Value = Space(142)
        ' The column positions set here match those used by the detail lines; the dependent
        ' columns are added only when chkImprime is checked.
        Call supMontaLinha(glfCab, "Matrícula", 9, "E", 2)

        Call supMontaLinha(glfCab, "Nome", 49, "E", 12)
        If chkImprime.Checked = True Then
            Call supMontaLinha(glfCab, "Seq.", 4, "E", 62)
            Call supMontaLinha(glfCab, "Nome", 30, "E", 67)
            Call supMontaLinha(glfCab, "Data Nasc.", 10, "E", 98)
            Call supMontaLinha(glfCab, "Sexo", 5, "E", 109)
            Call supMontaLinha(glfCab, "Relação de Dependência", 24, "E", 115)
        End If
        ' Starts empty so the first employee opens a lotação without printing totals for a
        ' previous one.
        glfLotacaoAtual = ""

        Do While snpFuncionario.EOF = False
            If glbRelatorioCancelado = True Then
                Exit Do
            End If

            ' Moves the break recordset forward until its lotação prefix matches the current
            ' employee's, running Analisar_Quebra_De_Nivel on each new row so closed levels print.
            ' Without a header level it does not move.
            Do Until Left(CStr(snpControleQuebra("cdLotacao").Value), CInt(glfTamanhoMascara)) = Left(CStr(snpFuncionario("cdLotacao").Value), CInt(glfTamanhoMascara)) Or glfNivelCabecalho = 0
                snpControleQuebra.MoveNext()
                Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
            Loop

            ' Handles every employee sharing the current lotação prefix. With no header level the
            ' condition stays true, and only EOF or cancellation ends the loop.
            Do While Left(CStr(snpControleQuebra("cdLotacao").Value), CInt(glfTamanhoMascara)) = Left(CStr(snpFuncionario("cdLotacao").Value), CInt(glfTamanhoMascara)) Or glfNivelCabecalho = 0

                If glbRelatorioCancelado = True Then
                    Exit Do
                End If

                glfLinha.Value = ""
                ' Rows without a dependent person are passed over without counting the employee.
                If IsNull(snpFuncionario("CdPessoaDependente").Value) Then
                    'SE NAO EXISTE NO BANCO EMPRESA, NAO ADIANTA IMPRIMIR
                    Call snpFuncionario.MoveNext()
                Else
                    ' On a prefix change, prints the finished lotação's titular and dependent
                    ' totals (except for the first one), resets them and starts a new page.
                    If glfLotacaoAtual <> Left(CStr(snpFuncionario("cdLotacao").Value), CInt(glfTamanhoMascara)) Then
                        If glfLotacaoAtual <> "" Then
                            Call supImprimeLinha("", "")
                            Call supMontaLinha(glfLinhaDetalhe, "Total da Lotação " & glfLotacaoAtual & ": ", 44, "E", 54)
                            Call supMontaLinha(glfLinhaDetalhe, VB6Methods.Format6(glfTotTitular, "@@@@@@", 0, 0), 6, "D", 106)
                            Call supMontaLinha(glfLinhaDetalhe, VB6Methods.Format6(glfTotDep, "@@@@@@", 0, 0), 6, "D", 116)
                            Call supImprimeLinha(glfLinhaDetalhe.Value, "")

                            glfTotDep = 0
                            glfTotTitular = 0
                        End If
                        glfLotacaoAtual = Left(CStr(snpFuncionario("cdLotacao").Value), CInt(glfTamanhoMascara))
                        Call supNovaPagina()
                    End If
                    ' After any page jump, the column header and current lotação line are printed
                    ' again.
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                        glfLinha.Value = ""
                    End If

                    ' Counted once per employee block, not once per dependent row.
                    glfTotTitular = glfTotTitular + 1
                    glfGerTitular = glfGerTitular + 1

                    'TESTE MATRICULA/CONTRATO
                    glfLinha.Value = ""
                    glfLinha.Value = Space(142)
                    ' The matrícula is masked as @@@@@@-@ at column 1 and the name is uppercased
                    ' at column 12.
                    Call supMontaLinha(glfLinha, VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0), 9, "E", 1)
                    Call supMontaLinha(glfLinha, UCase(snpFuncionario("nmFuncionario").Value), 50, "E", 12)


                    ' Key of the current block: rows are consumed while person, matrícula and
                    ' contrato all match.
                    iCodigoAtual = CDbl(snpFuncionario("CdPessoa").Value)
                    iMatriculaAtual = CDbl(snpFuncionario("cdMatricula").Value)
                    iContratoAtual = CDbl(snpFuncionario("SqContrato").Value)

                    Do While iCodigoAtual = snpFuncionario("CdPessoa").Value And _
                        iMatriculaAtual = snpFuncionario("cdMatricula").Value And _
                        iContratoAtual = snpFuncionario("SqContrato").Value
                        ' Dependents are counted and printed only when chkImprime is checked.
                        If chkImprime.Checked = True Then
                            If IsNull(snpFuncionario("CdPessoaDependente").Value) = False Then
                                ' The dependent's sex is looked up in Pessoa. With a single sex
                                ' chosen, the other sex jumps to eNext, which advances without
                                ' counting or printing; values other than M or F are kept.
                                glbItemSelect = BuscaDescricao("Pessoa", snpFuncionario("CdPessoaDependente").Value, "cdPessoa", "tpSexo", "")
                                If optAmbosSexo.Value = False Then
                                    If optFeminino.Value = True Then
                                        If glbItemSelect = "M" Then GoTo eNext
                                    Else
                                        If glbItemSelect = "F" Then GoTo eNext
                                    End If
                                End If


                                glfTotDep = glfTotDep + 1
                                glfGerDep = glfGerDep + 1
                                ' The sex text at column 109 is written only for M or F.
                                If glbItemSelect = "M" Then
                                    Call supMontaLinha(glfLinha, "Masc.", 5, "E", 109)
                                ElseIf glbItemSelect = "F" Then
                                    Call supMontaLinha(glfLinha, "Fem.", 5, "E", 109)
                                End If
                                Call supMontaLinha(glfLinha, snpFuncionario("cdDependente").Value, 3, "E", 63)


                                ' The name is cut to 30 characters to fit its column at 67.
                                glbItemSelect = Trim(BuscaDescricao("Pessoa", snpFuncionario("CdPessoaDependente").Value, "cdPessoa", "nmFuncionario", ""))
                                Call supMontaLinha(glfLinha, Mid(glbItemSelect, 1, 30), 30, "E", 67)

                                glbItemSelect = BuscaDescricao("Pessoa", snpFuncionario("CdPessoaDependente").Value, "cdPessoa", "dtNascimento", "")
                                Call supMontaLinha(glfLinha, glbItemSelect, 10, "E", 98)
                                ' The degree is shown as a three-digit code, a hyphen and the
                                ' uppercased description, cut to 24 characters. Example: degree 2
                                ' prints as "002-" followed by its description.
                                Call supMontaLinha(glfLinha, Mid(VB6Methods.Format6(snpFuncionario("cdGrauDependencia").Value, "000", 0, 0) & "-" & UCase(Trim(BuscaDescricao("GrauDependencia", snpFuncionario("cdGrauDependencia").Value, "CdGrauDependencia", "DsGrauDependencia", ""))), 1, 24), 24, "E", 115)
                                Call supImprimeLinha(glfLinha.Value, "")
                            End If
                        End If
eNext:
                        ' Every row, printed or skipped, advances here, and EOF ends the block
                        ' before the next key comparison reads a field.
                        Call snpFuncionario.MoveNext()

                        If snpFuncionario.EOF = True Then
                            Exit Do
                        End If
                    Loop


                    ' Prints glfLinha as it stands after the block; with chkImprime off it holds
                    ' only the matrícula and name.
                    Call supImprimeLinha(glfLinha.Value, "")
                    ' End of data also ends the lotação loop; the outer loop then stops on EOF.
                    If snpFuncionario.EOF = True Then
                        Exit Do
                    End If
                End If
            Loop
        Loop

        'IMPRIME OS TOTAIS FINAIS
        Call supImprimeLinha("", "")
        ' Prints the totals for the last lotação, which no prefix change closed, followed by the
        ' grand totals from glfGerTitular and glfGerDep.
        Call supMontaLinha(glfLinhaDetalhe, "Total da Lotação " & glfLotacaoAtual & ": ", 44, "E", 54)
        Call supMontaLinha(glfLinhaDetalhe, VB6Methods.Format6(glfTotTitular, "@@@@@@", 0, 0), 6, "D", 106)
        Call supMontaLinha(glfLinhaDetalhe, VB6Methods.Format6(glfTotDep, "@@@@@@", 0, 0), 6, "D", 116)
        Call supImprimeLinha(glfLinhaDetalhe.Value, "")

        Call supImprimeLinha("", "")
        Call supMontaLinha(glfLinhaDetalhe, "Total Geral: ", 44, "E", 54)
        Call supMontaLinha(glfLinhaDetalhe, VB6Methods.Format6(glfGerTitular, "@@@@@@", 0, 0), 6, "D", 106)
        Call supMontaLinha(glfLinhaDetalhe, VB6Methods.Format6(glfGerDep, "@@@@@@", 0, 0), 6, "D", 116)
        Call supImprimeLinha(glfLinhaDetalhe.Value, "")

        'FINALIZA O RELATORIO
        Call supFinalizaRelatorio(Nothing)

eFIM:
        ' Errors during cleanup are ignored, so the buttons and cursor are restored even if
        ' closing or dropping fails.
        On Error Resume Next
        'FECHA RECORDSETS
        snpFuncionario.Close()

        ' The work table exists only when vTabela2 was renamed, so Funcionario itself is never
        ' dropped.
        If vTabela2 <> "Funcionario" Then
            'se usou alguma tabela de trabalho de funcionario, apagar a tabela
            Call subTabWorkFuncionarioDelecao(vTabela2)
        End If

        Me.sbbButtonBar.Buttons.Item("Imprime").Enabled = True
        Me.sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Resets the form: the dependent sex options go back to both and disabled, matching an
    ''' unchecked chkImprime. The degree grid is reloaded with every degree selected, and optAmbos
    ''' is chosen for employee sex.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Call LimpaFormNovo(Me.Form)

            'acrição da linha abaixo, pois ao acessar uma nova tela
            'e em seguida definir opção de parametro o acho qeu era a ordem alfabetica,
            'peguei o valor que estava garndado no glfvariavel da última classificação
            'utilizada.
            optAmbosSexo.Value = True

            optAmbosSexo.Enabled = False
            optFeminino.Enabled = False
            optMasculino.Enabled = False
            Label1.Enabled = False


            Call carregaGrid()

            Me.sbbButtonBar.Buttons.Item("Imprime").Enabled = True
            optAmbos.Value = True
            Call supVoltaCampo(Me.optAmbos)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets these flags before frmSeleciona opens on the shared dadosSelecaoFuncionario. With
    ''' inDemitidosMes left at 0, sbbButtonBar_Imprime adds its rescission filter.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inDemitidosMes = 0
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"


            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Loads the degree grid and sets inOrganogramaQuebra to -1 before any selection is made.
    ''' </summary>
    Public Sub Form_Load()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me.Form)

            Call carregaGrid()

            Me.sbbButtonBar.Buttons.Item("Imprime").Enabled = True
            optAmbos.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Paint()

        Try

            ' glfPrimeiraVez starts at 0 and Not 0 is true, so the first paint clears the form.
            ' Storing True (-1) makes the test false afterwards.
            If Not glfPrimeiraVez Then
                Call supLimpaForm(Me.Form)
                glfPrimeiraVez = True
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the column header between two 142-character underscore rules, then the level name for
    ''' glfNivelCabecalho with the current lotação code and name. It reads glfLotacaoAtual, so it
    ''' must run after that field is set.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        Call supImprimeLinha(VB6Methods.String6(142, "_"), "")
        glfLinhaDetalhe.Value = glfCab.Value
        Call supImprimeLinha(glfLinhaDetalhe.Value, "")
        Call supImprimeLinha(VB6Methods.String6(142, "_"), "")
        Call supImprimeLinha("", "")

        glfLinhaDetalhe.Value = ""
        glbItemSelect = ProcuraNivel(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho)
        glbSQL = Trim(UCase(glbItemSelect)) & ":    " & UCase(glfLotacaoAtual & " - " & UCase(LeituraLotacao(glfLotacaoAtual, dadosSelecaoFuncionario.cdOrganograma)))
        Call supMontaLinha(glfLinhaDetalhe, glbSQL, 142, "E", 1)
        Call supImprimeLinha(glfLinhaDetalhe.Value, "")
        Call supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Prints the names of levels 1..parNivel from glfTabNiveis, each indented by as many spaces as
    ''' its level number, and clears glfImprimeCabecalho.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        Dim iCount As Short
        Dim iValor As Short

        glfImprimeCabecalho = False

        iValor = parNivel

        For iCount = 1 To iValor
            glbSQL = VB6Methods.String6(glfTabNiveis(iCount).Nivel, " ") & glfTabNiveis(iCount).nome
            Call supImprimeLinha(glbSQL, "<N>")
        Next iCount
        Call supImprimeLinha("", "")
    End Sub

    ''' <summary>
    ''' Prints one level's totals through glbColunas: the count of records read in column 11 and
    ''' valor2 in column 15. Levels beyond nrNivelTotalizacao and levels with no records read print
    ''' nothing.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        'Imprime os totalizadores de um determinado nível
        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then
            Exit Sub
        End If

        If glfTabNiveis(Nivel).reglidos = 0 Then
            Exit Sub
        End If

        ' Marks a page jump when the current break row is within the page-jump level and no jump
        ' has just happened.
        If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
            glfSaltarDePagina = True
        End If
        glfImprimeCabecalho = True

        'Inicio SMS #10893
        'O Total Geral por Seleção de Classificação de Matricula, para Dependentes,não exibe o valor deste total,
        'o Total por Lotação porém exibe, basta quebrar este relatório por lotação,
        'pois quando não existe quebra ou seleção por classificação de lotação, o valor do total geral apresenta valor igual a 0.
        If glfImprimeTotal Then
            Call supImprimeLinha("", "")
            glfImprimeTotal = False
        End If
        'Fim SMS #10893

        Call supImprimeLinha("            " & glfTabNiveis(Nivel).nome, "<N><CR>")
        ' An entry with no name is labelled as the grand total.
        If Trim(glfTabNiveis(Nivel).nome) = "" Then
            glbColunas(5).dsTexto = "Total geral........................"
        End If
        glbColunas(11).dsTexto = VB6Methods.Format6(glfTabNiveis(Nivel).reglidos, "###,##0", 0, 0)
        glbColunas(15).dsTexto = VB6Methods.Format6(glfTabNiveis(Nivel).valor2, "###,##0", 0, 0)
        Call supMontaImprimeLinhaDetalhe()

    End Sub

    ''' <summary>
    ''' With ZeraNivel true the entry is emptied. With it false, the entry is filled from the
    ''' current snpControleQuebra row: the level equals the index, and the name is the masked code,
    ''' a hyphen and the lotação name. Counters restart at 0 either way.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, glfMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        glfTabNiveis(Nivel).ValAtu = 0
        glfTabNiveis(Nivel).reglidos = 0

    End Sub
    ''' <summary>
    ''' Each Leave handler passes its option button to supValidaCampo and routes errors to
    ''' supTrataErro.
    ''' </summary>
    Public Sub optAmbos_Leave()

        Try

            Call supValidaCampo(Me.optAmbos)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optAmbosSexo_Leave()

        Try

            Call supValidaCampo(Me.optAmbosSexo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optFeminino_Leave()

        Try

            Call supValidaCampo(Me.optFeminino)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optMae_Leave()

        Try

            Call supValidaCampo(Me.optMae)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optMasculino_Leave()

        Try

            Call supValidaCampo(Me.optMasculino)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optPai_Leave()

        Try

            Call supValidaCampo(Me.optPai)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Virtual grid callback: columns 1 to 3 map to campo1, campo2 and campo3 of glfMotivoGrid for
    ''' the requested row.
    ''' </summary>
    Public Sub trgMotivo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try

            Select Case Col
                Case 1
                    Value = glfMotivoGrid(Row).campo1
                Case 2
                    Value = glfMotivoGrid(Row).campo2
                Case 3
                    Value = glfMotivoGrid(Row).campo3
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Only column 1 is stored. A blank entry becomes "Não", which is not "S", so that degree is
    ''' left out of the report's IN list.
    ''' </summary>
    Public Sub trgMotivo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            If supValidaCampo(Me.trgMotivo) = False Then
                Exit Sub
            End If
            Select Case Col
                Case 1 'incluir
                    If Trim(Value) = "" Then
                        Value = "Não"
                    End If
                    glfMotivoGrid(Row).campo1 = Value
                    Me.trgMotivo.Refresh(0)
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Passes the form on to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
        '**************************************************************************
        '* Este modulo de classe contem no cabecalho as variaveis com os metodos  *
        '* publicos declarados e os Friend do formulario.                         *
        '*                                                                        *
        '**************************************************************************

    End Sub


    ''' <summary>
    ''' optPai, optMae and optAmbos filter titulares by sex in the query, while optAmbosSexo,
    ''' optFeminino and optMasculino filter dependents during printing.
    ''' </summary>
    Public WithEvents trgMotivo As SUControls.ISUGrid

    Public WithEvents chkImprime As SUControls.ISUCheckBox

    Public WithEvents optAmbosSexo As SUControls.ISUOptionButton

    Public WithEvents optFeminino As SUControls.ISUOptionButton

    Public WithEvents optMasculino As SUControls.ISUOptionButton

    Public WithEvents Label1 As SUControls.ISULabel

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents optAmbos As SUControls.ISUOptionButton

    Public WithEvents optPai As SUControls.ISUOptionButton

    Public WithEvents optMae As SUControls.ISUOptionButton
End Class
#End Region
