' Prints an attendance sheet for each selected employee over a date range: a registration header,
' then one ruled row per calendar day whose four time columns hold that day's status (rest,
' holiday, leave, absence, vacation, dismissal) or stay blank for a work day. sbbButtonBar_Imprime
' drives the run: it splits the period into months, queries employees and the lotação tree, and
' walks both recordsets in the same order so that Analisar_Quebra_De_Nivel and
' Analisar_Quebra_De_Cargo can roll head counts up the organisational levels and print totals on
' each break. LeituraEscalaMes fills the per-day array glfFaltas for one employee and one month
' from several history tables, with each later pass overwriting the statuses set by earlier ones.
' The break and printing routines share state through the glf fields and the two recordsets, so
' they may only run while snpRelatorio and snpControleQuebra are open and positioned on a row.
#Region " Option e Imports "

Option Strict Off
Option Explicit On

Imports System.Math
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports VBLibrary

#End Region

Public Class clrRelacaoPresenca
	Inherits SULibrary.SUControlador

#Region " Constantes "

#End Region

#Region " Variáveis Globais "

    'Cabeçalho para Selecao
    Private dadosSelecaoFuncionario As New Seleciona

    'Controle Extração
    Private glfIndNivel As Short
    ''' <summary>
    ''' Lotação mask returned by ProcuraMascaraLotacao, passed to supEditaMascara wherever a lotação
    ''' code is shown.
    ''' </summary>
    Private glfMascara As String = ""
    ''' <summary>
    ''' Set to -1 after each employee is counted. Imprimir_Totais_Por_Nivel uses it to emit one
    ''' blank line before the first total that follows detail lines, then clears it. Flags in this
    ''' class use -1 for true and 0 for false.
    ''' </summary>
    Private glfImprimeTotal As Short
    ''' <summary>
    ''' Raised by a printed total or a page jump; the main loop consumes it to choose between blank
    ''' spacer lines and the cargo name.
    ''' </summary>
    Private glfImprimeCabecalho As Short
    ''' <summary>
    ''' Count of leading characters of cdLotacao that identify the header-level lotação. It is used
    ''' both in the SQL LEFT() expressions and in the merge-walk comparison, so the two must agree.
    ''' </summary>
    Private glfTamanhoMascara As Short
    ''' <summary>
    ''' Copied from glbDtRef on load and from dtAte after each selection.
    ''' </summary>
    Private glfDtRef As String = ""
    ''' <summary>
    ''' Cargo of the previous employee. It starts at 0, so the first real cargo counts as a change
    ''' unless its code is 0.
    ''' </summary>
    Private glfCdCargoAnterior As Short
    ''' <summary>
    ''' Cargo total; printed only when above zero and reset to 0 on every cargo change.
    ''' </summary>
    Private glfVlrTotalCargo As Double
    ''' <summary>
    ''' Page-jump request. The main loop performs the jump only when glfNivelCabecalho &gt; 0, then
    ''' clears this flag.
    ''' </summary>
    Private glfSaltarDePagina As Short
    ''' <summary>
    ''' Set on a cargo break so that the next employee printed is preceded by ImprimeNomeCargo,
    ''' which clears it.
    ''' </summary>
    Private glfQuebrouCargo As Short
    ''' <summary>
    ''' Larger of the totalisation level and the page-jump level. At 0 there is no lotação grouping:
    ''' no QuebraLotacao column, no merge-walk, and glfTabNiveis only spans 0..1.
    ''' </summary>
    Private glfNivelCabecalho As Short
    ''' <summary>
    ''' 132-column work buffer filled by supMontaLinha. Between calls it still holds the last
    ''' assembled line, which the main loop reprints as filler.
    ''' </summary>
    Private glfLinha As String = ""
    ''' <summary>
    ''' Stack of open lotação levels used for totals. Index 0 is the grand total, and glfIndNivel
    ''' points at the top entry.
    ''' </summary>
    Private glfTabNiveis() As GlbTotais

    ''' <summary>
    ''' One entry per day of the month being read, indexed by Day(). campo1 is the date, campo2 the
    ''' printed status, campo3/campo4 the leave or absence code and description, campo5/campo6
    ''' Sim/Não for losing rest and holiday, campo7 a category digit and campo8 a day type.
    ''' </summary>
    Private glfFaltas() As typQualquer

    'controle SQL
    Private snpRelatorio As DAORecordset
    ''' <summary>
    ''' Lotações of the organogram ordered by code, advanced in step with snpRelatorio. The nrNivel
    ''' of its current row decides where each employee is counted and whether a page jump applies.
    ''' </summary>
    Private snpControleQuebra As DAORecordset

    ''' <summary>
    ''' When checked, a signature block is printed after each employee's day rows.
    ''' </summary>
    Public WithEvents chkImpLinhaAssinatura As SUControls.ISUCheckBox

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

#End Region

    ''' <summary>
    ''' The form is only handed to the base controller; all report state is set up later by
    ''' sbbButtonBar_Imprime.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region " Métodos "

    ''' <summary>
    ''' Does nothing while the cargo is unchanged. On a change it prints the cargo total when one
    ''' was accumulated, flags the cargo name for printing, may request a page jump, and then
    ''' records the new cargo. Passing 0 at the end of the run closes the last cargo.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If glfCdCargoAnterior = CargoLido Then Exit Sub

        ' Printing the total also sets glfQuebrouCargo, so the new cargo's name appears before the
        ' next employee. glfImprimeTotal is cleared so no extra blank line is added before a
        ' following level total.
        If glfVlrTotalCargo > 0 Then
            glfQuebrouCargo = -1
            supImprimeLinha("", "")
            glfImprimeTotal = 0
            supImprimeLinha("                   Total do Cargo ", "<CR>")
            supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(glfVlrTotalCargo, "@@@@"), "")
        End If

        'Se for quebra de nível onde deve haver salto de página
        If (snpControleQuebra.Fields("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or _
        dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
            ' A jump is requested when the current lotação's level is at or above the page-jump
            ' level (nrNivel ≤ nrNivelSaltoPagina), or whenever cargo changes must jump, unless
            ' glbSaltouPagina shows a jump has already happened. The jump itself is done in the
            ' main loop.
            glfSaltarDePagina = -1
        End If

        ' The total is reset on every change, including when nothing was printed.
        glfCdCargoAnterior = CargoLido
        glfVlrTotalCargo = 0
    End Sub

    ''' <summary>
    ''' Keeps glfTabNiveis as a stack of the lotações currently open, using the nrNivel of the
    ''' current snpControleQuebra row. A deeper level is pushed. The same level with another code
    ''' closes the top entry and reopens it. A shallower level closes every entry from the top down
    ''' to that level, adding each entry's counts into its parent and printing its total. Passing 0
    ''' closes everything, down to the grand total.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim Nivel As Short

        ' Going deeper: nothing closes, and the new lotação becomes the top entry. Entries are
        ' pushed one index at a time, so the index tracks the level only when levels arrive in
        ' steps of one.
        If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then
            glfIndNivel += 1
            Inicializar_Array_De_Niveis((glfIndNivel), 0)
        Else
            If glfTabNiveis(glfIndNivel).Nivel = NivelLido Then
                ' Sibling at the same level: roll the counts into the parent, print the finished
                ' lotação, then reuse the slot for the current row. This needs glfIndNivel ≥ 1,
                ' because index - 1 is read.
                If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra.Fields("cdLotacao").Value Then

                    glfTabNiveis(glfIndNivel - 1).ValAtu = glfTabNiveis(glfIndNivel - 1).ValAtu + _
                    glfTabNiveis(glfIndNivel).ValAtu

                    glfTabNiveis(glfIndNivel - 1).reglidos = glfTabNiveis(glfIndNivel - 1).reglidos + _
                    glfTabNiveis(glfIndNivel).reglidos

                    Imprimir_Totais_Por_Nivel((glfIndNivel))
                    Inicializar_Array_De_Niveis((glfIndNivel), 0)
                End If
            Else
                ' Climbing back up. Example: with levels 1..3 open and a new level-1 row, Nivel 3
                ' adds into 2, prints and is cleared; Nivel 2 adds into 1, prints and is cleared;
                ' Nivel 1 adds into 0, prints and is reloaded with the new row. Levels above
                ' NivelLido are blanked (ZeraNivel -1), and level NivelLido is refilled from
                ' snpControleQuebra.
                For Nivel = glfIndNivel To NivelLido Step -1
                    ' Index 0 has no parent, so the grand total only prints and never rolls up.
                    If Nivel > 0 Then
                        glfTabNiveis(Nivel - 1).ValAtu = glfTabNiveis(Nivel - 1).ValAtu + _
                        glfTabNiveis(Nivel).ValAtu

                        glfTabNiveis(Nivel - 1).reglidos = glfTabNiveis(Nivel - 1).reglidos + _
                        glfTabNiveis(Nivel).reglidos
                    End If

                    Imprimir_Totais_Por_Nivel((Nivel))
                    If Nivel > NivelLido Then
                        Inicializar_Array_De_Niveis((Nivel), -1)
                    Else
                        Inicializar_Array_De_Niveis((Nivel), 0)
                    End If
                Next Nivel
                ' After a For ... Step -1 loop Nivel ends one below NivelLido, so this sets
                ' glfIndNivel back to NivelLido. Example: NivelLido 1 leaves Nivel 0 and gives
                ' glfIndNivel 1; NivelLido 0 leaves Nivel -1 and gives 0.
                glfIndNivel = If(Nivel >= 0, Nivel + 1, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each time the form is activated, supVoltaCampo is called with the signature checkbox. Errors
    ''' go to supTrataErro, like every handler here.
    ''' </summary>
    Public Sub Form_Activate()
        Try
            supVoltaCampo(chkImpLinhaAssinatura)

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clear only resets the signature option. The selection held in dadosSelecaoFuncionario is
    ''' kept.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            chkImpLinhaAssinatura.Checked = False

            supVoltaCampo(chkImpLinhaAssinatura)

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The button bar routes its "Seleciona" event here; any other event name is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select
        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds and prints the whole report. Steps: split the period into months, resolve the
    ''' organogram and header level, select employees (through a temporary work table when needed),
    ''' load the lotação list, then walk employees and lotações together, printing the header and
    ''' day rows for each employee and the totals on every break. A temporary work table is deleted
    ''' at the end.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            Dim fz As Short
            Dim fn As Short

            Dim f1 As Short

            Dim strSQL As String

            Dim Index As Object = Nothing


            'Tabela Competências
            Dim glfTabCompetencia() As modFixedString.VB6FixedString_20

            ' glbParametro serves as the cursor date while the month table is built;
            ' glfTabCompetencia entry 0 is left unused.
            glbParametro = dadosSelecaoFuncionario.dtDe
            VB6ArrayMethods.Redim6(glfTabCompetencia, 0, 0)

            'Carrega Tabela competencias
            For f1 = 1 To DateDiff6("m", dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte) + 1
                ' Each entry is 20 characters: the first 10 hold the start date and the last 10
                ' the last day of that start date's month. Example: a period from day 15 of month
                ' M to day 10 of M+2 gives DateDiff 2, so three entries: 15..end of M, 1..end of
                ' M+1, and 1..end of M+2.
                VB6ArrayMethods.RedimPreserve6(glfTabCompetencia, 0, VB6ArrayMethods.UBound6(glfTabCompetencia, 1) + 1)
                glfTabCompetencia(VB6ArrayMethods.UBound6(glfTabCompetencia, 1)).Value = glbParametro & DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glbParametro, "mm/yyyy")))
                ' The next month starts the day after the end stored at position 11, so the date
                ' strings must be exactly 10 characters long.
                glbParametro = DateAdd6("d", 1, Mid(glfTabCompetencia(VB6ArrayMethods.UBound6(glfTabCompetencia, 1)).Value, 11, 10))
            Next f1

            ' The last entry's end is cut back to dtAte, so in the example above the third entry
            ' becomes day 1 to day 10 of M+2.
            Mid(glfTabCompetencia(VB6ArrayMethods.UBound6(glfTabCompetencia, 1)).Value, 11, 10) = dadosSelecaoFuncionario.dtAte

            ' With no organogram chosen, the main one is used, so the mask, lotação query and
            ' filters all refer to the same tree.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            'MASCARA LOTACAO
            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Grouping must be deep enough for both the totals and the page jumps. Example:
            ' totalisation 2 and jump level 1 give 2.
            glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > _
            dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, _
            dadosSelecaoFuncionario.nrNivelSaltoPagina)

            glfTamanhoMascara = 0
            If glfNivelCabecalho > 0 Then
                ' The prefix length is the length of the lotação code built for the header level,
                ' so codes sharing that prefix fall in the same header group.
                glfTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), glfNivelCabecalho))
            End If

            VB6Methods.Screen6.MousePointer = 11

            'Tabela Funcionários da Seleção
            Index = "Funcionario"
            ' The plain Funcionario table is used unless dtAte falls outside the reference month
            ' or cedência/função is requested. In that case a work table named after the Timer6
            ' value is built, and the query is later rewritten to use it.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or _
            dadosSelecaoFuncionario.inCedencia Or _
            dadosSelecaoFuncionario.inFuncao Then
                Index = "Work" & Format6(Timer6, "000000")
                subTabWorkFuncionarioCriacao(Index, dadosSelecaoFuncionario, False, False, False)
            End If

            ' Joins employee, person, lotação, cargo, schedule, shift, scale and location rows.
            ' These supply every field read by MontaDadosCadastro and LeituraEscalaMes.
            strSQL = "SELECT Pessoa.CdPessoa, "
            strSQL = strSQL & " Pessoa.Nmfuncionario, "
            strSQL = strSQL & " Pessoa.DtNascimento, Local.dsLocal,"
            strSQL = strSQL & " Funcionario.CdMatricula, dtAdmissao, dtRescisao,"
            strSQL = strSQL & " Funcionario.SqContrato,Funcionario.cdHorario, Funcionario.cdTurno, "
            strSQL = strSQL & " HrEntrada, HrSaida, HrInicioIntervalo, HrFimIntervalo, DsTurno, dsHorario, "

            strSQL = strSQL & " Funcionario.CdFilial, Funcionario.CdCargo, dsCargo,"

            strSQL = strSQL & " Funcionario.CdLocal, Lotacao.cdLotacao, Lotacao.nmLotacao, "
            strSQL = strSQL & " DsEscala, NrDias, DsConteudo, Funcionario.cdEscalaTrabalho "
            If glfNivelCabecalho > 0 Then
                ' Exposes the header-level prefix of the lotação code, the same prefix used to
                ' match against snpControleQuebra.
                strSQL = strSQL & ", left(Lotacao.cdLotacao, " & glfTamanhoMascara & ") as QuebraLotacao "
            End If

            strSQL = strSQL & " FROM Funcionario, Pessoa, Lotacao, Cargo, Horario, Turno, Escala, Local "
            strSQL = strSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            strSQL = strSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"

            ' Unless people dismissed in the month are wanted, only employees without a dismissal,
            ' or dismissed after the day before (dtAte + 1 month), are kept. The date is written
            ' in the mm/dd/yyyy form inside # delimiters.
            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                strSQL = strSQL & " AND (Funcionario.dtRescisao is null OR " & _
                                            "Funcionario.dtRescisao > #" & _
                                            Format6(VB6Support.DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy") & "#) "
            End If

            strSQL = strSQL & " AND Cargo.CdCargo = Funcionario.cdCargo"
            strSQL = strSQL & " AND Horario.cdHorario = Funcionario.CdHorario"
            strSQL = strSQL & " AND Turno.cdTurno = Funcionario.CdTurno"
            strSQL = strSQL & " AND Local.CdLocal = Funcionario.CdLocal"
            strSQL = strSQL & " AND Escala.cdEscala = Funcionario.CdEscalaTrabalho"
            strSQL = strSQL & " AND escala.dtEscala = ( SELECT TOP 1 DTESCALA FROM ESCALA order by dtEscala )"

            strSQL = strSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            ' funSQLSelecao appends the user's selection criteria for the chosen table name.
            strSQL = strSQL & funSQLSelecao(Index, dadosSelecaoFuncionario)

            If Index <> "Funcionario" Then
                ' With a work table, subTabWorkFuncionarioSubstituicao rewrites the finished query
                ' to read from it.
                strSQL = subTabWorkFuncionarioSubstituicao(Index, strSQL)
            End If

            ' The sort order must match the break logic. In cargo-then-lotação mode CdCargo comes
            ' first; in lotação-then-cargo mode it comes after the lotação prefix; employees are
            ' then sorted by name ("A") or by matrícula and contract.
            strSQL = strSQL & " ORDER BY "

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                If dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    strSQL = strSQL & "CdCargo,"
                End If
            End If

            If glfNivelCabecalho > 0 Then
                strSQL = strSQL & " left(cdLotacao, " & glfTamanhoMascara & "), "
            End If

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                    strSQL = strSQL & "CdCargo,"
                End If
            End If

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                strSQL = strSQL & " Pessoa.nmFuncionario "
            Else
                strSQL = strSQL & "cdMatricula, sqContrato "
            End If

            ' On failure to open, the method leaves without printing.
            If Not supCreateRecordset(strSQL, 0, _
               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpRelatorio) Then
                Exit Sub
            End If

            If snpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão", 48)
            Else

                ' Lotações of the same organogram, limited to the header level and sorted by code,
                ' so they come in the same order as the employee prefixes and can be walked
                ' forward alongside them.
                strSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                If glfNivelCabecalho > 0 Then
                    strSQL = strSQL & " AND Lotacao.nrNivel <= " & glfNivelCabecalho
                End If
                strSQL = strSQL & " order by Lotacao.CdLotacao"

                If Not supCreateRecordset(strSQL, 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpControleQuebra) Then
                    Exit Sub
                End If

                If snpControleQuebra.EOF Then
                    snpControleQuebra.Close()
                    supSMsgBox("Não existe Lotação para Classificação", 48)
                Else
                    'Inicialização de Relatório
                    If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & _
                                 "@><@" & Space(30) & "Folha Individual de Presença" & _
                                 "    Período: " & dadosSelecaoFuncionario.dtDe & " a " & dadosSelecaoFuncionario.dtAte & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@" & " @>", Nothing) Then

                        ' Slots 0..glfNivelCabecalho, one per level. Without grouping, 0..1 still
                        ' leaves slot 1 for counting.
                        If glfNivelCabecalho > 0 Then
                            VB6ArrayMethods.Redim6(glfTabNiveis, 0, glfNivelCabecalho)
                        Else
                            VB6ArrayMethods.Redim6(glfTabNiveis, 0, 1)
                        End If

                        ' Slot 0 is the permanent "Total Geral" entry that every level finally
                        ' rolls into.
                        glfTabNiveis(0).Nivel = 0
                        glfTabNiveis(0).cdLotacao = ""
                        glfTabNiveis(0).nome = "Total Geral"

                        glfTabNiveis(0).reglidos = 0

                        glfTabNiveis(0).reglidos = 0

                        ' Resetting the cargo to 0 makes the first employee's cargo register as a
                        ' change.
                        glfCdCargoAnterior = 0
                        glfVlrTotalCargo = 0
                        glfLinha = Space(132)

                        ' The first lotação row is pushed before any employee is read, so the
                        ' stack is never empty when counts are added.
                        Analisar_Quebra_De_Nivel(CShort(snpControleQuebra.Fields("nrNivel").Value))

                        'Inicializa controle da Quebra por Cargo
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            ' Opening the first cargo here sets glfCdCargoAnterior, so the in-loop
                            ' checks see no change for the first employee.
                            Analisar_Quebra_De_Cargo(CShort(snpRelatorio.Fields("cdCargo").Value))
                        End If

                        'Varre Arquivo de Trabalho para Impresssão
                        Try

                            ' One pass per employee, until the end of snpRelatorio or until the
                            ' report is cancelled.
                            Do While Not snpRelatorio.EOF

                                'Verifica se teve quebra de Cargo
                                If (glfCdCargoAnterior <> snpRelatorio.Fields("cdCargo").Value) Then
                                    ' In cargo-then-lotação order the lotações restart for every
                                    ' cargo. The lotação cursor is rewound, and all levels below
                                    ' the top are closed by breaking at level 1.
                                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                        snpControleQuebra.MoveFirst()
                                        Analisar_Quebra_De_Nivel(1)
                                    End If
                                End If

                                ' In lotação-then-cargo order the cargo break is checked before
                                ' the lotação walk.
                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                                    Analisar_Quebra_De_Cargo(CShort(snpRelatorio.Fields("cdCargo").Value))
                                End If

                                ' Advances through the lotações until one shares the employee's
                                ' header prefix, breaking levels at every step. With no grouping
                                ' the condition holds at once. Because both lists are sorted by
                                ' code, this only ever moves forward.
                                Do Until Left(snpControleQuebra.Fields("cdLotacao").Value, glfTamanhoMascara) = _
                                Left(snpRelatorio.Fields("cdLotacao").Value, glfTamanhoMascara) Or glfNivelCabecalho = 0
                                    snpControleQuebra.MoveNext()
                                    Analisar_Quebra_De_Nivel(CShort(snpControleQuebra.Fields("nrNivel").Value))
                                Loop

                                ' In cargo-then-lotação order the cargo break comes after the
                                ' lotação walk, so the cargo is recorded after the level stack was
                                ' rebuilt.
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                    Analisar_Quebra_De_Cargo(CShort(snpRelatorio.Fields("cdCargo").Value))
                                End If

                                ' Performs a requested jump with a Chr6(12) line, marks the jump
                                ' globally and asks for the header decision below.
                                If glfNivelCabecalho > 0 Then
                                    If glfSaltarDePagina Then
                                        supImprimeLinha(Chr6(12), "")
                                        glbSaltouPagina = -1
                                        glfSaltarDePagina = False
                                        glfImprimeCabecalho = -1
                                    End If
                                End If

                                'Se relatório foi cancelado, sair do loop
                                If glbRelatorioCancelado Then
                                    ' Leaves the loop but still goes through Finally and the final
                                    ' breaks.
                                    Exit Do
                                End If

                                ' After a jump or a printed total, the header flag is consumed,
                                ' and two blank lines are added only when no jump happened.
                                ' Otherwise a pending cargo name is printed.
                                If glbSaltouPagina Or glfImprimeCabecalho Then
                                    glfImprimeCabecalho = False
                                    If glbSaltouPagina = 0 Then
                                        supImprimeLinha("", "")
                                        supImprimeLinha("", "")
                                    End If
                                ElseIf glfQuebrouCargo Then
                                    ImprimeNomeCargo(CShort(snpRelatorio.Fields("cdCargo").Value), _
                                                     CStr(snpRelatorio.Fields("dsCArgo").Value))
                                End If

                                ' Prints the employee header and the ruled column captions.
                                MontaDadosCadastro()

                                ' Index 0 of the month table is unused, so months run from 1.
                                For fz = 1 To VB6ArrayMethods.UBound6(glfTabCompetencia, 1)

                                    ' Reloads glfFaltas for this employee and month;
                                    ' LeituraEscalaMes reads the employee from the current
                                    ' snpRelatorio row.
                                    LeituraEscalaMes(CStr(glfTabCompetencia(fz).Value), snpRelatorio.Fields("cdEscalaTrabalho").Value)

                                    For fn = 1 To VB6ArrayMethods.UBound6(glfFaltas, 1)

                                        ' Only days that appeared in the calendar have a date in
                                        ' campo1, so days without a calendar row are not printed.
                                        If Trim(glfFaltas(fn).campo1) <> "" Then
                                            ' With one line left, glfLinha is reprinted; it still
                                            ' holds the last dashed separator.
                                            If glbLinhasRestantes = 1 Then
                                                supImprimeLinha(glfLinha, "")
                                            End If

                                            ' After a page jump the employee header and captions
                                            ' are repeated so the continued rows keep their
                                            ' titles.
                                            If glbSaltouPagina Then
                                                MontaDadosCadastro()
                                            End If

                                            ' Column positions match the caption line of
                                            ' MontaDadosCadastro. Bars sit at 1, 9, 28, 47, 66,
                                            ' 85, 104, 108 and 132; the day/month (first 5
                                            ' characters of campo1) starts at 3; campo2 is centred
                                            ' 18 wide at 10, 29, 48 and 67. A day with status
                                            ' "Repouso" therefore shows it in all four
                                            ' Entrada/Saída columns, and a work day's " " leaves
                                            ' them blank.
                                            supMontaLinha(glfLinha, "|", 1, "E", 1)
                                            supMontaLinha(glfLinha, Mid(glfFaltas(fn).campo1, 1, 5), 5, "E", 3)
                                            supMontaLinha(glfLinha, "|", 1, "E", 9)
                                            supMontaLinha(glfLinha, glfFaltas(fn).campo2, 18, "C", 10)
                                            supMontaLinha(glfLinha, "|", 1, "E", 28)
                                            supMontaLinha(glfLinha, glfFaltas(fn).campo2, 18, "C", 29)
                                            supMontaLinha(glfLinha, "|", 1, "E", 47)
                                            supMontaLinha(glfLinha, glfFaltas(fn).campo2, 18, "C", 48)
                                            supMontaLinha(glfLinha, "|", 1, "E", 66)
                                            supMontaLinha(glfLinha, glfFaltas(fn).campo2, 18, "C", 67)
                                            supMontaLinha(glfLinha, "|", 1, "E", 85)
                                            supMontaLinha(glfLinha, "|", 1, "E", 104)
                                            supMontaLinha(glfLinha, "|", 1, "E", 108)
                                            supMontaLinha(glfLinha, "|", 1, "E", 132)
                                            supImprimeLinha(glfLinha, "")
                                            ' Every day row is followed by a full-width dashed
                                            ' rule.
                                            supMontaLinha(glfLinha, "|" & String6(130, "-") & "|", 132, "E", 1)
                                            supImprimeLinha(glfLinha, "")
                                        End If
                                    Next fn
                                Next fz

                                'Acumula Totais
                                If snpControleQuebra.Fields("nrNivel").Value > VB6ArrayMethods.UBound6(glfTabNiveis, 1) Then
                                    ' The employee is counted at the level of the current lotação
                                    ' row. A level beyond the table bound is counted in slot 1.
                                    ' The counts reach the parents only when
                                    ' Analisar_Quebra_De_Nivel closes a level.
                                    glfTabNiveis(1).reglidos = glfTabNiveis(1).reglidos + 1
                                Else
                                    glfTabNiveis(snpControleQuebra.Fields("nrNivel").Value).reglidos = glfTabNiveis(snpControleQuebra.Fields("nrNivel").Value).reglidos + 1
                                End If

                                ' Tells the next printed total to start with a blank line.
                                glfImprimeTotal = -1

                                ' The cursor moves first, so the EOF test below knows whether
                                ' another employee follows.
                                snpRelatorio.MoveNext()

                                ' The signature block reprints glfLinha (the dashed rule) three
                                ' times as filler, then adds a right-side "Assinatura:" line of
                                ' 131 characters (80 spaces, the label and 38 dashes).
                                If chkImpLinhaAssinatura.Checked Then
                                    supImprimeLinha(glfLinha, "")
                                    supImprimeLinha(glfLinha, "")
                                    supImprimeLinha(glfLinha, "")
                                    supMontaLinha(glfLinha, Space(80) & "Assinatura:  " & String6(38, "-"), 132, "E", 1)
                                    supImprimeLinha(glfLinha, "")
                                End If

                                ' Each following employee starts on a new page by way of a
                                ' Chr6(12) line; no such line is added after the last one.
                                If Not snpRelatorio.EOF Then
                                    supImprimeLinha(Chr6(12), "")
                                End If
                            Loop

                            ' Final flush. With cargo breaks, levels below the top are closed, the
                            ' last cargo is closed by passing 0, and then every level down to the
                            ' grand total is closed. Without cargo breaks, breaking at 0 closes
                            ' everything.
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                Analisar_Quebra_De_Nivel(1)
                                Analisar_Quebra_De_Cargo(0)
                                Analisar_Quebra_De_Nivel(0)
                            Else
                                Analisar_Quebra_De_Nivel(0)
                            End If

                        Finally

                            ' The employee recordset is closed even when printing throws.
                            snpRelatorio.Close()

                        End Try

                        ' Finalisation is reached only when supInicializaRelatorio succeeded.
                        supFinalizaRelatorio(Nothing)

                    End If

                End If

            End If

            ' A work table created for this run is deleted here.
            If Index <> "Funcionario" Then subTabWorkFuncionarioDelecao(Index)

            VB6Methods.Screen6.MousePointer = 0
        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets which panels and options the selection form offers, opens it on the shared
    ''' dadosSelecaoFuncionario, and then copies the chosen end date into glfDtRef.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            ' The selection form writes its result into dadosSelecaoFuncionario, which
            ' sbbButtonBar_Imprime reads later.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            glfDtRef = dadosSelecaoFuncionario.dtAte

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the default period and prepares the scale calendar for the reference date behind a
    ''' progress window.
    ''' </summary>
    Public Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = 11

            ajustaPropriedadesPadrao(Form)

            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' The end date is one day before glbDtRef plus one month; when glbDtRef is the first
            ' of a month, this is that month's last day.
            dadosSelecaoFuncionario.dtAte = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
            glfDtRef = glbDtRef

            'Criar Progresso
            InstanciaProgressoCria("", 0, False, "Verificando Escala de Trabalho", "", "", "", False)
            ' The progress window is created before Calendario_A0_GeraEscala runs and destroyed
            ' after it returns.
            Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)
            InstanciaProgressoDestroi()

            VB6Methods.Screen6.MousePointer = 0

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints "code - description" followed by a blank line, and clears the pending cargo flag.
    ''' </summary>
    Private Sub ImprimeNomeCargo(parcdCargo As Short, parDsCargo As String)
        glbSQL = parcdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        glfQuebrouCargo = 0
    End Sub

    ''' <summary>
    ''' Prints the names of levels 1..parnivel, each indented by as many spaces as its level number.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parnivel As Short)
        Dim f1 As Short

        For f1 = 1 To parnivel
            glbSQL = String6(glfTabNiveis(f1).Nivel, " ") & glfTabNiveis(f1).nome
            supImprimeLinha(glbSQL, "<N>")
        Next

        supImprimeLinha("", "")
    End Sub

    ''' <summary>
    ''' Prints one lotação total. Levels deeper than the totalisation level, and levels with no
    ''' employees, are skipped.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        'Verifica situação para Impressão
        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then Exit Sub
        If glfTabNiveis(Nivel).reglidos = 0 Then Exit Sub

        ' Every printed total requests a page jump and a fresh header decision for the next
        ' employee.
        glfSaltarDePagina = -1
        glfImprimeCabecalho = -1

        If glfImprimeTotal Then
            supImprimeLinha("", "")
            glfImprimeTotal = 0
        End If

        ' The name is the masked code plus the lotação name, stored by
        ' Inicializar_Array_De_Niveis.
        supImprimeLinha(glfTabNiveis(Nivel).nome, "<CR>")
        supImprimeLinha(String6(61, " ") & "Quantidade de Funcionários ==> " & Format6(glfTabNiveis(Nivel).reglidos, "##0"), "")

    End Sub

    ''' <summary>
    ''' Resets a slot's counters. ZeraNivel true blanks the slot; false loads it from the current
    ''' snpControleQuebra row, so that cursor must be on a valid row.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else
            ' The stored level is the slot index, not nrNivel.
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = snpControleQuebra.Fields("cdLotacao").Value
            glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra.Fields("cdLotacao").Value, glfMascara) & "-" & _
                                        snpControleQuebra.Fields("nmLotacao").Value
        End If

        glfTabNiveis(Nivel).ValAtu = 0
        glfTabNiveis(Nivel).reglidos = 0

    End Sub

    ''' <summary>
    ''' Builds glfFaltas for the current snpRelatorio employee over Pdata, a 20-character pair of
    ''' start and end dates inside one month. Passes run in order: dismissal date, scale days,
    ''' leaves, absences, vacations. A later pass overwrites campo2 on days it touches, so the order
    ''' decides which status wins. A failed query ends the method early, keeping only the statuses
    ''' set so far.
    ''' </summary>
    Private Sub LeituraEscalaMes(Pdata As String, PcdEscala As Object)

        Dim fz As Short
        Dim dtinicio As String = Mid(Pdata, 1, 10)
        Dim dtfim As String = Mid(Pdata, 11, 10)

        Dim DataT As String = ""
        Dim ultimaDataT As Date = #1/1/1900#
        Dim CdEscala As Short
        Dim cdfilial As Short
        Dim dtDemissao As String = ""
        Dim Tipo As String = ""

        Dim snpE As DAORecordset
        Dim snpH As DAORecordset
        Dim snpA As DAORecordset

        ' The original end date is kept as a DateTime because dtfim is reassigned in the absence
        ' pass.
        Dim dtf As DateTime = DateTime.Parse(dtfim)

        'Verifica Demissão
        If Not supCreateRecordset(String.Format("SELECT *
            FROM HistoricoRescisao
            WHERE cdMatricula = {0}
            	AND sqContrato = {1}
            	AND dtRescisao BETWEEN '{2}' AND '{3}'
            	AND NrMesesIndenizado > 0",
                                            snpRelatorio.Fields("cdMatricula").Value,
                                            snpRelatorio.Fields("sqContrato").Value,
                                            Format6(dtinicio, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy")),
                              0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpA) Then
            Exit Sub
        End If

        Try
            ' A dismissal with indemnified months in this period moves the effective dismissal
            ' date forward by that many months.
            If Not snpA.EOF Then
                DataT = snpA.Fields("dtRescisao").Value
                dtDemissao = DateAdd6("m", snpA.Fields("NrMesesIndenizado").Value, snpA.Fields("dtRescisao").Value)
            End If

            ' Otherwise the contract's dtRescisao is used, or a far-future placeholder when it is
            ' null, so that no day counts as after dismissal.
            If dtDemissao = "" Then
                dtDemissao = If(IsNull(snpRelatorio.Fields("dtRescisao").Value), "31/12/2900", snpRelatorio.Fields("dtRescisao").Value)
            End If

        Finally
            snpA.Close()

        End Try

        ' The scale and branch are looked up again through BuscaInformacaoFuncionario, not taken
        ' from the query row.
        CdEscala = BuscaInformacaoFuncionario(snpRelatorio.Fields("cdMatricula").Value, snpRelatorio.Fields("sqContrato").Value, "cdEscalaTrabalho")
        cdfilial = BuscaInformacaoFuncionario(snpRelatorio.Fields("cdMatricula").Value, snpRelatorio.Fields("sqContrato").Value, "cdFilial")
        Tipo = BuscaInstalacaoFeriado(snpRelatorio.Fields("cdMatricula").Value, snpRelatorio.Fields("sqContrato").Value, CStr(cdfilial))

        ' Tipo comes back as "value@flag". Example: "3@0" clears the branch to 0 and leaves Tipo
        ' "3". The string must contain "@", or the Mid call below gets a negative length.
        If Mid(Tipo, InStr(Tipo, "@") + 1) = "0" Then
            cdfilial = 0
        End If
        Tipo = Mid(Tipo, 1, InStr(Tipo, "@") - 1)

        ' Sized from the first to the last day of the month, plus one, so that Day() can be used
        ' directly as the index. Example: a 30-day month gives DateDiff 29, so indices run 0..30.
        ' ReDim without Preserve also discards the previous month.
        ReDim glfFaltas(DateDiff6("d", "01/" & Format6(dtinicio, "mm/yyyy"),
                                  DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(dtfim, "mm/yyyy")))) + 1)

        ' Calendario_A0_GeraEscala runs for this scale, branch and Tipo before
        ' HistoricoCalendarioDia is read.
        Calendario_A0_GeraEscala(dtinicio, CdEscala, cdfilial, Tipo, False, True)

        'Alimentar as faltas com Dias Não Trabalhado
        If Not supCreateRecordset(String.Format("SELECT *
            FROM HistoricoCalendarioDia
            WHERE cdMatricula = 0
            	AND sqContrato = {0}
            	AND dtAfastAusen BETWEEN '{1}' AND '{2}'
            	AND tpCalendario = {3}
            	AND nrSequenciaIndicador = {4}",
                                            CdEscala,
                                            Format6(dtinicio, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy"),
                                            cdfilial,
                                            Tipo),
                              0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpE) Then
            Exit Sub
        End If

        Try

            ' Calendar rows are keyed by cdMatricula 0, the scale in sqContrato, the branch in
            ' tpCalendario and Tipo in nrSequenciaIndicador. Every date found gets a status.
            Do While Not snpE.EOF
                glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo1 = snpE.Fields("dtAfastAusen").Value

                'Impedir de Reescrever
                If ultimaDataT <> glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo1 Then
                    ' A date repeated by consecutive rows is classified only once.
                    ultimaDataT = glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo1

                    'Se Admitido no Mês
                    glfFaltas(fz).campo8 = snpE.Fields("tpDia").Value
                    ' Dates compare as "yyyy/mm/dd" strings, which sort in date order. In the
                    ' admission month, days before admission are marked "Antes Admissão".
                    If Format6("01/" & Format6(snpE.Fields("dtAfastAusen").Value, "mm/yyyy"), "yyyy/mm") = _
                    Format6(snpRelatorio.Fields("dtAdmissao").Value, "yyyy/mm") And _
                    Format6(glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo1, "yyyy/mm/dd") < _
                    Format6(snpRelatorio.Fields("dtAdmissao").Value, "yyyy/mm/dd") Then
                        glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo2 = "Antes Admissão"
                    Else
                        ' Days after the effective dismissal date become "Demitido" regardless of
                        ' day type.
                        If Format6(glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo1, "yyyy/mm/dd") > _
                                Format6(dtDemissao, "yyyy/mm/dd") Then
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo2 = "Demitido"
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo8 = "T"
                        Else
                            ' Work days are blank unless they are holidays. Holidays and rest days
                            ' get category "1"; compensated and non-worked days only get a label.
                            If snpE.Fields("tpDia").Value = "T" Then
                                If snpE.Fields("inFeriado").Value = "S" Then
                                    glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo2 = "Feriado"
                                    glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo7 = "1"
                                    glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo8 = "F"
                                Else
                                    glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo2 = " "
                                End If
                            Else
                                If snpE.Fields("tpDia").Value = "R" Then
                                    glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo2 = "Repouso"
                                    glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo7 = "1"
                                Else
                                    If snpE.Fields("tpDia").Value = "C" Then
                                        glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo2 = "Compensado"
                                    Else
                                        If snpE.Fields("tpDia").Value = "N" Then
                                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo2 = "Não Trabalhado"
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                snpE.MoveNext()
            Loop
        Finally

            snpE.Close()

        End Try

        'Verificar Afastamentos
        If Not supCreateRecordset(String.Format("SELECT 
            	HistoricoAfastamento.*
            	,DsAfastamento
            FROM HistoricoAfastamento, MotivoAfastamento
            WHERE HistoricoAfastamento.CdMatricula = {0}
            	AND HistoricoAfastamento.SqContrato = {1}
            	AND ((HistoricoAfastamento.DtInicioAfastamento BETWEEN '{2}' AND '{3}')
            		OR (HistoricoAfastamento.DtFimAfastamento BETWEEN '{4}' AND '{5}')
            		OR (HistoricoAfastamento.DtFimAfastamento IS NULL AND HistoricoAfastamento.DtInicioAfastamento <= '{6}')
            		OR (HistoricoAfastamento.DtFimAfastamento > '{7}' AND HistoricoAfastamento.DtInicioAfastamento <= '{8}'))
            	AND MotivoAfastamento.CdAfastamento = HistoricoAfastamento.CdMotivoAfastamento",
                                            snpRelatorio.Fields("cdMatricula").Value,
                                            snpRelatorio.Fields("sqContrato").Value,
                                            Format6(dtinicio, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy"),
                                            Format6(dtinicio, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy")),
                              0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpH) Then
            Exit Sub
        End If

        Try
            ' Leaves overlapping the period: starting or ending inside it, open-ended and started
            ' by its end, or ending after it and started by its end. Each one marks the calendar
            ' days it covers.
            Do While Not snpH.EOF
                ' The marking starts at the later of the leave start and the period start.
                DataT = snpH.Fields("dtInicioAfastamento").Value
                If Format6(snpH.Fields("dtInicioAfastamento").Value, "yyyy/mm/dd") < _
                    Format6(dtinicio, "yyyy/mm/dd") Then
                    DataT = dtinicio
                End If

                'Fez isso para substituir Dias Não Trabalhados por Afastamento
                If Not supCreateRecordset(String.Format("SELECT *
                    FROM HistoricoCalendarioDia
                    WHERE cdMatricula = 0
                    	AND sqContrato = {0}
                    	AND dtAfastAusen BETWEEN '{1}' AND '{2}'
                    	AND tpCalendario = {3}
                    	AND nrSequenciaIndicador = {4}",
                                            CdEscala,
                                            Format6(DataT, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy"),
                                            cdfilial,
                                            Tipo),
                                  0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpE) Then
                    Exit Sub
                End If

                Try
                    Do While Not snpE.EOF

                        If Format6(snpH.Fields("dtInicioAfastamento").Value, "yyyy/mm") = _
                        Format6(DataT, "yyyy/mm") AndAlso _
                        Day(snpE.Fields("dtAfastAusen").Value) < _
                        Day(snpH.Fields("dtInicioAfastamento").Value) Then
                            ' Only day numbers are compared, which is enough because all days lie
                            ' in one month. Days before a leave that starts in this month are
                            ' skipped.
                            snpE.MoveNext()
                        ElseIf IsNull(snpH.Fields("dtFimAfastamento").Value) = False AndAlso _
                            Format6(snpH.Fields("dtFimAfastamento").Value, "yyyy/mm") <= _
                            Format6(DataT, "yyyy/mm") AndAlso _
                            Day(snpE.Fields("dtAfastAusen").Value) > _
                            Day(snpH.Fields("dtFimAfastamento").Value) Then
                            ' Days after a leave that ends in or before this month are skipped; an
                            ' open-ended leave covers the rest of the period.
                            snpE.MoveNext()
                        Else

                            ' A leave replaces the calendar status with "Afastado", its code and
                            ' description, and category "4".
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo2 = "Afastado"
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo3 = snpH.Fields("cdMotivoAfastamento").Value
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo4 = snpH.Fields("dsAfastamento").Value
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo7 = "4"

                            snpE.MoveNext()

                        End If
                    Loop
                Finally
                    snpE.Close()

                End Try

                snpH.MoveNext()
            Loop
        Finally
            snpH.Close()

        End Try

        'Busca Ausencia
        If Not supCreateRecordset(String.Format("SELECT 
            	MovimentoFrequencia.*
            	,dsAusencia
            	,inPerdeRepouso
            	,inPerdeFeriado
            FROM MovimentoFrequencia, Ausencia
            WHERE MovimentoFrequencia.CdMatricula = {0}
            	AND MovimentoFrequencia.SqContrato = {1}
            	AND ((MovimentoFrequencia.DtInicio BETWEEN '{2}' AND '{3}')
            		OR (MovimentoFrequencia.DtFim BETWEEN '{4}' AND '{5}'))
            	AND Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia
            	AND MovimentoFrequencia.CdAusencia > 0",
                                            snpRelatorio.Fields("cdMatricula").Value,
                                            snpRelatorio.Fields("sqContrato").Value,
                                            Format6(dtinicio, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy"),
                                            Format6(dtinicio, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy")),
                              0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpH) Then
            Exit Sub
        End If

        Try

            ' Absences whose start or end falls in the period. They only affect non-holiday work
            ' or compensated days, and they overwrite leave statuses set before.
            Do While Not snpH.EOF

                DataT = snpH.Fields("dtInicio").Value
                ' The query window for this absence runs from max(absence start, period start) to
                ' the absence's own end.
                dtfim = snpH.Fields("dtFim").Value
                If Format6(snpH.Fields("dtInicio").Value, "yyyy/mm/dd") < _
                        Format6(dtinicio, "yyyy/mm/dd") Then
                    DataT = dtinicio
                End If

                'Fez isso para substituir Dias Não Trabalhados por Afastamento
                If Not supCreateRecordset(String.Format("SELECT *
                    FROM HistoricoCalendarioDia
                    WHERE cdMatricula = 0
                    	AND sqContrato = {0}
                    	AND dtAfastAusen BETWEEN '{1}' AND '{2}'
                    	AND (tpDia = 'T'OR tpDia = 'C')
                    	AND inFeriado = 'N'
                    	AND tpCalendario = {3}
                    	AND nrSequenciaIndicador = {4}",
                                            CdEscala,
                                            Format6(DataT, "mm/dd/yyyy"),
                                            Format6(dtfim, "mm/dd/yyyy"),
                                            cdfilial,
                                            Tipo),
                                  0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpE) Then
                    Exit Sub
                End If

                Try

                    Do While Not snpE.EOF

                        ' Day-number skips as in the leave pass. The extra test drops calendar
                        ' days later than the period end held in dtf.
                        If Format6(snpH.Fields("dtInicio").Value, "yyyy/mm") = _
                        Format6(DataT, "yyyy/mm") AndAlso _
                        Day(snpE.Fields("dtAfastAusen").Value) < _
                        Day(snpH.Fields("dtInicio").Value) Then
                            snpE.MoveNext()
                        ElseIf IsNull(snpH.Fields("dtFim").Value) = False AndAlso _
                            Format6(snpH.Fields("dtFim").Value, "yyyy/mm") <= _
                            Format6(DataT, "yyyy/mm") AndAlso _
                            Day(snpE.Fields("dtAfastAusen").Value) > _
                            Day(snpH.Fields("dtFim").Value) Then
                            snpE.MoveNext()
                        ElseIf DateTime.Parse(CStr(snpE.Fields("dtAfastAusen").Value)) > dtf Then
                            'Pula CalendariodEsseQeFoiusoFilial
                            snpE.MoveNext()
                        Else

                            ' "Falta" carries the absence code and description, Sim/Não flags for
                            ' losing rest and holiday, and category "4".
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo2 = "Falta"
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo3 = snpH.Fields("CdAusencia").Value
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo4 = snpH.Fields("DsAusencia").Value
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo5 = If(snpH.Fields("inPerdeRepouso").Value = "N", "Não", "Sim")
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo6 = If(snpH.Fields("inPerdeFeriado").Value = "N", "Não", "Sim")
                            glfFaltas(Day(snpE.Fields("dtAfastAusen").Value)).campo7 = "4"

                            snpE.MoveNext()

                        End If
                    Loop
                Finally
                    snpE.Close()

                End Try

                snpH.MoveNext()
            Loop
        Finally
            snpH.Close()

        End Try

        'Busca suspensôes
        Try
            ' Concession periods starting or ending in the period. Only the first returned row is
            ' examined.
            If Not supCreateRecordset(String.Format("SELECT *
                FROM PeriodoConcessao
                WHERE cdMatricula = {0}
                	AND sqContrato = {1}
                	AND (dtInicioConcessao BETWEEN '{2}' AND '{3}'
                		OR dtFimConcessao BETWEEN '{4}'AND '{5}')",
                                                snpRelatorio.Fields("cdMatricula").Value,
                                                snpRelatorio.Fields("sqContrato").Value,
                                                Format6(dtinicio, "mm/dd/yyyy"),
                                                Format6(dtfim, "mm/dd/yyyy"),
                                                Format6(dtinicio, "mm/dd/yyyy"),
                                                Format6(dtfim, "mm/dd/yyyy")),
                                  0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpH) Then
                Exit Sub
            End If

            ' The check runs over every day slot, including those without a calendar date.
            If snpH.EOF = False Then
                For fz = 1 To VB6ArrayMethods.UBound6(glfFaltas, 1)
                    ' Concession type "R" marks every day "Demitido" with category "5".
                    If snpH.Fields("InTipoConcessao").Value = "R" Then
                        glfFaltas(fz).campo2 = "Demitido"
                        glfFaltas(fz).campo7 = "5"
                    Else
                        ' With an interruption date, only days inside the concession and before
                        ' that date become "Férias".
                        If IsDate6(snpH.Fields("dtInterrupcao").Value) Then
                            If Format6(glfFaltas(fz).campo1, "yyyy/mm/dd") >= Format6(snpH.Fields("dtInicioConcessao").Value, "yyyy/mm/dd") And _
                                Format6(glfFaltas(fz).campo1, "yyyy/mm/dd") <= Format6(snpH.Fields("dtFimConcessao").Value, "yyyy/mm/dd") And _
                                    Format6(glfFaltas(fz).campo1, "yyyy/mm/dd") < Format6(snpH.Fields("dtInterrupcao").Value, "yyyy/mm/dd") Then
                                glfFaltas(fz).campo2 = "Férias"
                                glfFaltas(fz).campo7 = "5"
                            End If
                        Else

                            ' Without an interruption date, every day inside the concession
                            ' becomes "Férias", category "5".
                            If Format6(glfFaltas(fz).campo1, "yyyy/mm/dd") >= Format6(snpH.Fields("dtInicioConcessao").Value, "yyyy/mm/dd") And _
                                Format6(glfFaltas(fz).campo1, "yyyy/mm/dd") <= Format6(snpH.Fields("dtFimConcessao").Value, "yyyy/mm/dd") Then
                                glfFaltas(fz).campo2 = "Férias"
                                glfFaltas(fz).campo7 = "5"
                            End If
                        End If

                    End If
                Next fz
            End If
        Finally
            snpH.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Prints the employee block: name padded to 30 characters, matrícula/contract, masked lotação
    ''' and location, cargo, schedule times, scale and shift. Then come the caption row of the day
    ''' table and the rules around it, all built in glfLinha.
    ''' </summary>
    Private Sub MontaDadosCadastro()

        ' Max(0, ...) keeps the padding non-negative for names longer than 30 characters.
        supMontaLinha(glfLinha, "Funcionário: " & snpRelatorio.Fields("nmFuncionario").Value & Space(Max(0, 30 - Len6(snpRelatorio.Fields("nmFuncionario").Value))) & " Matr./Contr.: " & Format6(snpRelatorio.Fields("cdMatricula").Value, "######-#") & "/" & snpRelatorio.Fields("sqContrato").Value, 132, "E", 1)
        supImprimeLinha(glfLinha, "")
        ' The lotação text is cut to 119 characters, so with its 13-character label it fits the
        ' 132 columns.
        glbParametro = supEditaMascara(snpRelatorio.Fields("cdLotacao").Value, glfMascara) & "     Local : " & snpRelatorio.Fields("cdlocal").Value & "-" & snpRelatorio.Fields("dsLocal").Value

        supMontaLinha(glfLinha, "Lotação    : " & Mid(glbParametro, 1, 119), 132, "E", 1)
        supImprimeLinha(glfLinha, "")

        supMontaLinha(glfLinha, "Cargo      : " & Format6(snpRelatorio.Fields("cdCargo").Value, "0000") & "-" & snpRelatorio.Fields("dsCArgo").Value, 80, "E", 1)
        supImprimeLinha(glfLinha, "")

        supMontaLinha(glfLinha, "Horário    : " & Format6(snpRelatorio.Fields("cdHorario").Value, "000") & "-" & snpRelatorio.Fields("dsHorario").Value & " Entrada: " & Format6(snpRelatorio.Fields("HrEntrada").Value, "00:00") & " Saída: " & Format6(snpRelatorio.Fields("hrSaida").Value, "00:00") & " Intervalo de: " & Format6(snpRelatorio.Fields("HrInicioIntervalo").Value, "00:00") & " até: " & Format6(snpRelatorio.Fields("HrFimIntervalo").Value, "00:00"), 132, "E", 1)
        supImprimeLinha(glfLinha, "")

        ' The shift name is cut and padded to exactly 15 characters, so the F/D tally fields stay
        ' at a fixed position.
        supMontaLinha(glfLinha, "Escala     : " & Format6(snpRelatorio.Fields("cdEscalaTrabalho").Value, "000") & "-" & Mid(snpRelatorio.Fields("DsEscala").Value, 1, 20) & "      Turno: " & Format6(snpRelatorio.Fields("cdTurno").Value, "000") & "-" & Mid(snpRelatorio.Fields("dsTurno").Value, 1, 15) & Space(15 - Len6(Mid(snpRelatorio.Fields("dsTurno").Value, 1, 15))) & Space(28) & " F = Faltas: ____  D = Doença: ____", 132, "E", 1)
        supImprimeLinha(glfLinha, "")

        supMontaLinha(glfLinha, "|" & String6(130, "-") & "|", 132, "E", 1)
        supImprimeLinha(glfLinha, "")

        ' The caption widths fix the column positions used for the day rows in
        ' sbbButtonBar_Imprime.
        supMontaLinha(glfLinha, "|Dia/mês|      Entrada     |     Saída        |      Entrada     |      Saída       |    Hora Extra    |F/D|    Responsável        |", 132, "E", 1)
        supImprimeLinha(glfLinha, "")

        supMontaLinha(glfLinha, "|" & String6(130, "-") & "|", 132, "E", 1)
        supImprimeLinha(glfLinha, "")

    End Sub

    ''' <summary>
    ''' Returns the description of a leave motive, or "" when the query fails or finds no row. Val()
    ''' turns the text code into a number, so a non-numeric code becomes 0.
    ''' </summary>
    Private Function ProcuraAfastamento(PAfastamento As String) As String

        Dim snpA As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT 
                DsAfastamento
            FROM MotivoAfastamento
            WHERE cdAfastamento = {0}",
                                            Val(PAfastamento)),
                              0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpA) Then
            Return ""
        End If

        Try
            ' Finally closes the recordset even when a value is returned from inside the Try.
            If snpA.EOF = False Then
                Return snpA.Fields("dsAfastamento").Value
            End If
        Finally
            snpA.Close()

        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Same lookup pattern for absence descriptions: "" on failure or no match, and the recordset
    ''' is closed in Finally.
    ''' </summary>
    Private Function ProcuraAusencia(PAusencia As String) As String

        Dim snpA As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT 
                DsAusencia
            FROM Ausencia
            WHERE cdAusencia = {0}",
                                            Val(PAusencia)),
                                            0, _
                                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CursorTypeConstants.dbOpenSnapshot, glbPlataforma, snpA) Then
            Return ""
        End If

        Try
            If snpA.EOF = False Then
                Return snpA.Fields("DsAusencia").Value
            End If
        Finally
            snpA.Close()

        End Try

        Return ""

    End Function

#End Region

End Class
