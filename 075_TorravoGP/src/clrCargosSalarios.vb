' Produces a printed report of employees grouped by lotação, cargo and salary band for one
' reference month, started from the form's button bar. The print routine reads the selected
' employees. ProcessaFuncionarios copies each one into a temporary work table named at form load,
' taking the salary from the financial header and the band from ProcuraSalarioFaixa. That table is
' then reread in the requested order and walked alongside a cursor over the Lotacao tree.
' Analisar_Quebra_De_Nivel keeps a per-level stack of running totals and Analisar_Quebra_De_Cargo
' handles cargo changes. The class-level fields carry the state shared by these routines, so
' Form_Load must run before printing, and each print run creates the temporary table at its start
' and drops it at its closing labels.
Imports System.Math
Imports Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support
Imports GP.Comum

Imports TORRAVO.GP.GPTypes

Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Public Class clrCargosSalarios
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Selection criteria shared with the selection dialog opened in cmdSeleciona_Click. Its
    ''' organogram, level, cargo-break and ordering options steer both the employee query and the
    ''' report layout. sbbButtonBar_Imprime fills cdOrganograma and inAnalitico itself when no
    ''' organogram was chosen.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    Dim snpLotacao As DAORecordset
    ''' <summary>
    ''' Cursor over the Lotacao rows of the chosen organogram, in code order and limited to the
    ''' header level. It moves forward in step with snpRelatorio, and its current row supplies the
    ''' level and code used for break detection and for indexing locTabNiveis.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset


    Dim SnpCargo As DAORecordset

    ''' <summary>
    ''' Rows of the temporary work table reread in report order. The nested loops in
    ''' sbbButtonBar_Imprime consume it and test EOF after each MoveNext.
    ''' </summary>
    Dim snpRelatorio As DAORecordset
    Dim snpFuncionario As DAORecordset


    Dim snpQuadroLotacao As DAORecordset
    Dim snpCargoTemp As DAORecordset

    ''' <summary>
    ''' Stack of running totals by lotação level. Index 0 is the grand total and index n the open
    ''' lotação at level n. valor1 is the salary sum, valor2 the head count, valor3 the out-of-band
    ''' count and reglidos the rows read.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim locIndNivel As Int16
    Dim LocMascara As String = ""
    ''' <summary>
    ''' These Int16 flags follow the VB6 convention of -1 for true and 0 for false, and are tested
    ''' directly in If statements.
    ''' </summary>
    Dim locImprimeTotal As Int16
    Dim locImprimeCabecalho As Int16
    Dim locImprimeCabecalhoCargo As Int16
    Dim locImprimeCabecalhoPlano As Int16
    Dim locImprimeCabecalhoPadrao As Int16
    Dim locImprimeCabecalhoFaixa As Int16
    ''' <summary>
    ''' Length of the lotação code prefix at the header level. Work rows keep only that many
    ''' characters of the code, and sorting and matching against snpControleQuebra use the same
    ''' prefix. It is zero when no header level is set.
    ''' </summary>
    Dim LocTamanhoMascara As Int16
    Dim locqtFaixa As Double
    Dim locvlFaixa As Double
    Dim locqtPadrao As Double
    Dim locvlPadrao As Double
    Dim locqtPlano As Double
    Dim locvlPlano As Double
    Dim locqtCargo As Double
    Dim locVlCargo As Double
    Dim locQuantidadeForaDeFaixa As Int32
    ''' <summary>
    ''' Untyped reference date, kept as the text "01/" plus month and year. It is the competência
    ''' date for the financial header and the cut-off for the cargo history lookup.
    ''' </summary>
    Dim LocDataReferencia
    Dim locNivelCabecalho As Int16
    Dim locSaltaLinhasCabecalho As Int16
    ''' <summary>
    ''' Name of the temporary table in the work database. It is set once in Form_Load and reused by
    ''' every print run.
    ''' </summary>
    Dim locNomeTabela As String = ""
    Dim locCdCargoAnterior As Int16
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Set by a cargo change when a page break is due. The main print loop emits the form feed and
    ''' then clears it.
    ''' </summary>
    Dim locSaltarDePagina As Int16

    ''' <summary>
    ''' Set when a cargo footer has just been printed, so the next row prints the cargo heading;
    ''' ImprimeNomeCargo clears it.
    ''' </summary>
    Dim locQuebrouCargo As Int16


    ''' <summary>
    ''' Mirrors the classification combo index: 0 sorts cargo by code and 1 by description, whenever
    ''' no other order key comes first.
    ''' </summary>
    Dim locOrdemF As Int16

    Public WithEvents cboClassificacao As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskdtReferencia As SUControls.ISUMask
    Public WithEvents chkImpTtFaixa As SUControls.ISUCheckBox
    Public WithEvents chkImpTtCargo As SUControls.ISUCheckBox
    Public WithEvents optIncluirEmpregados0 As SUControls.ISUOptionButton
    Public WithEvents optIncluirEmpregados1 As SUControls.ISUOptionButton
    Public WithEvents optIncluirEmpregados2 As SUControls.ISUOptionButton

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Prints a cargo footer and may schedule a page break when the cargo code differs from the
    ''' last one seen. Calling it with 0 at the end forces the final break for any nonzero cargo.
    ''' The footer appears only when locVlrTotalCargo is positive. Printing it clears
    ''' locImprimeTotal, so level totals are suppressed until another detail row is accumulated.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Int16)
        Dim wLinha As String
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = -1
                wLinha = ""
                supImprimeLinha(wLinha, "")
                locImprimeTotal = 0
                wLinha = Space(19) & "Total do Cargo "
                supImprimeLinha(wLinha, "<CR>")
                wLinha = (String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0))
                supImprimeLinha(wLinha, "")
            End If


            ' A page break is requested when the current lotação is at or above the page-break
            ' level, or when a new page per cargo is selected, but not right after a page skip,
            ' which would leave an empty page.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = -1
            End If

            ' Remembering the new cargo and restarting its total makes this method react only once
            ' per cargo change.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0

        End If
    End Sub
    ''' <summary>
    ''' Keeps locTabNiveis in step with the lotação the control cursor has moved to. The first call
    ''' seeds levels 0 and 1, and a deeper level pushes one new entry. Otherwise the stack unwinds
    ''' from the top: each entry first adds its totals into its parent, deeper entries are printed
    ''' and cleared, and an entry at the same level is printed and refilled when its code differs.
    ''' Example: with entries 0 to 3 and a new row at level 2 with another code, level 3 is printed,
    ''' then level 2, and locIndNivel ends at 2.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(NivelLido As Int16)
        If locIndNivel = 0 Then
            locIndNivel = 1
            Inicializar_Array_De_Niveis(0, 0)
            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If
        Dim wIndNivel As Int16
        ' Pushing a single level assumes the lotação rows, in code order, descend the tree one
        ' level at a time.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If
        ' Totals roll into the parent before the comparison below, so the parent already includes
        ' this entry's figures even when the loop stops here.
        For wIndNivel = locIndNivel To 0 Step -1
            If wIndNivel > 0 Then
                locTabNiveis(wIndNivel - 1).valor1 = locTabNiveis(wIndNivel - 1).valor1 + locTabNiveis(wIndNivel).valor1
                locTabNiveis(wIndNivel - 1).valor2 = locTabNiveis(wIndNivel - 1).valor2 + locTabNiveis(wIndNivel).valor2
                locTabNiveis(wIndNivel - 1).valor3 = locTabNiveis(wIndNivel - 1).valor3 + locTabNiveis(wIndNivel).valor3
                locTabNiveis(wIndNivel - 1).reglidos = locTabNiveis(wIndNivel - 1).reglidos + locTabNiveis(wIndNivel).reglidos
            End If
            If locTabNiveis(wIndNivel).Nivel = NivelLido Then
                If locTabNiveis(wIndNivel).cdLotacao = snpControleQuebra("cdLotacao").Value Then
                    Exit For
                Else
                    Imprimir_Totais_Por_Nivel(wIndNivel)
                    Inicializar_Array_De_Niveis(wIndNivel, 0)
                    Exit For
                End If
            Else
                ' An entry deeper than the new level belongs to a closed branch, so it is printed
                ' and its identity blanked with ZeraNivel -1.
                Imprimir_Totais_Por_Nivel(wIndNivel)
                Inicializar_Array_De_Niveis(wIndNivel, -1)
            End If
        Next
        ' When the loop runs to completion the For counter ends at -1, so the top index is clamped
        ' to 0.
        locIndNivel = If(wIndNivel < 0, 0, wIndNivel)

    End Sub

    ''' <summary>
    ''' Returns the month and year (mm/yyyy) when the employee's cargo started, or an empty string.
    ''' It reads the first HistoricoCargo row for this matrícula, contract and cargo dated up to the
    ''' reference date. When functions are selected, a MovimentoFuncao period overlapping the
    ''' reference month replaces that value. The function lookup runs only when the history query
    ''' opened.
    ''' </summary>
    Private Function BuscaUltimaAlteracaoCargo(parMatricula, parContrato, ParCargo) As String

        Dim result As String
        Dim snapDtInicio As DAORecordset
        Dim DtInicio As String
        Dim dtFim As String

        DtInicio = ""
        dtFim = ""
        result = ""
        ' The month window runs from day 1 of the reference month to the day before day 1 of the
        ' next month; glbdtRef is used instead when LocDataReferencia is not a date. For a 30-day
        ' month that is day 1 through day 30.
        If IsDate6(LocDataReferencia) Then
            DtInicio = "01/" & Format6(LocDataReferencia, "mm/yyyy", 0, 0)
        Else
            DtInicio = "01/" & Format6(glbdtRef, "mm/yyyy", 0, 0)
        End If
        dtFim = DateAdd6("d", -1, DateAdd6("m", 1, DtInicio))

        If supCreateRecordset("Select * from HistoricoCargo where cdMatricula = " & parMatricula & " and sqContrato = " & parContrato & " and cdCargo = " & ParCargo & " and dtHistorico <= #" & Format6(CDate6(LocDataReferencia), "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clForwardOnly, glbPlataforma, snapDtInicio) Then
            If Not snapDtInicio.EOF Then
                ' The query has no ORDER BY, so the value comes from whichever history row is
                ' returned first.
                result = Format6(snapDtInicio("DtHistorico").Value, "mm/yyyy", 0, 0)


            End If
            snapDtInicio.Close()

            If dadosSelecaoFuncionario.inFuncao Then
                If supCreateRecordset("Select * from MovimentoFuncao where cdMatricula = " & parMatricula & " and sqContrato = " & parContrato & " and (dtInicio <= #" & Format6(dtFim, "mm/dd/yyyy", 0, 0) & "#)" & _
                       "    and (MovimentoFuncao.dtFim >= #" & Format6(DtInicio, "mm/dd/yyyy", 0, 0) & "#)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clForwardOnly, glbPlataforma, snapDtInicio) Then
                    If Not snapDtInicio.EOF Then
                        result = Format6(snapDtInicio("dtInicio").Value, "mm/yyyy", 0, 0)

                    End If
                    snapDtInicio.Close()
                End If
            End If
        End If
        Return result
    End Function
    ''' <summary>
    ''' The chosen order is stored only after the field validates; an invalid entry keeps the
    ''' previous locOrdemF.
    ''' </summary>
    Public Sub cboClassificacao_Leave()

        Try

            If Not supValidaCampo(cboClassificacao) Then Exit Sub

            locOrdemF = cboClassificacao.ListIndex

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Routes extra button-bar events by name. Only "Seleciona" is handled, and errors are shown as
    ''' a translated message rather than through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona" : Call cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Builds and prints the whole report, and the order of steps matters. It loads the structure
    ''' masks, creates the temp table, checks the month, and builds and opens the employee query. A
    ''' one-row trial fill confirms there is data. It then opens the Lotacao control cursor, starts
    ''' the report and fills the table completely. Finally it rereads the table in report order and
    ''' walks it with nested lotação, cargo and band loops. Cleanup closes the recordsets, deletes
    ''' any work copy of Funcionario and drops the temp table.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim wSalarioEstrutura() As String
        Dim SQL As String
        Dim wLinha As String = ""


        Screen6.MousePointer = vbHourglass


        ' wSalarioEstrutura maps each cdEstruturaSalarial to its display mask, so it is sized to
        ' the highest code. When SalarioEstrutura is empty the max is null and only index 0
        ' exists.
        ReDim wSalarioEstrutura(0)

        SQL = "Select max(cdEstruturaSalarial) as maior from SalarioEstrutura"
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clForwardOnly, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            If IsNull(glbSnapShot("maior").Value) Then GoTo NaoDimensiona
            ReDim wSalarioEstrutura(glbSnapShot("maior").Value)

        End If

NaoDimensiona:
        glbSnapShot.Close()

        SQL = "Select * from SalarioEstrutura"
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clForwardOnly, glbPlataforma) Then Exit Sub
        While Not glbSnapShot.EOF
            wSalarioEstrutura(glbSnapShot("cdEstruturaSalarial").Value) = glbSnapShot("dsMascara").Value
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

        If Not CriaTabelaTemp() Then Exit Sub
        ' The chosen month, taken as its first day, may not be later than glbdtRef. Jumping to
        ' FimEtiqueta still drops the temp table.
        If CDate6("01/" & mskdtReferencia.FormattedText) > CDate6(glbdtRef) Then
            supSMsgBox("Período de referência inválido.", vbExclamation)
            GoTo FimEtiqueta
        End If

        ' With no organogram selected, the main one is used and the detailed layout is forced.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            dadosSelecaoFuncionario.inAnalitico = -1
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the deeper of the totalization and page-break levels, since both
        ' need lotação names and totals down to that depth.
        locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        If dadosSelecaoFuncionario.nrNivelSaltoPagina > locNivelCabecalho Then locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina

        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            ' Example: if Monta_Lotacao returns a six-character code for this level, every lotação
            ' is stored and compared by its first six characters.
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        Dim wTabWorkFuncionario As Object = "Funcionario"
        ' A private work copy of Funcionario, named from Timer6, is built when the selection is
        ' not the current month or includes cedência or function data.
        ' subTabWorkFuncionarioSubstituicao later points the query at it, and it is deleted at
        ' NaoExistemDados.
        If CBool(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbdtRef, "mm/yyyy", 0, 0)) Or CBool(dadosSelecaoFuncionario.inCedencia) Or CBool(dadosSelecaoFuncionario.inFuncao) Then
            wTabWorkFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(wTabWorkFuncionario, dadosSelecaoFuncionario, False, False, False)
        End If

        SQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Funcionario.cdEscalaTrabalho, Funcionario.dtAdmissao,"
        SQL = SQL & " Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdFilial, Funcionario.CdLocal, Funcionario.cdCargo, Funcionario.nrSequenciaFaixa, Funcionario.cdGrupoFaixaSalarial,Funcionario.cdEstruturaSalarial "
        ' For organogram codes above 100, the employee's lotação comes from
        ' TMPSELECAOMATRICULAQUEBRA, which GERATMPSELECAOMATRICULAQUEBRA fills and which is
        ' filtered by the current user and session numbers. ProcessaFuncionarios then looks up the
        ' lotação by cdLotacaoQuebra instead of cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            SQL = SQL & ", cdLotacaoQuebra "
        End If
        SQL = SQL & " FROM Funcionario, Pessoa "
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            SQL = SQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If
        SQL = SQL & " where Funcionario.CdPessoa = Pessoa.CdPessoa "
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            Call GERATMPSELECAOMATRICULAQUEBRA(wTabWorkFuncionario, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            SQL = SQL & " and cdMatriculaTMP = cdMatricula"
            SQL = SQL & " and sqContratoTMP = sqContrato"
            SQL = SQL & " and cdUsuario =" & glbCdUsuario
            SQL = SQL & " and nrUsuario =" & glbNrUsuario
        End If

        ' Unless the month's dismissals are wanted, employees whose rescission falls on or before
        ' the day before one month after dtAte are left out. With dtAte on day 1, that cut-off is
        ' the last day of the month.
        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            SQL = SQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        SQL = SQL & funSQLSelecao(wTabWorkFuncionario, dadosSelecaoFuncionario)

        If wTabWorkFuncionario <> "Funcionario" Then
            SQL = subTabWorkFuncionarioSubstituicao(wTabWorkFuncionario, SQL)
        End If

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clForwardOnly, glbPlataforma, snpFuncionario) Then Exit Sub

        If snpFuncionario.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            GoTo NaoExistemDados
        End If

        ' Trial pass: with parTodos 0, ProcessaFuncionarios empties the table and stops after the
        ' first inserted employee. Opening the bare table name next then shows whether any
        ' employee survives the filters before the report is started.
        Call ProcessaFuncionarios(0)

        SQL = locNomeTabela
        If Not supCreateRecordset(SQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.clForwardOnly, glbPlataforma, snpRelatorio) Then Exit Sub
        If snpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            GoTo NaoExistemDados
        End If

        ' The control cursor lists every lotação down to the header level in code order, the same
        ' order used for the work rows, so both can be walked forward together.
        SQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        If locNivelCabecalho > 0 Then
            SQL = SQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If
        SQL = SQL & " order by Lotacao.CdLotacao"

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clForwardOnly, glbPlataforma, snpControleQuebra) Then Exit Sub
        If snpControleQuebra.EOF Then
            snpControleQuebra.Close()
            supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
            GoTo NaoExistemDados
        End If
        Dim vlCabecalho As String

        vlCabecalho = "<@" & glbNomeEmpresa & "@><@" & "Data Ref. " & Format6(LocDataReferencia, "mm/yyyy", 0, 0) & "@>"

        If Not supInicializaRelatorio(93, vlCabecalho, Nothing) Then GoTo NaoExistemDados

        'Popula Tabela de Trabalho
        Call ProcessaFuncionarios(-1)

        ' Cargo and band come first when the cargo break precedes lotação, then the lotação
        ' prefix, then cargo and band when the cargo break follows it. If no key was added, the
        ' combo choice decides. Each fragment ends with a comma so that the employee key closes
        ' the list: the name for "A", otherwise matrícula and contract. Example: lotação-first
        ' order with alphabetical names gives left(cdLotacao, n), CdCargo, cdFaixaSalarial,
        ' nmFuncionario.
        SQL = "Select * from " & locNomeTabela

        SQL = SQL & " ORDER BY "

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            SQL = SQL & "CdCargo, cdFaixaSalarial,"
        End If

        If locNivelCabecalho > 0 Then
            SQL = SQL & " left(cdLotacao, " & LocTamanhoMascara & "), "
        End If

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
            SQL = SQL & "CdCargo, cdFaixaSalarial,"
        End If

        ' Right(SQL, 3) is "BY " only when nothing follows ORDER BY yet.
        If Trim(Right(SQL, 3)) = "BY" Then
            If locOrdemF = 0 Then
                SQL = SQL & "cdCargo, cdFaixaSalarial,"
            Else
                SQL = SQL & "dsCargo, cdCargo, cdFaixaSalarial,"
            End If
        End If


        SQL = SQL & " "
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            SQL = SQL & " nmFuncionario "
        Else
            SQL = SQL & " cdMatricula, sqContrato "
        End If

        If Not supCreateRecordset(SQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.clForwardOnly, glbPlataforma, snpRelatorio) Then Exit Sub

        snpRelatorio.MoveFirst()

        locImprimeCabecalho = 0
        locImprimeCabecalhoCargo = 0
        locImprimeCabecalhoPlano = 0
        locImprimeCabecalhoPadrao = 0
        locImprimeCabecalhoFaixa = 0


        ' The stack is sized to the header level, which also bounds nrNivel in the control cursor.
        ' Level 0 starts as the grand total, and the first Analisar_Quebra_De_Nivel call seeds
        ' levels 0 and 1 from the first lotação.
        locIndNivel = 0
        If locNivelCabecalho > 0 Then
            Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Total Geral"
        locTabNiveis(0).ValAtu = 0
        locTabNiveis(0).reglidos = 0
        locCdCargoAnterior = 0
        locVlrTotalCargo = 0
        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
        End If
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While

            ' In cargo-then-lotação order, each new cargo restarts the lotação sequence. The
            ' control cursor therefore rewinds, and a level-1 break closes the previous cargo's
            ' lotação totals.
            If locCdCargoAnterior <> snpRelatorio("cdCargo").Value Then
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    snpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1)
                End If
            End If


            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If


            ' The control cursor advances until its code prefix matches the row's, raising a level
            ' break for each lotação passed. Without a header level this loop is skipped.
            While Not (Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
            End While

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If

            ' A page break pending from a cargo change is carried out here with a form feed, and
            ' the lotação heading is flagged for reprinting.
            If locNivelCabecalho > 0 Then
                If locSaltarDePagina Then
                    wLinha = Chr6(12S)
                    supImprimeLinha(wLinha, "")
                    glbSaltouPagina = -1
                    locSaltarDePagina = 0
                    locImprimeCabecalho = -1
                End If
            End If

            If glbRelatorioCancelado Then Exit While
            ' After a page skip or a printed total, the lotação names are reprinted, preceded by
            ' the cargo name in cargo-first order. Two blank lines separate them when no page was
            ' skipped.
            If glbSaltouPagina Or locImprimeCabecalho Then
                locImprimeCabecalho = 0
                If glbSaltouPagina = 0 Then
                    wLinha = ""
                    supImprimeLinha(wLinha, "")
                    wLinha = ""
                    supImprimeLinha(wLinha, "")
                End If
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        Call ImprimeNomeLotacoes(locNivelCabecalho)

                    Else
                        Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", snpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
                        Call ImprimeNomeLotacoes(locNivelCabecalho)

                    End If
                Else
                    Call ImprimeNomeLotacoes(locNivelCabecalho)
                End If
            Else
                ' On the same page, a cargo change that printed a cargo footer reprints the cargo
                ' heading.
                If locQuebrouCargo Then
                    Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", snpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
                End If
            End If

            ' Lotação group: it runs while the control cursor's code equals the row's stored
            ' lotação, or over the whole table when there is no header level.
            While snpControleQuebra("cdLotacao").Value = snpRelatorio("cdLotacao").Value Or locNivelCabecalho = 0

                If glbRelatorioCancelado Then Exit While
                glbSQL = "Select * from Cargo where cdCargo = " & snpRelatorio("cdCargo").Value
                ' Cargo group: the Cargo row for the current code is opened here and its code
                ' bounds the next loop. Its heading goes on a fresh page when fewer than 5 lines
                ' remain.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clForwardOnly, glbPlataforma, SnpCargo) Then GoTo FimEtiqueta
                locVlCargo = 0
                locqtCargo = 0
                locImprimeCabecalhoCargo = -1
                If glbSaltouPagina Or glbLinhasRestantes < 5 Then
                    Call ImprimeCabecalho

                Else
                    If locImprimeCabecalho Then
                        Call ImprimeNomeLotacoes(locNivelCabecalho)
                        locImprimeCabecalho = 0
                    End If
                    wLinha = Space(3) & "Cargo: " & Format6(SnpCargo("cdCargo").Value, "0000", 0, 0) & "-" & Mid(SnpCargo("dsCargo").Value, 1, 100)
                    supImprimeLinha(wLinha, "")
                End If

                ' Band group within the cargo; its heading needs at least 3 free lines.
                While (snpControleQuebra("cdLotacao").Value = snpRelatorio("cdLotacao").Value Or locNivelCabecalho = 0) And SnpCargo("cdCargo").Value = CShort(snpRelatorio("cdCargo").Value)
                    If glbRelatorioCancelado Then Exit While
                    locvlFaixa = 0
                    locqtFaixa = 0
                    locImprimeCabecalhoFaixa = -1
                    If glbSaltouPagina Or glbLinhasRestantes < 3 Then
                        Call ImprimeCabecalho
                    Else

                        wLinha = Space(132)
                        ' Rows with no band code get an empty band label. Otherwise the code is
                        ' formatted with the mask of its salary structure.
                        If IsNull(snpRelatorio("cdFaixaSalarial").Value) Or Trim(snpRelatorio("cdFaixaSalarial").Value) = "" Then
                            supMontaLinha(wLinha, "Faixa: ", 7, "E", 12)
                        Else
                            supMontaLinha(wLinha, "Faixa: " & supEditaMascara(snpRelatorio("cdFaixaSalarial").Value, wSalarioEstrutura(snpRelatorio("cdEstruturaSalarial").Value)) & " - " & snpRelatorio("dsFaixaSalarial").Value, 100, "E", 12)
                        End If

                        supImprimeLinha(wLinha, "")
                        ' In the summary layout, the first row's salary stands for the whole band.
                        If Not dadosSelecaoFuncionario.inAnalitico Then
                            wLinha = Space(132)
                            supMontaLinha(wLinha, "Valor Faixa: ", 13, "E", 6)
                            supMontaLinha(wLinha, Format6(snpRelatorio("vlSalario").Value, "#,###,##0.0000", 0, 0), 14, "D", 19)
                            supImprimeLinha(wLinha, "")
                        End If
                    End If

                    ' SQL is reused here to hold the current band code, which bounds the innermost
                    ' loop.
                    SQL = snpRelatorio("cdFaixaSalarial").Value
                    While (snpControleQuebra("cdLotacao").Value = snpRelatorio("cdLotacao").Value Or locNivelCabecalho = 0) And SnpCargo("cdCargo").Value = CShort(snpRelatorio("cdCargo").Value) And SQL = snpRelatorio("cdFaixaSalarial").Value

                        locvlFaixa = locvlFaixa + snpRelatorio("vlSalario").Value
                        locqtFaixa = locqtFaixa + 1

                        If dadosSelecaoFuncionario.inAnalitico Then


                            ' In the detailed layout, each employee line needs 2 free lines;
                            ' otherwise a form feed and a fresh header come first.
                            If glbLinhasRestantes < 2 And Not glbSaltouPagina Then
                                wLinha = Chr6(12S)
                                supImprimeLinha(wLinha, "")
                            End If
                            If glbSaltouPagina Then
                                ImprimeCabecalho()
                            End If

                            wLinha = Space(132)

                            ' Detail columns line up with ImprimeCabecalho: matrícula/contract at
                            ' 1, name at 13, salary at 55, cargo start month at 74 and admission
                            ' date at 97.
                            supMontaLinha(wLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("Sqcontrato").Value, 11, "D", 1)
                            supMontaLinha(wLinha, snpRelatorio("nmFuncionario").Value, 45, "E", 13)
                            supMontaLinha(wLinha, Format6(snpRelatorio("vlSalario").Value, "#,###,##0.0000", 0, 0), 14, "D", 55)

                            supMontaLinha(wLinha, BuscaUltimaAlteracaoCargo(snpRelatorio("cdMatricula").Value, snpRelatorio("Sqcontrato").Value, snpRelatorio("cdCargo").Value), 7, "D", 74)
                            supMontaLinha(wLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 97)

                            supImprimeLinha(wLinha, "")
                        End If

                        ' The row's figures go into the stack entry for the control cursor's
                        ' level, and they reach the parent levels only at a level break.
                        locTabNiveis(snpControleQuebra("nrNivel").Value).valor1 = locTabNiveis(snpControleQuebra("nrNivel").Value).valor1 + snpRelatorio("vlSalario").Value
                        locTabNiveis(snpControleQuebra("nrNivel").Value).valor2 = locTabNiveis(snpControleQuebra("nrNivel").Value).valor2 + 1
                        ' valor3, printed as employees out of band, counts only rows whose band
                        ' code is a single space.
                        If SQL = " " Then
                            locTabNiveis(snpControleQuebra("nrNivel").Value).valor3 = locTabNiveis(snpControleQuebra("nrNivel").Value).valor3 + 1
                        End If

                        locImprimeTotal = -1
                        ' reglidos is bumped after MoveNext, but it is indexed by the control
                        ' cursor, which does not move here.
                        snpRelatorio.MoveNext()
                        locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
                        If snpRelatorio.EOF Then Exit While
                    End While


                    wLinha = Space(132)
                    ' Band and cargo values print only when their checkbox is ticked; head counts
                    ' always print.
                    supMontaLinha(wLinha, If(chkImpTtFaixa.Value, "Total da Faixa:", ""), 16, "E", 3)
                    supMontaLinha(wLinha, If(chkImpTtFaixa.Value, "" & Format6(locvlFaixa, "#,###,##0.0000", 0, 0), ""), 14, "D", 19)

                    supMontaLinha(wLinha, "Quant. Funcionários Faixa:", 26, "E", 34)
                    supMontaLinha(wLinha, Format6(locqtFaixa, "##0", 0, 0), 3, "D", 63)
                    supImprimeLinha(wLinha, "")
                    wLinha = ""
                    supImprimeLinha(wLinha, "")


                    If glbLinhasRestantes < 3 And Not glbSaltouPagina Then
                        wLinha = Chr6(12S)
                        supImprimeLinha(wLinha, "")
                    End If
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If

                    ' Band figures roll into the cargo totals here, which the cargo footer below
                    ' prints.
                    locVlCargo = locVlCargo + locvlFaixa
                    locqtCargo = locqtCargo + locqtFaixa
                    If snpRelatorio.EOF Then Exit While

                End While
                locImprimeCabecalhoPlano = 0

                If glbLinhasRestantes < 3 And Not glbSaltouPagina Then
                    wLinha = Chr6(12S)
                    supImprimeLinha(wLinha, "")
                End If
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                wLinha = Space(132)
                supMontaLinha(wLinha, If(chkImpTtCargo.Value, "Total do Cargo:", ""), 16, "E", 3)
                supMontaLinha(wLinha, If(chkImpTtCargo.Value, "" & Format6(locVlCargo, "#,###,##0.0000", 0, 0), ""), 14, "D", 19)
                supMontaLinha(wLinha, "Quant. Funcionários Cargo:", 26, "E", 34)
                supMontaLinha(wLinha, Format6(locqtCargo, "##0", 0, 0), 3, "D", 63)
                supImprimeLinha(wLinha, "")
                wLinha = ""
                supImprimeLinha(wLinha, "")
                If snpRelatorio.EOF() Then Exit While
            End While
            ' Without a header level, the inner loop has already read to EOF, so the outer loop
            ' ends.
            If locNivelCabecalho = 0 Then Exit While

            locImprimeCabecalhoCargo = 0
            locImprimeCabecalho = -1
            If snpRelatorio.EOF Then Exit While

        End While
        ' Final flush. With a cargo break, the lotação levels are closed, the last cargo footer is
        ' printed by passing cargo 0, and then a level-0 break prints the grand total.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Nivel(1)
            Analisar_Quebra_De_Cargo(0)
            Analisar_Quebra_De_Nivel(0)
        Else
            Analisar_Quebra_De_Nivel(0)
        End If
        supFinalizaRelatorio(Nothing)


' Errors are ignored here because either recordset may not have been opened. ProcessaFuncionarios
' leaves snpLotacao open, so it is closed here.
NaoExistemDados:
        On Error Resume Next
        snpRelatorio.Close()
        snpLotacao.Close()
        If wTabWorkFuncionario <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(wTabWorkFuncionario)
        End If
        On Error GoTo 0

' Reached from the normal end and from the invalid-month check; the temp table is dropped and the
' mouse pointer restored.
FimEtiqueta:
        Call DestroiTabelaTemp()
        Screen6.MousePointer = vbDefault

        Exit Sub

    End Sub
    ''' <summary>
    ''' Resets the inclusion option, returns the order to numeric and unticks both total checkboxes.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Call InicializaObjetos()

            cboClassificacao.ListIndex = 0
            locOrdemF = 0
            chkImpTtCargo.Value = 0
            chkImpTtFaixa.Value = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Sets the dialog's display flags, with inMostraDataDeAte the only one set to "N", then shows
    ''' the dialog with the shared selection object.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            ' The dialog's dtAte month becomes the reference month on screen and in
            ' LocDataReferencia, as day 1 of that month.
            mskdtReferencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            LocDataReferencia = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Returns -1 when the table is created and 0 when creation fails or throws; the caller
    ''' abandons printing on 0. The columns match the values ProcessaFuncionarios inserts.
    ''' </summary>
    Private Function CriaTabelaTemp() As Int16

        CriaTabelaTemp = -1

        Try

            If Not supCreateRecordset( _
               "CREATE TABLE [dbo].[" & locNomeTabela & "] (" _
                    & "[cdLotacao] [varchar] (50) NULL ," _
                    & "[cdCargo] [smallint] NULL ," _
                    & "[dsCargo] [varchar] (30) NULL ," _
                    & "[nrSequenciaFaixa] [int] NULL  ," _
                    & "[cdEstruturaSalarial] [int] NULL  ," _
                    & "[nmFuncionario] [varchar] (50) NULL ," _
                    & "[dtAdmissao] [DATE] NULL ," _
                    & "[cdFaixaSalarial] [varchar] (50) NULL ," _
                    & "[dsFaixaSalarial] [varchar] (50) NULL ," _
                    & "[cdMatricula] [int] NULL ," _
                    & "[sqContrato] [smallint] NULL ," _
                    & "[cdOrganograma] [smallint] NULL ," _
                    & "[vlSalario] [money] NULL ," _
                    & "[vlSalarioFaixa] [money] NULL, " _
                    & "[vlFaixaSalarial] [money] NULL) " _
            , 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.clExecuteSQL, glbPlataforma) Then CriaTabelaTemp = 0

        Catch ex As Exception
            CriaTabelaTemp = 0
        End Try

    End Function
    ''' <summary>
    ''' Drops the temp table; a failure is not reported to the user.
    ''' </summary>
    Private Sub DestroiTabelaTemp()

        If Not supCreateRecordset("Drop Table " & locNomeTabela, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.clExecuteSQL, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The temp table name is "TMP" followed by Timer6() formatted as six digits, fixed for the
    ''' form's lifetime. Combo index 0 or 1 becomes locOrdemF, with numeric order as the default.
    ''' inOrganogramaQuebra stays set on the shared selection object while the form is open and is
    ''' cleared in Form_Unload.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me.Form)
            locNomeTabela = "TMP" & (Format6(Timer6(), "000000", 0, 0))

            Call InicializaObjetos

            dadosSelecaoFuncionario.dtAte = glbdtRef
            LocDataReferencia = "01/" & (Format6(glbdtRef, "mm/yyyy", 0, 0))
            mskdtReferencia.Text = Format6(CDate6(glbdtRef), "mm/yyyy", 0, 0)
            cboClassificacao.AddItem("Numérica", True)
            cboClassificacao.AddItem("Alfabética", True)

            locOrdemF = 0
            cboClassificacao.ListIndex = 0

            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Errors are ignored because SnpCargo exists only after a report has reached a cargo group.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Int16)

        On Error Resume Next

        SnpCargo.Close()

        dadosSelecaoFuncionario.inOrganogramaQuebra = False

    End Sub
    ''' <summary>
    ''' Starts a page with a form feed unless glbSaltouPagina is set. It prints the column titles
    ''' between two 132-dash rules, then the open lotação names, and, inside a cargo group, the
    ''' cargo line. Clearing locSaltaLinhasCabecalho first stops ImprimeNomeLotacoes from adding its
    ''' blank lines.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        Dim wLinha As String
        Dim wTexto As String

        wLinha = ""

        If Not glbSaltouPagina Then
            wTexto = Chr6(12S) : supImprimeLinha(wTexto, "")
        End If

        wTexto = String6(132, "-")
        supImprimeLinha(wTexto, "")

        wLinha = Space(132)
        supMontaLinha(wLinha, " Matr/Contr Nome", 16, "E", 1)
        supMontaLinha(wLinha, "Valor", 12, "D", 55)
        supMontaLinha(wLinha, "Data Início Cargo", 17, "E", 70)
        supMontaLinha(wLinha, "Data Admissão", 13, "E", 95)
        supImprimeLinha(wLinha, "")

        wTexto = String6(132, "-")
        supImprimeLinha(wTexto, "")

        locSaltaLinhasCabecalho = 0

        ImprimeNomeLotacoes(locNivelCabecalho)
        locImprimeCabecalho = 0

        If locImprimeCabecalhoCargo Then
            wTexto = Space(3) & "Cargo: " & Format6(SnpCargo("cdCargo").Value, "0000", 0, 0) & "-" & Mid(SnpCargo("dsCargo").Value, 1, 100)
            supImprimeLinha(wTexto, "")
        End If

    End Sub
    ''' <summary>
    ''' Prints "code - description" with the "&lt;N&gt;" option used for headings, then a blank
    ''' line, and marks the cargo heading as printed. glbSQL serves only as the line buffer.
    ''' </summary>
    Private Sub ImprimeNomeCargo(parCdCargo As Int16, parDsCargo As String)
        Dim wLinha As String
        glbSQL = parCdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")

        wLinha = "" : supImprimeLinha(wLinha, "")

        locQuebrouCargo = 0


    End Sub
    ''' <summary>
    ''' Prints the open stack entries from level 1 to parNivel, each indented by as many spaces as
    ''' its level; a level-2 lotação, for example, starts after two spaces. It does nothing without
    ''' a header level, and adds two blank lines first when a total was just printed.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(parNivel As Int16)
        Dim wNivel As Int16
        Dim wLinha As String
        If locNivelCabecalho = 0 Then
            Exit Sub
        End If


        If locSaltaLinhasCabecalho Then
            wLinha = "" : supImprimeLinha(wLinha, "")
            wLinha = "" : supImprimeLinha(wLinha, "")
        End If
        For wNivel = 1 To parNivel
            glbSQL = String6(locTabNiveis(wNivel).Nivel, " ") & locTabNiveis(wNivel).nome
            supImprimeLinha(glbSQL, "<N>")
        Next

        wLinha = "" : supImprimeLinha(wLinha, "")

        locSaltaLinhasCabecalho = 0

    End Sub
    ''' <summary>
    ''' Prints one level's total line. It skips levels deeper than the totalization level, levels
    ''' with no rows read, and calls made before any detail row since the last cargo footer. With
    ''' fewer than 3 lines left, a form feed and header come first. Afterwards the lotação heading
    ''' is flagged to reprint with spacing.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Int16)

        Dim wLinha As String
        Dim wTexto As String

        wLinha = ""
        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then
            Exit Sub
        End If
        If Not locImprimeTotal Then Exit Sub
        If locTabNiveis(Nivel).reglidos = 0 Then
            Exit Sub
        End If
        If glbLinhasRestantes < 3 And Not glbSaltouPagina Then
            wTexto = Chr6(12S)
            supImprimeLinha(wTexto, "")
            glbSaltouPagina = True
            ImprimeCabecalho()
        End If
        wLinha = Space(132)
        ' The label is padded with dots and cut to 53 characters so that the value column starts
        ' at 55.
        supMontaLinha(wLinha, Left("Total " & locTabNiveis(Nivel).nome & " " & String6(53, "."), 53), 53, "E", 2)
        supMontaLinha(wLinha, Format6(locTabNiveis(Nivel).valor1, "#,###,##0.0000", 0, 0), 14, "D", 55)
        supMontaLinha(wLinha, "Quantidade:", 11, "E", 70)
        supMontaLinha(wLinha, Format6(locTabNiveis(Nivel).valor2, "###0", 0, 0), 4, "D", 81)
        supMontaLinha(wLinha, "Empregados fora de faixa:", 25, "E", 86)
        supMontaLinha(wLinha, Format6(locTabNiveis(Nivel).valor3, "###0", 0, 0), 4, "D", 111)
        supImprimeLinha(wLinha, "")
        locImprimeCabecalho = -1
        locSaltaLinhasCabecalho = -1

    End Sub
    ''' <summary>
    ''' Selects the first inclusion option, the one for which ProcessaFuncionarios applies no salary
    ''' filter.
    ''' </summary>
    Private Sub InicializaObjetos()

        optIncluirEmpregados0.Value = True

    End Sub
    ''' <summary>
    ''' With ZeraNivel nonzero, the entry loses its level, code and name. Otherwise its level
    ''' becomes its index, and its code and name come from the control cursor, or "Geral" for index
    ''' 0. Counters are zeroed in both cases, so a level must be printed before it is reinitialized.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Int16, ZeraNivel As Int16)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel


            If Nivel = 0 Then
                locTabNiveis(Nivel).cdLotacao = ""
                locTabNiveis(Nivel).nome = "Geral"
            Else
                locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
                locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
            End If

        End If
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).valor3 = 0
        locTabNiveis(Nivel).reglidos = 0

    End Sub
    ''' <summary>
    ''' Empties the temp table and inserts one row for each selected employee that has a Lotacao
    ''' match and passes the salary filter. The salary comes from FichaFinanceiraHeader for the
    ''' reference month and the band data from ProcuraSalarioFaixa. With parTodos 0 it stops after
    ''' the first insert; with -1 it processes everyone. A failed insert ends the loop, and a failed
    ''' lookup leaves the method early.
    ''' </summary>
    Private Sub ProcessaFuncionarios(parTodos As Int16)

        Dim cdCargo As Int16, cdFaixaSalarial As String, cdEstruturaSalarial As Int16
        Dim ValorSalario As Decimal
        Dim ValorSalarioFaixa As Decimal
        Dim ValorFaixaSalarial As Decimal
        Dim SnpFichaFinanceira As DAORecordset
        Dim wSQL As String


        wSQL = "Delete from " & locNomeTabela

        Dim cdLotacao As String = ""
        Dim DsFaixaSalarial As String = ""
        cdFaixaSalarial = ""
        If Not supCreateRecordset(wSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.clExecuteSQL, glbPlataforma) Then Exit Sub

        snpFuncionario.MoveFirst()
        Dim i As Int16
        Dim w As Int16
        While Not snpFuncionario.EOF
            wSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            ' The lotação is found by the quebra code for organograms above 100 and by the
            ' employee's local otherwise; an employee with no match is skipped.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                wSQL = wSQL & " and cdLotacao = """ & supDuplicaAspas(snpFuncionario("cdLotacaoQuebra").Value) & """"
            Else
                wSQL = wSQL & " and cdLocal = " & snpFuncionario("cdlocal").Value
            End If
            If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clForwardOnly, glbPlataforma, snpLotacao) Then Exit Sub
            If Not snpLotacao.EOF Then
                ValorSalario = 0
                i = 0
                ValorSalarioFaixa = 0
                wSQL = "Select dsCargo from Cargo"
                wSQL = wSQL & " where cdCargo =" & snpFuncionario("cdCargo").Value
                If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clForwardOnly, glbPlataforma, snpCargoTemp) Then Exit Sub

                cdCargo = snpFuncionario("cdCargo").Value
                i = snpFuncionario("cdGrupoFaixaSalarial").Value
                w = If(IsNull(snpFuncionario("nrSequenciaFaixa").Value), 0, snpFuncionario("nrSequenciaFaixa").Value)
                cdEstruturaSalarial = snpFuncionario("cdEstruturaSalarial").Value
                wSQL = "Select * "
                wSQL = wSQL & " From FichaFinanceiraHeader"
                wSQL = wSQL & " Where cdMatricula = " & snpFuncionario("cdMatricula").Value
                wSQL = wSQL & " and sqContrato = " & snpFuncionario("Sqcontrato").Value
                wSQL = wSQL & " and dtCompetencia = #" & Format6(LocDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
                wSQL = wSQL & " and tpRegistro = 0"
                ' With functions included, tpRegistro 1 rows are unioned in and sorted first, so a
                ' function header for the month takes precedence over the regular one.
                If dadosSelecaoFuncionario.inFuncao = True Then
                    wSQL = wSQL & " Union"
                    wSQL = wSQL & " Select * "
                    wSQL = wSQL & " From FichaFinanceiraHeader"
                    wSQL = wSQL & " Where cdMatricula = " & snpFuncionario("cdMatricula").Value
                    wSQL = wSQL & " and sqContrato = " & snpFuncionario("Sqcontrato").Value
                    wSQL = wSQL & " and dtCompetencia = #" & Format6(LocDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
                    wSQL = wSQL & " and tpRegistro = 1"
                    wSQL = wSQL & " Order by tpRegistro Desc"

                End If
                If Not supConsultaSQL(wSQL, 0, glbDatabaseEmpresaODBC, SnpFichaFinanceira) Then
                    Exit Sub
                End If
                If Not SnpFichaFinanceira.EOF Then
                    ' Null salary fields count as 0, and an employee with no header for the month
                    ' gets 0 for both.
                    If IsNull(SnpFichaFinanceira("vlSalarioFixo").Value) Then
                        ValorSalario = 0
                    Else
                        ValorSalario = SnpFichaFinanceira("vlSalarioFixo").Value
                    End If
                    If IsNull(SnpFichaFinanceira("VlSalarioFaixa").Value) Then
                        ValorSalarioFaixa = 0
                    Else
                        ValorSalarioFaixa = SnpFichaFinanceira("VlSalarioFaixa").Value
                    End If
                Else
                    ValorSalario = 0
                    ValorSalarioFaixa = 0
                End If
                SnpFichaFinanceira.Close()


                ' Option 1 keeps only employees paid by band alone (band salary above 0, fixed
                ' salary 0). Option 2 drops those with no positive fixed salary but a nonzero band
                ' salary. Option 0 keeps everyone. Example: fixed salary null and band salary 2000
                ' is kept by options 0 and 1 and dropped by option 2.
                If optIncluirEmpregados1.Value Then
                    If Not (ValorSalarioFaixa > 0 And ValorSalario = 0) Then
                        GoTo ProximoFuncionario
                    End If
                Else
                    If optIncluirEmpregados2.Value Then
                        If ValorSalario <= 0 Then
                            If ValorSalarioFaixa <> 0 Then
                                GoTo ProximoFuncionario
                            End If
                        End If
                    End If
                End If
                ' A zero fixed salary is replaced by the band salary for the reported value.
                If ValorSalario = 0 Then
                    ValorSalario = ValorSalarioFaixa
                End If
                ' ProcuraSalarioFaixa returns "" when no band applies; otherwise it returns four
                ' parts split on "@", read left to right. Example: "3@X@Y@1500" gives structure 3,
                ' "X" in DsFaixaSalarial, "Y" in cdLotacao and 1500 as the band value. The Mid
                ' calls need at least three separators.
                cdFaixaSalarial = ProcuraSalarioFaixa(cdEstruturaSalarial, i, w, "")
                If cdFaixaSalarial = "" Then
                    ' With no band, the band-code column gets "0", the description column stays
                    ' empty and the band value is 0.
                    DsFaixaSalarial = "0"
                    cdLotacao = ""
                    ValorFaixaSalarial = 0

                Else
                    cdEstruturaSalarial = Mid(cdFaixaSalarial, 1, InStr(cdFaixaSalarial, "@") - 1)
                    cdFaixaSalarial = Mid(cdFaixaSalarial, InStr(cdFaixaSalarial, "@") + 1)
                    DsFaixaSalarial = Mid(cdFaixaSalarial, 1, InStr(cdFaixaSalarial, "@") - 1)
                    cdFaixaSalarial = Mid(cdFaixaSalarial, InStr(cdFaixaSalarial, "@") + 1)
                    cdLotacao = Mid(cdFaixaSalarial, 1, InStr(cdFaixaSalarial, "@") - 1)
                    cdFaixaSalarial = Mid(cdFaixaSalarial, InStr(cdFaixaSalarial, "@") + 1)
                    ValorFaixaSalarial = cdFaixaSalarial
                    cdFaixaSalarial = ""
                End If
                ' In the values list, DsFaixaSalarial fills column cdFaixaSalarial and cdLotacao
                ' fills dsFaixaSalarial, matching the parse above; the cdLotacao column itself
                ' takes the lotação prefix.
                wSQL = "Insert Into " & locNomeTabela & "("

                wSQL = wSQL & "cdLotacao,"
                wSQL = wSQL & "cdCargo,"
                wSQL = wSQL & "dsCargo,"
                wSQL = wSQL & "nrSequenciaFaixa,"
                wSQL = wSQL & "cdEstruturaSalarial,"
                wSQL = wSQL & "cdFaixaSalarial,"
                wSQL = wSQL & "dsFaixaSalarial,"
                wSQL = wSQL & "nmFuncionario,"
                wSQL = wSQL & "dtAdmissao,"
                wSQL = wSQL & "cdMatricula,"
                wSQL = wSQL & "sqContrato,"
                wSQL = wSQL & "cdOrganograma,"
                wSQL = wSQL & "vlSalario,"
                wSQL = wSQL & "vlSalarioFaixa,"
                wSQL = wSQL & "vlFaixaSalarial) values('"

                ' With no header level, every row gets a single space as its lotação, so all rows
                ' form one group.
                If LocTamanhoMascara = 0 Then
                    wSQL = wSQL & " ',"
                Else
                    wSQL = wSQL & Left(snpLotacao("cdLotacao").Value, LocTamanhoMascara) & "',"
                End If


                wSQL = wSQL & snpFuncionario("cdCargo").Value & ","
                ' Text values go in double quotes, with embedded quotes doubled by
                ' supDuplicaAspas; the date uses # delimiters, as in the other queries.
                wSQL = wSQL & """" & supDuplicaAspas(snpCargoTemp("dsCargo").Value) & ""","
                wSQL = wSQL & If(IsNull(snpFuncionario("nrSequenciaFaixa").Value), 0, snpFuncionario("nrSequenciaFaixa").Value) & ","
                wSQL = wSQL & cdEstruturaSalarial & ","
                wSQL = wSQL & """" & supDuplicaAspas(DsFaixaSalarial) & ""","
                wSQL = wSQL & """" & supDuplicaAspas(cdLotacao) & ""","
                wSQL = wSQL & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & ""","
                wSQL = wSQL & "#" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#,"
                wSQL = wSQL & snpFuncionario("cdMatricula").Value & ","
                wSQL = wSQL & snpFuncionario("Sqcontrato").Value & ","
                wSQL = wSQL & snpLotacao("cdOrganograma").Value & ","
                If ValorSalario = 0 Then
                    ValorSalario = ValorSalarioFaixa
                End If
                wSQL = wSQL & supConverteNumeroFormatoAmericano(ValorSalario) & ","
                wSQL = wSQL & supConverteNumeroFormatoAmericano(ValorSalarioFaixa) & ","
                wSQL = wSQL & supConverteNumeroFormatoAmericano(ValorFaixaSalarial) & ")"
                If Not supCreateRecordset(wSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.clExecuteSQL, glbPlataforma) Then
                    Exit While
                End If
                ' Not 0 is -1, so the trial pass leaves after its first insert; Not -1 is 0, so
                ' the full pass continues.
                If Not parTodos Then
                    Exit While
                End If
            End If
' Filtered-out employees jump here and skip the insert.
ProximoFuncionario:
            snpFuncionario.MoveNext()

        End While

    End Sub

End Class
