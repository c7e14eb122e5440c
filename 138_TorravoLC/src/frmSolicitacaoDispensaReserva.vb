' Lets a user pick a licensing process by type, year and number, plus a movement date, and then
' either request a resource reserve (loccdTipo = 1) or waive one (loccdTipo = 2) for its budget
' expense lines. Form_Load picks the mode from glbParametro. AmbienteIntegrado lets another module
' open the form pre-filled. The date and process handlers append one tabDigItemDespesa entry per
' expense, and the unbound trgItemDespesa grid reads and writes that array through Fetch and
' CellValidate. When locIntegradoCP is "S", selections and typed amounts are checked against
' balances read from a separately opened CP database.
Imports LC.Resources
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports [AS].GridPaginada
Imports System.Collections.Generic
Imports [AS].Comum
Imports LC.Comum
Imports LC.Comum.modEnuProcessoLC

''' <summary>
''' Most of the state lives in module fields and shared globals (glbSQL, glbItemSelect,
''' tabDigItemDespesa), so the handlers depend on the fields being filled in order: date, then year,
''' then number.
''' </summary>
Public Class frmSolicitacaoDispensaReserva

    ''' <summary>
    ''' Class-level recordsets. snpSolicitacao is the one msknrProcesso_CarregaOrcamento fills,
    ''' because that function does not declare its own local of the same name.
    ''' </summary>
    Dim snpSolicitacao As DAORecordset
    Dim snpPesquisa As DAORecordset
    Dim snpValor As DAORecordset
    Dim snpFase As DAORecordset
    Dim snpReservaSaldo As DAORecordset

    ''' <summary>
    ''' Current expense row read by both CarregaOrcamento functions. The caller must position it on
    ''' a record before each call. Form_Unload closes it.
    ''' </summary>
    Dim snpXRef As DAORecordset
    ''' <summary>
    ''' Set to -1 by Form_Load and reset to 0 on the first Paint.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Operating mode: 1 requests a reserve, 2 waives one. Almost every branch in the form tests
    ''' it.
    ''' </summary>
    Dim loccdTipo As Short
    ''' <summary>
    ''' Document code picked by CarregaCdTipoDocumento. It is typed Short, so a code text such as
    ''' "003" is stored as the number 3.
    ''' </summary>
    Dim loccdTipoDocumento As Short


    Dim locIndice As Short
    ''' <summary>
    ''' Class-level loop counter used by funRetornaListaOrcamentaria.
    ''' </summary>
    Dim I As Short
    Dim locImprime As Short
    Dim locErro As String
    ''' <summary>
    ''' First character of funCPintegrado for the year of the entered date. "S" turns on the CP
    ''' balance checks, the reserve lookups in MovimentoIntegracaoLCCP and the schedule cleanup in
    ''' Form_Unload.
    ''' </summary>
    Dim locIntegradoCP As String
    ''' <summary>
    ''' Passed as the second argument to supValidaData when the date field is left.
    ''' </summary>
    Dim dtDispensa As String
    Dim locReser As String
    Dim locMSG As String
    ''' <summary>
    ''' In reserve mode this is True only when glbUsaCronograma is on. It decides whether the user
    ''' is asked before previously reserved values are loaded.
    ''' </summary>
    Dim locMostraMensagem As Boolean

    Dim locValorReserva As Decimal
    Dim locNumeroSolicitacao As Integer
    ''' <summary>
    ''' "Virada" or "Processo", derived from glbParametro. "Virada" skips the row loading in
    ''' mskData_Leave and relaxes the zero-value and year rules.
    ''' </summary>
    Dim locChamadaModulo As String
    ''' <summary>
    ''' 200-character print buffer that supMontaLinha fills column by column in the report.
    ''' </summary>
    Dim locLinha As String

    ''' <summary>
    ''' A non-empty value means the form was opened through AmbienteIntegrado. It then locks the key
    ''' fields, and after printing the form is re-shown instead of cleared.
    ''' </summary>
    Dim lofKEY As String
    Dim lofMostraMensagem As Boolean
    Dim lofMostraMensagemGravou As Boolean
    ''' <summary>
    ''' Formatted date of the last accepted date field. It is cleared when no expense rows were
    ''' loaded for that date.
    ''' </summary>
    Dim lofData As String
    ''' <summary>
    ''' Process key copied from the caller's recordset in AmbienteIntegrado. sbbButtonBar_Limpa uses
    ''' it to refill the fields.
    ''' </summary>
    Dim lofdtAnoProcesso As Short
    Dim lofnrProcesso As Double
    Dim lofcdTipoProcesso As Short
    Dim lofnrModalidade As Double
    Dim lofcdTipoModalidade As Short
    Dim lofinRegistroPreco As Boolean
    Dim lofidConcessao As Boolean

    ''' <summary>
    ''' Output flag set by funIntVerSaldoDespesa. When it is True after a check, the row is
    ''' deselected or the edit is cancelled.
    ''' </summary>
    Private glfInSaldoNegativo As Boolean
    ''' <summary>
    ''' Balance returned by the most recent funIntVerSaldoDespesa call. It is compared against the
    ''' row value to decide preselection.
    ''' </summary>
    Private locvlDespesa As Decimal
    Dim glfEmpenho As clsPedidoEmpenho
    ''' <summary>
    ''' Process being worked on. It is created lazily in msknrProcesso_ButtonClick and reset to
    ''' Nothing by sbbButtonBar_Limpa.
    ''' </summary>
    Private glfProcesso As clsProcessoLicitatorio
    ''' <summary>
    ''' Routing data for glfProcesso, filled by InicializaDadosTramite.
    ''' </summary>
    Private Property CodigoRoteiro() As Int16
    Private Property NumeroOrdemTramiteReservaRecurso() As Int16
    Private Property NumeroOrdemTramiteDispensaReserva() As Int16


    ''' <summary>
    ''' Entry point for opening the form from another module with a process already chosen. Params
    ''' are a "|"-separated list of name/value pairs, and parRegistro supplies the process key.
    ''' </summary>
    Public Sub AmbienteIntegrado(ByVal parParametros As String, ByVal parRegistro As DAORecordset)

        On Error GoTo Trata_Erro

        Dim vllinha As String
        Dim n As Short
        Dim itens() As String
  
        lofKEY = ""
        lofMostraMensagemGravou = True

        ' Pairs are read by position: when a token equals "glbParametro" or "KEY", the next token
        ' is its value. For example, "glbParametro|Solicitacao|KEY|abc" sets glbParametro to
        ' "Solicitacao" and lofKEY to "abc". Tokens that match neither name are skipped.
        If Trim(parParametros) <> "" Then

            itens = Split(parParametros, "|")
            For n = 0 To UBound(itens)
                vllinha = itens(n)
                Select Case vllinha
                    Case "glbParametro"
                        glbParametro = itens(n + 1)
                    Case "KEY"
                        lofKEY = itens(n + 1)
                End Select
            Next

        End If

        ' The key fields are copied before Show because Form_Load and sbbButtonBar_Limpa read
        ' them. They must all exist in parRegistro, or the error handler aborts the call.
        lofdtAnoProcesso = parRegistro("DtAnoProcesso").Value
        lofnrProcesso = parRegistro("NrProcesso").Value
        lofcdTipoProcesso = parRegistro("cdTipoProcesso").Value
        lofnrModalidade = parRegistro("nrModalidade").Value
        lofcdTipoModalidade = parRegistro("cdTipoModalidade").Value
        lofinRegistroPreco = parRegistro("inRegistroPreco").Value
        lofidConcessao = parRegistro("idConcessao").Value

        ' The form must be visible before sbbButtonBar_Limpa runs, because Limpa moves focus and
        ' sends TAB keystrokes that only reach a shown form.
        Me.Show(0, Nothing)

        lofData = ""

        ' With lofKEY set, Limpa fills the type, year and number fields and locks them.
        sbbButtonBar_Limpa()

        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Picks the default date for an integrated call. With no process or no dtExpedicao, it uses
    ''' today. Otherwise it takes the latest solicitation date when that date falls in glbExercicio.
    ''' If the process has no solicitations, it takes dtExpedicao when that is later than today.
    ''' </summary>
    Private Sub AmbienteIntegrado_DataSolicitacao()

        Dim snpSolicitacao As VBLibrary.DAORecordset

        If glfProcesso Is Nothing OrElse glfProcesso.dtExpedicao = "" Then
            mskData.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
        Else
            ' The query is ordered by dtSolicitacao DESC, so the first row is the most recent
            ' solicitation of the process.
            If supCreateRecordset(
            "Select S.cdDespesa, S.dtSolicitacao" &
            " From SOLICITACAO S" &
            " INNER JOIN PROCESSODESPESA P" &
            " On (P.dtAnoProcesso = S.dtAnoProcesso" &
            " And P.nrProcesso = S.nrProcesso" &
            " And P.cdTipoProcesso = S.cdTipoProcesso" &
            " And P.cdDespesa = S.cdDespesa" &
            " And P.cdAplicacao = S.cdAplicacao" &
            " And P.cdFonteRecurso = S.cdFonteRecurso" &
            " And P.dtAnoExercicio = S.dtAnoExercicio)" &
            " Where S.dtAnoProcesso = " & lofdtAnoProcesso &
            " And S.nrProcesso = " & lofnrProcesso &
            " And S.cdTipoProcesso = " & lofcdTipoProcesso &
            " order by S.dtSolicitacao DESC", False, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpSolicitacao) Then

                If Not snpSolicitacao.EOF Then
                    ' A latest solicitation from another year leaves the field as it was.
                    If Year(snpSolicitacao("dtSolicitacao").Value) = glbExercicio Then
                        mskData.Text = snpSolicitacao("dtSolicitacao").Value
                    End If
                ElseIf DateDiff("d", Now, glfProcesso.dtExpedicao) > 0 Then
                    mskData.Text = VB6Methods.Format6(glfProcesso.dtExpedicao, "dd/mm/yyyy", 0, 0)
                End If
                snpSolicitacao.Close()

            End If

            ' Falls back to today only when none of the branches above wrote a value.
            If mskData.Text = "" Then
                mskData.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints report 246. It lists every expense of glfProcesso, grouped by exercise, with its
    ''' value, the amount already reserved and the amount left to reserve. It then prints how
    ''' expense codes map across exercises in VIRADAANUALPROCESSO.
    ''' </summary>
    Public Function funImprimeRelatorioReserva() As Boolean

        Dim snpProcessoDespesa As DAORecordset
        Dim snpSolicitacao As DAORecordset


        On Error GoTo Trata_Erro

        funImprimeRelatorioReserva = False

        glbSQL = "SELECT * FROM PROCESSODESPESA "
        glbSQL = glbSQL & " WHERE dtAnoprocesso = " & glfProcesso.DtAnoProcesso
        glbSQL = glbSQL & " And nrProcesso = " & glfProcesso.NrProcesso
        glbSQL = glbSQL & " And cdTipoProcesso = " & glfProcesso.cdTipoProcesso


        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura,
                glbPlataforma, snpProcessoDespesa) = False Then
            Exit Function
        End If

        ' With no expense rows, nothing is printed and the user is told so.
        If snpProcessoDespesa.EOF Then
            snpProcessoDespesa.Close()
            supSMsgBox("Não há dados a serem impressos.", vbInformation + vbOKOnly)
            Exit Function
        End If

        'Inicializa impressão
        If supInicializaRelatorio(246, "<@" & glbPrefeitura.nmMunicipio & "@><@" & VB6Methods.Format6(Now(), "DD/MM/YYYY", 0, 0) & "@>", Nothing) = False Then
            Exit Function
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The first and last rows give the exercise range printed in the title. The cursor is then
        ' moved back to the first row for the loop.
        snpProcessoDespesa.MoveFirst()

        Dim InicioExercicio As Short
        InicioExercicio = snpProcessoDespesa("dtAnoExercicio").Value

        snpProcessoDespesa.MoveLast(0)

        Dim UltimoExercicio As Short
        UltimoExercicio = snpProcessoDespesa("dtAnoExercicio").Value

        snpProcessoDespesa.MoveFirst()

        Dim linha As String
        linha = "Exercício de: " & InicioExercicio & " à " & UltimoExercicio
        supImprimeLinha(linha, "NEGRITO")

        linha = ""
        supImprimeLinha(linha, "")

        linha = "Processo..: " & VB6Methods.Format6(msknrProcesso.Text, "0000000", 0, 0) & "/" & mskdtAnoProcesso.Text
        linha += "        Modalidade: " & glfProcesso.nrModalidade & " - " & glfProcesso.dsModalidade
        supImprimeLinha(linha, "NEGRITO")

        If glfProcesso.EOF Then
            linha = "Objeto....:"
            supImprimeLinha(linha, "VOLTA_INICIO_LINHA")
            glbErro = supWordWrapString(glfProcesso.dsObjeto, 185, 12, True)
        End If

        linha = ""
        supImprimeLinha(linha, "")

        linha = VB6Methods.String6(200, "-")
        supImprimeLinha(linha, "")

        Dim ExercicioAnterior As Short

        ' One line per expense. Its reserved amount comes from the first solicitation that has no
        ' empenho (nrEmpenho = 0) for the same exercise and expense.
        While Not snpProcessoDespesa.EOF

            'Verifica se já existe reserva na solicitação
            glbSQL = "SELECT  vlReservado "
            glbSQL = glbSQL & " FROM Solicitacao WHERE "
            glbSQL = glbSQL & " Solicitacao.dtAnoProcesso=" & glfProcesso.DtAnoProcesso
            glbSQL = glbSQL & " And Solicitacao.nrProcesso=" & glfProcesso.NrProcesso
            glbSQL = glbSQL & " And Solicitacao.cdTipoProcesso=" & glfProcesso.cdTipoProcesso
            glbSQL = glbSQL & " And Solicitacao.nrEmpenho=0"
            glbSQL = glbSQL & " And Solicitacao.dtAnoExercicio = " & snpProcessoDespesa("dtAnoExercicio").Value
            glbSQL = glbSQL & " And Solicitacao.cdDespesa = " & snpProcessoDespesa("cdDespesa").Value
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura,
                glbPlataforma, snpSolicitacao) = False Then
                Exit Function
            End If

            ' ExercicioAnterior starts at 0, so the first row always prints an exercise title and
            ' column header. Each change of exercise prints them again.
            If ExercicioAnterior <> snpProcessoDespesa("dtAnoExercicio").Value Then
                linha = ""
                supImprimeLinha(linha, "")
                linha = "Exercício " & snpProcessoDespesa("dtAnoExercicio").Value
                supImprimeLinha(linha, "NEGRITO")
                subImprimeCabecalho()
                ExercicioAnterior = snpProcessoDespesa("dtAnoExercicio").Value
            End If

            ' After a page break the column header is repeated, so each page has one.
            If glbSaltouPagina = 1 Then
                subImprimeCabecalho()
            End If

            ' Fields are placed into a blank 200-column line by position and alignment. The SP
            ' layout adds an application column at 50 and moves the description to 85, cutting it
            ' to 35 characters. Other layouts allow 50 characters.
            locLinha = VB6Methods.String6(200, " ")
            supMontaLinha(locLinha, snpProcessoDespesa("cdDespesa").Value, 7, "D", 1)
            supMontaLinha(locLinha, Mid(snpProcessoDespesa("cdFonteRecurso").Value & " - " & ProcuraFonteRecurso(snpProcessoDespesa("cdFonteRecurso").Value, snpProcessoDespesa("dtAnoExercicio").Value), 1, 34), 35, "E", 10)
            If glbUF.Value = "SP" Then
                supMontaLinha(locLinha, Mid(snpProcessoDespesa("cdAplicacao").Value & " - " & ProcuraCodigoAplicacao(snpProcessoDespesa("cdAplicacao").Value, snpProcessoDespesa("dtAnoExercicio").Value), 1, 35), 35, "E", 50)
                supMontaLinha(locLinha, Mid(snpProcessoDespesa("dsDespesa").Value, 1, 35), 35, "E", 85)
            Else
                supMontaLinha(locLinha, Mid(snpProcessoDespesa("dsDespesa").Value, 1, 50), 50, "E", 50)
            End If
            supMontaLinha(locLinha, VB6Methods.Format6(snpProcessoDespesa("vlDespesa").Value, "###,###,###,##0.00", 0, 0), 17, "D", 125)

            ' Remaining = vlDespesa - vlReservado. For example, 1,000.00 with 400.00 reserved
            ' prints 400.00 and 600.00. Without a solicitation, 0.00 and the full value are
            ' printed.
            If Not snpSolicitacao.EOF Then
                supMontaLinha(locLinha, VB6Methods.Format6(snpSolicitacao("vlReservado").Value, "###,###,###,##0.00", 0, 0), 15, "D", 145)
                supMontaLinha(locLinha, VB6Methods.Format6(snpProcessoDespesa("vlDespesa").Value - snpSolicitacao("vlReservado").Value, "###,###,###,##0.00", 0, 0), 16, "D", 165)
            Else
                supMontaLinha(locLinha, VB6Methods.Format6(0, "###,###,###,##0.00", 0, 0), 15, "D", 145)
                supMontaLinha(locLinha, VB6Methods.Format6(snpProcessoDespesa("vlDespesa").Value, "###,###,###,##0.00", 0, 0), 15, "D", 165)
            End If
            supImprimeLinha(locLinha, "")
            ' A cancelled report stops the loop, but the recordsets are still closed and the
            ' report is finalized below.
            If glbRelatorioCancelado = True Then
                Exit While
            End If

            snpProcessoDespesa.MoveNext()
        End While

        snpProcessoDespesa.Close()
        snpSolicitacao.Close()

        linha = ""
        supImprimeLinha(linha, "")

        linha = VB6Methods.String6(200, "-")
        supImprimeLinha(linha, "")

        'Imprime Valores a reservar
        linha = ""
        supImprimeLinha(linha, "")

        linha = "Relacionamento da Despesa"
        supImprimeLinha(linha, "NEGRITO")

        ExercicioAnterior = 0

        ' The second section lists each previous-year expense code next to the new one, ordered by
        ' previous exercise. An exercise title is printed whenever that exercise changes.
        glbSQL = "SELECT distinct dtAnoExercicioAnterior, cdDespesaAnterior, dtAnoExercicioNovo, cdDespesaNova  FROM VIRADAANUALPROCESSO "
        glbSQL = glbSQL & " WHERE dtAnoprocesso = " & glfProcesso.DtAnoProcesso
        glbSQL = glbSQL & " And nrProcesso = " & glfProcesso.NrProcesso
        glbSQL = glbSQL & " And cdTipoProcesso = " & glfProcesso.cdTipoProcesso
        glbSQL += " ORDER BY dtAnoExercicioAnterior"


        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura,
                glbPlataforma, snpProcessoDespesa) = False Then
            Exit Function
        End If

        If Not snpProcessoDespesa.EOF Then
            While Not snpProcessoDespesa.EOF

                If ExercicioAnterior <> snpProcessoDespesa("dtAnoExercicioAnterior").Value Then

                    linha = ""
                    supImprimeLinha(linha, "")
                    linha = "Exercício " & snpProcessoDespesa("dtAnoExercicioAnterior").Value & "             Exercício " & snpProcessoDespesa("dtAnoExercicioNovo").Value
                    supImprimeLinha(linha, "NEGRITO")

                End If

                linha = snpProcessoDespesa("cdDespesaAnterior").Value & "              =>       " & snpProcessoDespesa("cdDespesaNova").Value
                supImprimeLinha(linha, "")

                ExercicioAnterior = snpProcessoDespesa("dtAnoExercicioAnterior").Value

                snpProcessoDespesa.MoveNext()
            End While
        Else
            linha = "Não existem despesas relacionadas!"
            supImprimeLinha(linha, "")
        End If

        snpProcessoDespesa.Close()

        supFinalizaRelatorio(Nothing)
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        fraTipoImpressao.Visible = False

        Exit Function

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function
    End Function

    ''' <summary>
    ''' Column titles for the expense section. The SP variant includes the Aplicação column,
    ''' matching the extra field placed at column 50 in the report loop.
    ''' </summary>
    Private Sub subImprimeCabecalho()

        If glbUF.Value = "SP" Then
            locLinha = "Despesa  Fonte                                   Aplicação                          Descrição da Categoria                  Valor no Processo   Valor Reservado     Valor a Reservar"
        Else
            locLinha = "Despesa  Fonte                                   Descrição da Categoria                                                     Valor no Processo   Valor Reservado     Valor a Reservar"
        End If

        supImprimeLinha(locLinha, "<N>")

    End Sub

    ''' <summary>
    ''' Only for UF "SP": when the integration parameters have idIntegracao = 2, it flags the global
    ''' integration, opens the CP database and returns False if CP's nrVersao is below the minimum
    ''' in the code. Any other UF returns True without querying.
    ''' </summary>
    Public Function funVerificaVersaoCP() As Boolean

        Dim rdsIntegracaoLCxCP As DAORecordset
        Dim snpCP As DAORecordset

        On Error GoTo Trata_Erro

        funVerificaVersaoCP = False

        If glbUF.Value = "SP" Then

            glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
            glbSQL = glbSQL & " WHERE dtAnoExercicio = 2009"

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura,
                glbPlataforma, rdsIntegracaoLCxCP) = False Then
                Exit Function
            End If

            If rdsIntegracaoLCxCP.RecordCount > 0 AndAlso rdsIntegracaoLCxCP("idIntegracao").Value = 2 Then
                glbinIntegradoCP = True
                glbdsCaminhoCP = rdsIntegracaoLCxCP("dsCaminho").Value

                ' The INI path is dsCaminho plus "CPCETIL.INI", with a backslash inserted only
                ' when dsCaminho does not already end with one.
                If supAbreBancoDadosODBC(glbdsCaminhoCP & If(Strings.Right(glbdsCaminhoCP, 1) = "\", "", "\") & "CPCETIL.INI", "ODBC32", glbDataBaseCPODBC) = False Then
                    Exit Function
                End If

                glbSQL = "SELECT * FROM Parametros"

                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Somente_Leitura,
                    glbPlataformaCP, snpCP) = False Then
                    Exit Function
                End If

                ' When the version is too old, both recordsets are closed before exiting, and the
                ' function keeps its initial False.
                If snpCP("nrVersao").Value < 5080500 Then
                    glbSQL = "Não é permitida a realização da reserva de recurso para o exercício 2009."
                    glbSQL = glbSQL & Chr(13) & String.Format("É necessário que o {0} seja atualizado para a versão 508.05.00.", "GARMETIX CP")
                    supSMsgBox(glbSQL, vbExclamation + vbOKOnly)
                    snpCP.Close()
                    rdsIntegracaoLCxCP.Close()
                    Exit Function
                End If

                snpCP.Close()
            End If

            rdsIntegracaoLCxCP.Close()

        End If

        funVerificaVersaoCP = True

        Exit Function

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function

    End Function

    ''' <summary>
    ''' Once a type is chosen and valid, the document code is recomputed from the type and the
    ''' current mode.
    ''' </summary>
    Private Sub cboTipoProcesso_Leave() Handles cboTipoProcesso.Leave
        Try
            If Not supValidaCampo(cboTipoProcesso) Then Exit Sub
            If Not supCampoPreenchido(cboTipoProcesso) Then Exit Sub
            CarregaCdTipoDocumento()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the process type and mode to a document code. The first matching type check wins.
    ''' Reserve mode gets a code per type. Waiver mode gets a code of its own for the three dispensa
    ''' and inexigibilidade types, and "074" for all the others. If no type matches,
    ''' loccdTipoDocumento keeps its previous value.
    ''' </summary>
    Private Sub CarregaCdTipoDocumento()
        If (clsTipoProcessoService.IsDispensaLimite(cboTipoProcesso)) Then
            If (loccdTipo = 1) Then 'Reserva de Recurso
                loccdTipoDocumento = "003"
            Else
                loccdTipoDocumento = "006"
            End If
            Exit Sub
        End If

        If (clsTipoProcessoService.IsDispensaJustificativa(cboTipoProcesso)) Then
            If (loccdTipo = 1) Then 'Reserva de Recurso
                loccdTipoDocumento = "012"
            Else
                loccdTipoDocumento = "015"
            End If
            Exit Sub
        End If

        If (clsTipoProcessoService.IsInexigibilidade(cboTipoProcesso)) Then
            If (loccdTipo = 1) Then 'Reserva de Recurso
                loccdTipoDocumento = "020"
            Else
                loccdTipoDocumento = "023"
            End If
            Exit Sub
        End If

        If (clsTipoProcessoService.IsConcorrencia(cboTipoProcesso)) Then
            If (loccdTipo = 1) Then 'Reserva de Recurso
                loccdTipoDocumento = "028"
            Else
                loccdTipoDocumento = "074"
            End If
            Exit Sub
        End If

        If (clsTipoProcessoService.IsTomadaPreco(cboTipoProcesso)) Then
            If (loccdTipo = 1) Then 'Reserva de Recurso
                loccdTipoDocumento = "034"
            Else
                loccdTipoDocumento = "074"
            End If
            Exit Sub
        End If

        If (clsTipoProcessoService.IsConvite(cboTipoProcesso)) Then
            If (loccdTipo = 1) Then 'Reserva de Recurso
                loccdTipoDocumento = "040"
            Else
                loccdTipoDocumento = "074"
            End If
            Exit Sub
        End If

        If (clsTipoProcessoService.IsConcurso(cboTipoProcesso)) Then
            If (loccdTipo = 1) Then 'Reserva de Recurso
                loccdTipoDocumento = "047"
            Else
                loccdTipoDocumento = "074"
            End If
            Exit Sub
        End If

        If (clsTipoProcessoService.IsPregao(cboTipoProcesso)) Then
            If (loccdTipo = 1) Then 'Reserva de Recurso
                loccdTipoDocumento = "126"
            Else
                loccdTipoDocumento = "074"
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Closes the print choice frame and resets the whole form.
    ''' </summary>
    Private Sub cmdCancelar_Click() Handles cmdCancelar.Click

        Try
            fraTipoImpressao.Visible = False
            sbbButtonBar_Limpa()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Before the disbursement schedule opens, every selected row must have a non-zero reserve
    ''' value. When the selection column is visible, at least one row must be selected.
    ''' </summary>
    Private Sub cmdCronogramaDesembolso_Click() Handles cmdCronogramaDesembolso.Click
        Try

            Dim idCronogramaValorPreenchida As Boolean
            idCronogramaValorPreenchida = False

            ' The array is 1-based: index 0 is the placeholder left by ReDim tabDigItemDespesa(0),
            ' and rows are appended after it.
            For locIndice = 1 To UBound(tabDigItemDespesa)
                If tabDigItemDespesa(locIndice).inselecionado Then
                    idCronogramaValorPreenchida = True
                    If tabDigItemDespesa(locIndice).vlDespesa = 0 Then
                        supSMsgBox("Não foi informado o valor a ser reservado para a despesa " & tabDigItemDespesa(locIndice).cdDespesa & ", não sendo possível realizar a digitação do Cronograma de Desembolso.", vbExclamation + vbOKOnly)
                        Exit Sub
                    End If
                End If
            Next

            If trgItemDespesa.ColumnVisible(1) AndAlso Not idCronogramaValorPreenchida Then
                supSMsgBox("Deverá ser selecionado ao menos uma despesa, não sendo possível realizar a digitação do Cronograma de Desembolso.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' glbdtMovimento and glbReserva are globals that the schedule form reads. They must be
            ' set before ChamaFormulario.
            glbdtMovimento = mskData.Text

            glbReserva = True

            Dim x As New frmCronograma
            x.ChamaFormulario(Me.glfProcesso.cdTipoProcesso, Me.glfProcesso.cdTipoModalidade, Me.glfProcesso.NrProcesso, Me.glfProcesso.DtAnoProcesso, CDate(mskData.Text), True, Me, sbbButtonBar.Menu, True, True, False)

            supVoltaCampo(sbbButtonBar)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Sub

    ''' <summary>
    ''' Confirms the print choice. Option 0 prints the formatted reserve document, and any other
    ''' option prints the tabular report. An integrated call re-shows the form afterwards, and a
    ''' standalone one clears it.
    ''' </summary>
    Private Sub cmdOK_Click() Handles cmdOK.Click
        Try
            ' Botao OK
            If optTipoImpressao(0).Value = True Then
                fraTipoImpressao.Visible = False
                clsImpressaoDocumentoFormatadoReservaRecurso.ImprimeReservaRecurso(Me, If(Me.loccdTipo = 1, modEnuInscon.enumReservaRecurso_Acao.SolicitarReserva, modEnuInscon.enumReservaRecurso_Acao.DispensarReserva), glfProcesso, mskData.Text)
            Else
                fraTipoImpressao.Visible = False
                funImprimeRelatorioReserva()
            End If

            If lofKEY = "" Then
                sbbButtonBar_Limpa()
            Else
                subReexibeForm(Me)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup of existing solicitation dates for the selected process type, narrowed by
    ''' year and number when those fields are filled. The chosen date is written back, and a TAB is
    ''' sent so mskData_Leave validates it and loads the rows.
    ''' </summary>
    Private Sub mskData_ButtonClick() Handles mskData.ButtonClick
        Try

            glbTituloConsulta = "Consulta Data"
            glbNomeTabela = "SOLICITACAO"
            glbRetorno = "dtSolicitacao"
            glbCampo = "cdDespesa dtSolicitacao"
            glbNomeColunas = "[Despesa] [Data Solicitação]"
            glbTamanhoColunas = ""


            glbSQL = "Select S.cdDespesa, S.dtSolicitacao"
            glbSQL += " From SOLICITACAO S"
            glbSQL += " INNER JOIN PROCESSODESPESA P"
            glbSQL += " ON (P.dtAnoProcesso = S.dtAnoProcesso"
            glbSQL += " And P.nrProcesso = S.nrProcesso"
            glbSQL += " And P.cdTipoProcesso = S.cdTipoProcesso"
            glbSQL += " And P.cdDespesa = S.cdDespesa"
            glbSQL += " And P.cdAplicacao = S.cdAplicacao"
            glbSQL += " And P.cdFonteRecurso = S.cdFonteRecurso"
            glbSQL += " And P.dtAnoExercicio = S.dtAnoExercicio)"

            glbSQL += " Where S.cdTipoProcesso = " & clsTipoProcessoService.ItemSelecionado(cboTipoProcesso).CodigoTipoProcesso

            If mskdtAnoProcesso.Text <> "" Then glbSQL += " And S.dtAnoProcesso = " & Val(mskdtAnoProcesso.Text)

            If msknrProcesso.Text <> "" Then glbSQL += " And S.nrProcesso = " & Val(msknrProcesso.Text)

            ' For platform 1 glbConnect is blank. Otherwise the lookup uses the ODBC connection
            ' string.
            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
            If glbItemSelect <> "" Then
                supVoltaCampo(mskData)
                mskData.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskData)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Process-number lookup filtered by type, year, modality and the price-registry flag. After a
    ''' selection, or with a number already typed, it rejects processes that have an extra-budget
    ''' account or no linked budget expense.
    ''' </summary>
    Private Sub msknrProcesso_ButtonClick() Handles msknrProcesso.ButtonClick

        Try

            If Not supCampoPreenchido(mskdtAnoProcesso) Then Exit Sub


            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            glbTituloConsulta = "Número do Processo"
            glbNomeTabela = "ProcessoLicitatorio"
            glbCampo = "dtAnoProcesso nrProcesso daObjeto"
            glbNomeColunas = "[Ano] [Número] [Objeto]"
            glbTamanhoColunas = "[06] [10] [100]"
            glbRetorno = "dtAnoProcesso nrProcesso"


            glbSQL = "Select cast(dtAnoProcesso as varchar(4)) as dtAnoProcesso,nrProcesso,daObjeto "
            glbSQL += " from ProcessoLicitatorio "
            glbSQL += " where ProcessoLicitatorio.cdTipoProcesso = " & clsTipoProcessoService.ItemSelecionado(cboTipoProcesso).CodigoTipoProcesso
            glbSQL += " And ProcessoLicitatorio.dtAnoProcesso = " & Val(mskdtAnoProcesso.Text)
            glbSQL += " And ProcessoLicitatorio.cdTipoModalidade = " & clsTipoProcessoService.ItemSelecionado(cboTipoProcesso).CodigoTipoModalidade

            ' inRegistroPreco is compared with -1 or 0 according to lofinRegistroPreco.
            If lofinRegistroPreco = True Then
                glbSQL += " And ProcessoLicitatorio.inRegistroPreco = -1"
            Else
                glbSQL += " And ProcessoLicitatorio.inRegistroPreco = 0"
            End If

            glbSQL += " And daObjeto @ "
            glbSQL += " order by dtAnoProcesso, nrProcesso desc"

            If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 9000
            End If
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            ' glbItemSelect holds the returned columns joined by "@". For a four-digit year the
            ' first "@" is at position 5, so K = 4, the year is taken from the first four
            ' characters, posicao becomes 6, and the number is the rest of the text.
            If glbItemSelect <> "" Then
                Dim posicao, K As Short
                posicao = 1
                K = InStr(posicao, glbItemSelect, "@", CompareMethod.Text) - 1
                mskdtAnoProcesso.Text = Mid(glbItemSelect, posicao, K)
                posicao = posicao + (K + 1)

                K = InStr(posicao, glbItemSelect, "@", CompareMethod.Text) - posicao
                msknrProcesso.Text = Mid(glbItemSelect, posicao)

                glbItemSelect = VB6VariantMethods.Null6

                SendKeys("{TAB}", False)
            End If

            ' Processes with an extra-budget account are cleared and refused here, because their
            ' reserve is moved directly in CP.
            If Val(msknrProcesso.Text) > 0 AndAlso funTemProcessoExtraOrcamentario(msknrProcesso.Text, mskdtAnoProcesso.Text) Then
                supSMsgBox("O processo nº " & msknrProcesso.Text & "/" & mskdtAnoProcesso.Text & String.Format(" possui Conta Extraorçamentária, desta forma a movimentação da reserva do recurso Extra-Orçamentário deverá ser realizada diretamente no {0}.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                supLimpaForm(Me)
                supVoltaCampo(mskData)
                Exit Sub
            End If

            ' glfProcesso is created only when none exists, so a process already loaded is kept.
            If Val(msknrProcesso.Text) > 0 AndAlso Me.glfProcesso Is Nothing Then
                Me.glfProcesso = New clsProcessoLicitatorio With {.DtAnoProcesso = mskdtAnoProcesso.Text, .NrProcesso = msknrProcesso.Text, .cdTipoProcesso = clsTipoProcessoService.ItemSelecionado(cboTipoProcesso).CodigoTipoProcesso}
                Me.glfProcesso.InicializaContainer()
            End If

            If Val(msknrProcesso.Text) > 0 AndAlso glfProcesso IsNot Nothing Then
                ' A process with no budget expense cannot receive a reserve, so the form is
                ' cleared.
                If glfProcesso.ProcessoDespesas.ProcessoDespesa.Count = 0 Then
                    supSMsgBox("O processo nº " & msknrProcesso.Text & "/" & mskdtAnoProcesso.Text & " não possui despesa orçamentária vinculada ao mesmo, desta forma não será possível realizar a solicitação de reserva de recurso para este processo.", vbExclamation + vbOKOnly)
                    supLimpaForm(Me)
                    supVoltaCampo(mskData)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Requires year, number and a valid date. Reserve mode shows the frame where the user picks
    ''' which print to produce. Waiver mode prints the formatted waiver document at once and
    ''' re-shows the form.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Try
            If Not supCampoPreenchido(mskdtAnoProcesso) Then Exit Sub

            If Not supCampoPreenchido(msknrProcesso) Then Exit Sub

            If Not supValidaData(mskData, VB6SpecialMethods.ByVal6(VB6VariantMethods.Null6)) Then Exit Sub


            If loccdTipo = 1 Then    'Reserva de Recurso
                fraTipoImpressao.Visible = True
                supVoltaCampo(optTipoImpressao(0))
            Else
                clsImpressaoDocumentoFormatadoReservaRecurso.ImprimeReservaRecurso(Me, If(Me.loccdTipo = 1, modEnuInscon.enumReservaRecurso_Acao.SolicitarReserva, modEnuInscon.enumReservaRecurso_Acao.DispensarReserva), Me.glfProcesso, mskData.Text)
                subReexibeForm(Me)
            End If

            Exit Sub

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the full process. If it is homologated, the user is told that reserves or waivers must
    ''' be made in the contract instrument, and the function returns True. cdTipoProcesso 4 selects
    ''' the "Homologação" wording, and pAcao selects the reserve or waiver wording.
    ''' </summary>
    Private Function _processoEstaHomologado(ByVal pAnoProcesso As Short, ByVal pTipoProcesso As Short, ByVal pNumeroProcesso As Integer, ByVal pAcao As enumAcao) As Boolean

        Dim processo As clsProcessoLicitatorio = New clsProcessoLicitatorio()
        processo.InicializaContainer(pAnoProcesso, pNumeroProcesso, pTipoProcesso, True)

        If processo.IsProcessoHomologado Then
            Dim mensagem As String = "O Processo " & msknrProcesso.Text & "/" & mskdtAnoProcesso.Text & " possui a fase de " & If(processo.cdTipoProcesso = 4, "Homologação.", "Deliberação Superior.")
            mensagem = mensagem & vbNewLine & vbNewLine & If(pAcao = enumAcao.ReservarSaldo, "As Reservas de Recursos ", "As Dispensas da Reserva de Recurso ") & "deverão ser realizadas em Instrumento Contratual/" & If(pAcao = enumAcao.ReservarSaldo, "Reserva de Recurso", "Dispensa da Reserva") & "."
            supSMsgBox(mensagem, vbExclamation + vbOKOnly)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Resets the form to its empty state. When lofKEY is set, it then refills type, year and
    ''' number from the lof* fields and locks them.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo Trata_Erro

        glfProcesso = Nothing
        mskdtAnoProcesso.Text = ""
        msknrProcesso.Text = ""
        mskdtAnoProcesso.Enabled = True
        msknrProcesso.Enabled = True
        locReser = ""

        cboTipoProcesso.Enabled = True
        lbltpprocesso.Enabled = True
        ' Pending messages are processed before the combo index changes, so the enabled state set
        ' above is applied first.
        VB6Methods.DoEvents6()
        cboTipoProcesso.ListIndex = 0

        ' Save and Print stay off until loading rows turns them on again.
        sbbButtonBar.set_ButtonEnabled("Grava", False)
        sbbButtonBar.set_ButtonEnabled("Imprime", False)

        trgItemDespesa.Rows = 0
        trgItemDespesa.ColumnVisible(1) = False
        If loccdTipo = 1 Then ' Reserva de Recurso
            trgItemDespesa.Enabled = True
            trgItemDespesa.Editable = True
            trgItemDespesa.ColumnEditable(10) = True
            cmdCronogramaDesembolso.Enabled = False
        End If

        ' The expense array is reduced to its index-0 placeholder, so the rows appended later are
        ' numbered from 1 and match the grid's Rows = UBound.
        ReDim tabDigItemDespesa(0)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supVoltaCampo(cboTipoProcesso)
        mskData.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)

        If lofKEY <> "" Then
            ' Each TAB moves focus to the next field, so the Leave handlers for the date, the year
            ' and the number fire in that order while the values are written.
            Call clsTipoProcessoService.SelecionaOpcao(cboTipoProcesso, lofcdTipoProcesso, lofcdTipoModalidade)
            supSelecionaCampo(mskData)
            SendKeys("{TAB}", False)
            mskdtAnoProcesso.Text = lofdtAnoProcesso
            SendKeys("{TAB}", False)
            msknrProcesso.Text = lofnrProcesso
            SendKeys("{TAB}", False)
            ' The integrated default date is computed after the key fields are set, because it
            ' queries by lofdtAnoProcesso, lofnrProcesso and lofcdTipoProcesso.
            AmbienteIntegrado_DataSolicitacao()
            cboTipoProcesso.Enabled = False
            lbltpprocesso.Enabled = False

            mskdtAnoProcesso.Enabled = False
            msknrProcesso.Enabled = False
        End If


        If mskData.Text = "" Then
            mskData.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
        End If

        lofMostraMensagem = True

        supVoltaCampo(mskData)


        Exit Sub

Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Chooses the mode: glbParametro "Solicitacao" gives reserve mode (1), and any other value
    ''' gives waiver mode (2), which relabels column 10 and makes the grid read-only. It also hides
    ''' the aplicação column when Audesp is off and applies the fonte and aplicação masks.
    ''' </summary>
    Private Sub Form_Load()

        Try

            lofMostraMensagem = True
            lofMostraMensagemGravou = True
            glfProcesso = Nothing

            If glbParametro = "Dispensa - Virada" Then
                locChamadaModulo = "Virada"
            ElseIf glbParametro = "Dispensa - Processo" Then
                locChamadaModulo = "Processo"
            End If

            trgItemDespesa.ColumnVisible(1) = False

            If glbParametro = "Solicitacao" Then ' Reserva de recurso
                loccdTipo = 1 ' Reserva de recurso
                Me.HelpContextID = 104113000
                Me.Caption = "Reserva de Recurso"
                sbbButtonBar.set_ButtonEnabled("Grava", True)
                If glbUsaCronograma Then
                    cmdCronogramaDesembolso.Visible = True
                    cmdCronogramaDesembolso.Enabled = True
                    locMostraMensagem = True
                Else
                    ' Without the disbursement schedule, the form is shortened, and the user is
                    ' not asked before earlier reserve values are loaded.
                    Me.Height = 5280
                    locMostraMensagem = False
                End If
            Else
                loccdTipo = 2
                Me.HelpContextID = 517000000
                Me.Caption = "Dispensa de Reserva"
                trgItemDespesa.Visible = True
                trgItemDespesa.Enabled = True
                sbbButtonBar.set_ButtonEnabled("Grava", True)
                trgItemDespesa.ColumnName(10) = "Valor Reservado"
                trgItemDespesa.Editable = False
            End If

            If Not (glbUsaAudesp) Then
                trgItemDespesa.ColumnVisible(7) = False
            End If

            'CarregarCombos
            Call clsTipoProcessoService.CarregaCombo(cboTipoProcesso, enuTipoListagemTipoProcesso.TipoProcessoAgrupadosPorDetalhe, "Todos")

            trgItemDespesa.ColumnMask(6) = glbMascaraFonteRecurso
            trgItemDespesa.ColumnMask(7) = glbMascaraAplicacao

            Call subInicializaForm(Me)

            locPrimeiraVez = -1

            supCentralizaForm(Me)

            Exit Sub

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    Private Sub Form_Paint()

        Try

            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0

            End If

            Exit Sub

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' In reserve mode with CP integration and the schedule enabled, the process's disbursement
    ''' schedule is deleted when the process has no solicitation with inStatus = 1. Errors in the
    ''' cleanup that follows are ignored.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Dim snpCronogramaDesembolso As DAORecordset
        Dim snpSolicitacao As DAORecordset


        Me.Hide()

        On Error GoTo Trata_Erro

        If loccdTipo = 1 And locIntegradoCP = "S" Then
            If glbUsaCronograma Then
                Dim ExcluiCronograma As Boolean
                ExcluiCronograma = True
                Dim TemEmpenho As Boolean
                TemEmpenho = False

                glbSQL = "Select dtAnoProcesso FROM CRONOGRAMADESEMBOLSO "
                glbSQL = glbSQL & " WHERE dtAnoProcesso = " & Val(mskdtAnoProcesso.Text)
                glbSQL = glbSQL & " And nrProcesso = " & Val(msknrProcesso.Text)
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpCronogramaDesembolso) = False Then Exit Sub
                If Not snpCronogramaDesembolso.EOF Then
                    ExcluiCronograma = True
                End If
                snpCronogramaDesembolso.Close()

                glbSQL = "Select dtAnoProcesso FROM Solicitacao"
                glbSQL = glbSQL & " WHERE dtAnoProcesso = " & Val(mskdtAnoProcesso.Text)
                glbSQL = glbSQL & " And nrProcesso = " & Val(msknrProcesso.Text)
                glbSQL += " And inStatus = 1"
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpSolicitacao) = False Then Exit Sub
                If Not snpSolicitacao.EOF Then
                    TemEmpenho = True
                End If
                snpSolicitacao.Close()

                If TemEmpenho = False And ExcluiCronograma = True Then
                    'Exclui o cronograma de desembolso
                    If Not LCCRONO.funExcluiCronograma("", mskdtAnoProcesso.Text, msknrProcesso.Text, clsTipoProcessoService.ItemSelecionado(cboTipoProcesso).CodigoTipoProcesso, 0, 0, 0, 0, 0, 1, 0, Year(CDate(mskData.Text))) Then Exit Sub
                End If
            End If
        End If

        ' From here on errors are ignored, so closing a recordset that was never opened does not
        ' stop the unload.
        On Error Resume Next

        VB6Methods.DoEvents6()

        snpXRef.Close()

        glfEmpenho = Nothing

        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Sub


    End Sub

    ''' <summary>
    ''' Validates the date, derives locIntegradoCP from its year and resets the grid and array.
    ''' Outside Virada mode it then reloads the expense rows for the entered process.
    ''' </summary>
    Private Sub mskData_Leave() Handles mskData.Leave

        Try

            If supValidaCampo(mskData) Then
                If Not supValidaData(mskData, dtDispensa) Then Exit Sub
            End If

            If Not supValidaCampo(mskData) Then Exit Sub

            If Not supCampoPreenchido(mskData) Then Exit Sub

            ' For example, funCPintegrado returning text that starts with "S" enables every CP
            ' check in the form for that year.
            locIntegradoCP = Strings.Left(funCPintegrado(Year(CDate(mskData.FormattedText))), 1)
            lofData = mskData.FormattedText

            trgItemDespesa.ColumnVisible(1) = False

            If loccdTipo = 1 Then ' Reserva de Recurso
                trgItemDespesa.Enabled = True
                trgItemDespesa.Editable = True
                trgItemDespesa.ColumnEditable(10) = True
                cmdCronogramaDesembolso.Enabled = False
            End If

            ReDim tabDigItemDespesa(0)
            trgItemDespesa.Rows = 0

            If locChamadaModulo <> "Virada" Then

                AmbienteIntegrado_msknrProcesso_Leave()

                ' With CP integration a waiver is allowed only when the process year equals the
                ' year of the date. Processes from earlier years must go through the Virada
                ' module.
                If locIntegradoCP = "S" Then
                    If loccdTipo = 2 Then
                        If Val(mskdtAnoProcesso.Text) <> Year(CDate(mskData.Text)) Then
                            supSMsgBox("Não é permitida a realização de Dispensa de Reserva de Recurso para processo que sofreu virada anual. A mesma deve ser realizada através Do módulo Virada Anual pela opção de menu Virada Anual\Dispensa de Reserva de Recurso.", vbInformation + vbOKOnly)
                            supVoltaCampo(mskData)
                            sbbButtonBar.set_ButtonEnabled("Grava", False)
                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If
                End If

                ' When no rows were loaded, focus returns to the date and lofData is cleared, so
                ' the date is not treated as accepted.
                If trgItemDespesa.Rows = 0 Then
                    supVoltaCampo(mskData)
                    lofData = ""
                End If
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' An empty or zero year defaults to glbExercicio when the field gains focus.
    ''' </summary>
    Private Sub mskdtAnoProcesso_Enter() Handles mskdtAnoProcesso.Enter
        Try

            If Val(mskdtAnoProcesso.Text) = 0 Then
                mskdtAnoProcesso.Text = glbExercicio
            End If

            supSelecionaCampo(mskdtAnoProcesso)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects years below 1900. It repeats the waiver year rule for CP, except in Virada mode.
    ''' </summary>
    Private Sub mskdtAnoProcesso_Leave() Handles mskdtAnoProcesso.Leave
        Try
            If Not supValidaCampo(mskdtAnoProcesso) Then Exit Sub
            If Not supCampoPreenchido(mskdtAnoProcesso) Then Exit Sub

            If Val(mskdtAnoProcesso.Text) < 1900 Then
                supSMsgBox("Ano de licitação inválido.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskdtAnoProcesso)
                Exit Sub
            End If

            If locIntegradoCP = "S" Then
                If loccdTipo = 2 And locChamadaModulo <> "Virada" Then
                    If Val(mskdtAnoProcesso.Text) <> Year(CDate(mskData.Text)) Then
                        supSMsgBox("Não é permitida a realização de Dispensa de Reserva de Recurso para processo que sofreu virada anual. A mesma deve ser realizada através Do módulo Virada Anual pela opção de menu Virada Anual\Dispensa de Reserva de Recurso.", vbInformation + vbOKOnly)
                        supVoltaCampo(mskdtAnoProcesso)
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one row for the current snpXRef record and decides its reserve number, date, amount
    ''' and preselection. locUmaVez is ByRef, so the "load previous values" question is asked at
    ''' most once across consecutive calls.
    ''' </summary>
    Private Function msknrProcesso_CarregaOrcamento(ByRef locUmaVez As Boolean) As Boolean

        Dim snpPesquisa As DAORecordset
        Dim snpReservaSaldo As DAORecordset

        msknrProcesso_CarregaOrcamento = False

        ' ReDim Preserve grows the array by one, and the new last index is the row filled below.
        ReDim Preserve tabDigItemDespesa(UBound(tabDigItemDespesa) + 1)
        tabDigItemDespesa(UBound(tabDigItemDespesa)).dtAnoExercicio = snpXRef("dtAnoExercicio").Value
        tabDigItemDespesa(UBound(tabDigItemDespesa)).cdDespesa = snpXRef("cdDespesa").Value
        tabDigItemDespesa(UBound(tabDigItemDespesa)).cdFonteRecurso = snpXRef("cdFonteRecurso").Value
        tabDigItemDespesa(UBound(tabDigItemDespesa)).cdAplicacao = snpXRef("cdAplicacao").Value
        tabDigItemDespesa(UBound(tabDigItemDespesa)).cdDespesa = snpXRef("cdDespesa").Value
        tabDigItemDespesa(UBound(tabDigItemDespesa)).dsDespesa = snpXRef("dsDespesa").Value

        ' In reserve mode with the selection column visible, a vlDespesa of exactly 0.01 makes the
        ' row editable (idAlterarValor) and starts both values at 0. Otherwise both values take
        ' the formatted process value.
        If trgItemDespesa.ColumnVisible(1) And loccdTipo = 1 Then
            If snpXRef("vlDespesa").Value = 0.01 Then
                tabDigItemDespesa(UBound(tabDigItemDespesa)).idAlterarValor = True
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa = 0
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = 0
            Else
                tabDigItemDespesa(UBound(tabDigItemDespesa)).idAlterarValor = False
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa = VB6Methods.Format6(snpXRef("vlDespesa").Value, "###,###,###,##0.00", 0, 0)
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpXRef("vlDespesa").Value, "###,###,###,##0.00", 0, 0)
            End If
        Else
            tabDigItemDespesa(UBound(tabDigItemDespesa)).idAlterarValor = False
            tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa = VB6Methods.Format6(snpXRef("vlDespesa").Value, "###,###,###,##0.00", 0, 0)
            tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpXRef("vlDespesa").Value, "###,###,###,##0.00", 0, 0)
        End If


        ' Verifica se a Despesa já foi solicitação
        glbSQL = "Select * From Solicitacao"
        glbSQL = glbSQL & " WHERE dtAnoProcesso = " & Val(mskdtAnoProcesso.Text)
        glbSQL = glbSQL & " And nrProcesso = " & Val(msknrProcesso.Text)
        glbSQL = glbSQL & " And cdTipoProcesso = " & clsTipoProcessoService.ItemSelecionado(cboTipoProcesso).CodigoTipoProcesso
        glbSQL = glbSQL & " And dtAnoExercicio = " & snpXRef("dtAnoExercicio").Value
        glbSQL = glbSQL & " And cdDespesa = " & snpXRef("cdDespesa").Value
        glbSQL = glbSQL & " And cdFonteRecurso = " & snpXRef("cdFonteRecurso").Value
        glbSQL = glbSQL & " And cdaplicacao = " & snpXRef("cdAplicacao").Value

        glbSQL = glbSQL & " And inStatus = 1"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpPesquisa) = False Then
            If lofKEY = "" Then
                supVoltaCampo(msknrProcesso)
            End If
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        glbNAOCarregaValoresdosMesesCronograma = False

        ' An existing solicitation supplies vlReservado as the amount. When questions are on, the
        ' user is asked only while locUmaVez is still True. Answering No sets
        ' glbNAOCarregaValoresdosMesesCronograma instead.
        If Not snpPesquisa.EOF Then

            ' Carrega o vlReservado

            If locMostraMensagem Then
                If locUmaVez Then
                    If supFMsgBox("Deseja carregar os valores reservados anteriormente?", vbYesNo, 0) = vbYes Then
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpPesquisa("vlReservado").Value, "###,###,###,##0.00", 0, 0)
                        locUmaVez = False
                    Else
                        glbNAOCarregaValoresdosMesesCronograma = True
                    End If
                End If
            Else
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpPesquisa("vlReservado").Value, "###,###,###,##0.00", 0, 0)
            End If

            ' In reserve mode with the selection column hidden, an active solicitation disables
            ' Save and the schedule button.
            If loccdTipo = 1 And snpPesquisa("INSTATUS").Value = 1 And trgItemDespesa.ColumnVisible(1) = False Then
                sbbButtonBar.set_ButtonEnabled("Grava", False)
                cmdCronogramaDesembolso.Enabled = False
            End If

        Else
            ' Without a solicitation, non-editable rows show the full process value as their
            ' amount.
            If Not tabDigItemDespesa(UBound(tabDigItemDespesa)).idAlterarValor Then
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpXRef("vlDespesa").Value, "###,###,###,##0.00", 0, 0)
            End If
        End If

        'Seleciona apenas a primeira solicitação
        glbSQL = "Select * FROM Solicitacao "
        glbSQL = glbSQL & " WHERE dtAnoProcesso = " & Val(mskdtAnoProcesso.Text)
        glbSQL = glbSQL & " And nrProcesso = " & Val(msknrProcesso.Text)
        glbSQL = glbSQL & " And cdTipoProcesso = " & clsTipoProcessoService.ItemSelecionado(cboTipoProcesso).CodigoTipoProcesso
        glbSQL = glbSQL & " And inStatus = 1"
        glbSQL = glbSQL & " And dtAnoExercicio  = " & Year(CDate(mskData.FormattedText))

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpSolicitacao) = False Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        Dim codDespesa As Integer
        Dim mensagemErro As String

        If Not snpSolicitacao.EOF Then
            If locIntegradoCP = "S" Then
                ' Finds type-1 reserve movements in the date's year for this expense that have no
                ' type-2 movement with the same reserve number and no type-2 empenho in
                ' DATAVIEW_PEDIDOEMPENHO. Processes of type 99 are excluded.
                If supCreateRecordset("Select nrReservaSaldoCP, dtMovimento, cdUnidadeGestora, VLMOVIMENTO FROM MovimentoIntegracaoLCCP As A" & _
                              " WHERE A.dtAnoProcesso = " & Val(mskdtAnoProcesso.Text) & _
                              " And A.nrProcesso = " & Val(msknrProcesso.Text) & _
                              " And A.cdDespesa = " & snpXRef("cdDespesa").Value & _
                              " And A.cdFonteRecurso = " & snpXRef("cdFonteRecurso").Value & _
                              " And A.cdAplicacao = " & snpXRef("cdAplicacao").Value & _
                              " And year(A.dtMovimento) = " & Year(CDate(mskData.FormattedText)) & _
                              " And A.idtipoLancamento = 1 " & _
                              " And A.cdTipoProcesso <> 99 " & _
                              " And Not EXISTS (Select B.nrReservaSaldoCP FROM MovimentoIntegracaoLCCP B" & _
                              " WHERE B.dtAnoProcesso = A.dtAnoProcesso " & _
                              " And B.nrProcesso = A.nrProcesso" & _
                              " And B.cdTipoProcesso = A.cdTipoProcesso" & _
                              " And year(B.dtMovimento) = " & Year(CDate(mskData.FormattedText)) & _
                              " And B.idTipoLancamento = 2" & _
                              " And B.nrReservaSaldoCP = A.nrReservaSaldoCP)" & _
                              " And Not EXISTS (" & _
                              "      Select DATA.NrReservaSaldoCP FROM DATAVIEW_PEDIDOEMPENHO DATA" & _
                              "      WHERE Data.dtAnoProcesso = A.dtAnoProcesso" & _
                              "        And DATA.NrProcesso = A.NRPROCESSO" & _
                              "        And DATA.NRRESERVASALDOCP = A.NRRESERVASALDOCP" & _
                              "        And DATA.CDUNIDADEGESTORADESPESA = A.CDUNIDADEGESTORA" & _
                              "        And DATA.IDTIPOEMPENHO = 2)",
                                             0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura,
                            glbPlataforma, snpReservaSaldo) = False Then
                    If lofKEY = "" Then
                        supVoltaCampo(msknrProcesso)
                    End If
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If

                ' An open reserve is found: the row takes its amount, number, date and UG. It
                ' starts unselected in reserve mode and selected in waiver mode.
                If Not snpReservaSaldo.EOF Then

                    tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpReservaSaldo("vlMovimento").Value, "###,###,###,##0.00", 0, 0)
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).nrReserva = snpReservaSaldo("nrReservaSaldoCP").Value
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).dtSolicitacao = snpReservaSaldo("dtMovimento").Value
                    If loccdTipo = 1 Then
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = False
                    Else
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = True
                    End If
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).CdUG = snpReservaSaldo("cdUnidadeGestora").Value

                Else

                    tabDigItemDespesa(UBound(tabDigItemDespesa)).nrReserva = 0
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).dtSolicitacao = ""

                    If Not funAbreBancoDadosCP("LCcetil", Year(CDate(mskData.FormattedText))) Then
                        supSMsgBox(String.Format("Não foi possível abrir no banco de dados do {0}.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                        Exit Function
                    End If

                    ' No open reserve: the CP balance decides preselection. For example, a balance
                    ' of 300.00 against 500.00 is less, so the row is unselected. When the balance
                    ' covers the value, only reserve mode selects it.
                    locvlDespesa = funIntVerSaldoDespesa(tabDigItemDespesa(UBound(tabDigItemDespesa)).cdDespesa, CDate(mskData.FormattedText), tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa, glfInSaldoNegativo, 0, True, , vbInformation + vbOKOnly)
                    If locvlDespesa < tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa Then
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = False
                    Else
                        If loccdTipo = 1 Then
                            tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = True
                        Else
                            tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = False
                        End If
                    End If

                    If Not funFechaBanco(True, True) Then
                        supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbCritical + vbOKOnly)
                    End If
                End If
                snpReservaSaldo.Close()
            Else
                ' Without CP, the reserve number and date come from the solicitation found by the
                ' first query.
                If Not snpPesquisa.EOF Then
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).nrReserva = snpPesquisa("nrSolicitacao").Value
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).dtSolicitacao = snpPesquisa("dtSolicitacao").Value
                    If loccdTipo = 1 Then
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = False
                    Else
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = True
                    End If
                End If
            End If
        Else
            ' No solicitation in the date's year: with CP and a visible selection column, the row
            ' is preselected only when the balance covers vlDespesa. Otherwise it is preselected.
            tabDigItemDespesa(UBound(tabDigItemDespesa)).nrReserva = 0

            If locIntegradoCP = "S" AndAlso trgItemDespesa.ColumnVisible(1) Then

                If Not funAbreBancoDadosCP("LCcetil", Year(CDate(mskData.FormattedText))) Then
                    supSMsgBox(String.Format("Não foi possível abrir no banco de dados do {0}.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                    Exit Function
                End If

                codDespesa = tabDigItemDespesa(UBound(tabDigItemDespesa)).cdDespesa
                locvlDespesa = funIntVerSaldoDespesa(codDespesa, CDate(mskData.FormattedText), tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa, glfInSaldoNegativo, 0, True, mensagemErro, vbInformation + vbOKOnly)
                If locvlDespesa < tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa Then
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = False
                Else
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = True
                End If

                If Not funFechaBanco(True, True) Then
                    supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbCritical + vbOKOnly)
                End If
            Else
                tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = True
            End If
        End If

        snpPesquisa.Close()

        ' Setting Rows and RowIndex to the new upper bound makes the grid fetch and show the
        ' appended row.
        trgItemDespesa.Rows = UBound(tabDigItemDespesa)
        trgItemDespesa.RowIndex = UBound(tabDigItemDespesa)

        msknrProcesso_CarregaOrcamento = True

    End Function

    ''' <summary>
    ''' Integrated version of msknrProcesso_CarregaOrcamento. It keys on glfProcesso and counts only
    ''' solicitations with nrEmpenho = 0. Its reserve lookup also matches the UG from snpXRef and
    ''' excludes reserves tied to a type-2 pedido de empenho. On a query failure it re-enables the
    ''' form.
    ''' </summary>
    Private Function AmbienteIntegrado_msknrProcesso_CarregaOrcamento(ByRef locUmaVez As Boolean) As Boolean

        Dim snpPesquisa As DAORecordset
        Dim snpReservaSaldo As DAORecordset

        AmbienteIntegrado_msknrProcesso_CarregaOrcamento = False

        ReDim Preserve tabDigItemDespesa(UBound(tabDigItemDespesa) + 1)
        tabDigItemDespesa(UBound(tabDigItemDespesa)).dtAnoExercicio = snpXRef("dtAnoExercicio").Value
        tabDigItemDespesa(UBound(tabDigItemDespesa)).cdDespesa = snpXRef("cdDespesa").Value
        tabDigItemDespesa(UBound(tabDigItemDespesa)).cdFonteRecurso = snpXRef("cdFonteRecurso").Value
        tabDigItemDespesa(UBound(tabDigItemDespesa)).cdAplicacao = snpXRef("cdAplicacao").Value
        tabDigItemDespesa(UBound(tabDigItemDespesa)).cdDespesa = snpXRef("cdDespesa").Value
        tabDigItemDespesa(UBound(tabDigItemDespesa)).dsDespesa = snpXRef("dsDespesa").Value

        If trgItemDespesa.ColumnVisible(1) And loccdTipo = 1 Then
            If snpXRef("vlDespesa").Value = 0.01 Then
                tabDigItemDespesa(UBound(tabDigItemDespesa)).idAlterarValor = True
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa = 0
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = 0
            Else
                tabDigItemDespesa(UBound(tabDigItemDespesa)).idAlterarValor = False
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa = VB6Methods.Format6(snpXRef("vlDespesa").Value, "###,###,###,##0.00", 0, 0)
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpXRef("vlDespesa").Value, "###,###,###,##0.00", 0, 0)
            End If
        Else
            tabDigItemDespesa(UBound(tabDigItemDespesa)).idAlterarValor = False
            tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa = VB6Methods.Format6(snpXRef("vlDespesa").Value, "###,###,###,##0.00", 0, 0)
            tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpXRef("vlDespesa").Value, "###,###,###,##0.00", 0, 0)
        End If


        ' Verifica se a Despesa já foi solicitação
        glbSQL = "Select * From Solicitacao"
        glbSQL = glbSQL & " WHERE dtAnoProcesso = " & glfProcesso.DtAnoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & glfProcesso.NrProcesso
        glbSQL = glbSQL & " AND cdTipoProcesso = " & glfProcesso.cdTipoProcesso
        glbSQL = glbSQL & " AND dtAnoExercicio = " & snpXRef("dtAnoExercicio").Value
        glbSQL = glbSQL & " AND cdDespesa = " & snpXRef("cdDespesa").Value
        glbSQL = glbSQL & " AND cdFonteRecurso = " & snpXRef("cdFonteRecurso").Value
        glbSQL = glbSQL & " AND cdaplicacao = " & snpXRef("cdAplicacao").Value
        glbSQL += " AND inStatus = 1"
        glbSQL += " AND nrEmpenho = 0"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpPesquisa) = False Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Me.Enabled = True
            Exit Function
        End If

        glbNAOCarregaValoresdosMesesCronograma = False

        ' Same prompt rule as the standalone loader: the first Yes clears locUmaVez, so later rows
        ' load their vlReservado without asking again.
        If Not snpPesquisa.EOF Then

            If locMostraMensagem Then
                If locUmaVez Then
                    If supFMsgBox("Deseja carregar os valores reservados anteriormente?", vbYesNo, 0) = vbYes Then
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpPesquisa("vlReservado").Value, "###,###,###,##0.00", 0, 0)
                        locUmaVez = False
                    Else
                        glbNAOCarregaValoresdosMesesCronograma = True
                    End If
                End If
            Else
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpPesquisa("vlReservado").Value, "###,###,###,##0.00", 0, 0)
            End If

            If loccdTipo = 1 And snpPesquisa("INSTATUS").Value = 1 And trgItemDespesa.ColumnVisible(1) = False Then
                sbbButtonBar.set_ButtonEnabled("Grava", False)
                cmdCronogramaDesembolso.Enabled = False
            End If

        Else
            If Not tabDigItemDespesa(UBound(tabDigItemDespesa)).idAlterarValor Then
                tabDigItemDespesa(UBound(tabDigItemDespesa)).vlrComplementar = VB6Methods.Format6(snpXRef("vlDespesa").Value, "###,###,###,##0.00", 0, 0)
            End If
        End If


        'Seleciona apenas a primeira solicitação
        glbSQL = "SELECT * FROM Solicitacao "
        glbSQL = glbSQL & " WHERE dtAnoProcesso = " & glfProcesso.DtAnoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & glfProcesso.NrProcesso
        glbSQL = glbSQL & " AND cdTipoProcesso = " & glfProcesso.cdTipoProcesso
        glbSQL = glbSQL & " AND inStatus = 1"
        glbSQL = glbSQL & " AND dtAnoExercicio  = " & Year(CDate(mskData.FormattedText))
        glbSQL = glbSQL & " AND nrEmpenho = 0"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpSolicitacao) = False Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Me.Enabled = True
            Exit Function
        End If

        Dim codDespesa As Integer
        Dim mensagemErro As String

        If Not snpSolicitacao.EOF Then
            If locIntegradoCP = "S" Then

                ' A type-1 movement counts as open only when no type-2 pedido de empenho
                ' references its reserve number, year and UG. It must also have no type-2 movement
                ' for the same expense, fonte and UG in the date's year.
                glbSQL = "SELECT nrReservaSaldoCP, dtMovimento, cdUnidadeGestora FROM MovimentoIntegracaoLCCP as A"
                glbSQL = glbSQL & " WHERE A.dtAnoProcesso = " & Val(mskdtAnoProcesso.Text)
                glbSQL = glbSQL & " AND A.nrProcesso = " & Val(msknrProcesso.Text)
                glbSQL = glbSQL & " AND A.cdDespesa = " & snpXRef("cdDespesa").Value
                glbSQL = glbSQL & " AND A.cdFonteRecurso = " & snpXRef("cdFonteRecurso").Value
                glbSQL = glbSQL & " AND A.cdAplicacao = " & snpXRef("cdAplicacao").Value
                glbSQL = glbSQL & " AND A.cdUnidadeGestora = " & snpXRef("cdUnidadeGestora").Value
                glbSQL = glbSQL & " AND year(A.dtMovimento) = " & Year(CDate(mskData.FormattedText))
                glbSQL = glbSQL & " AND A.idtipoLancamento = 1"
                glbSQL = glbSQL & " AND A.cdTipoProcesso <> 99 "
                glbSQL = glbSQL & " AND NOT EXISTS (SELECT TOP 1 PET.CODIGO "
                glbSQL = glbSQL & "                   FROM "
                glbSQL = glbSQL & "                   MOVIMENTOINTEGRACAOPEDIDOLCCP MCP INNER JOIN PEDIDO_EMPENHO E "
                glbSQL = glbSQL & "                     ON E.NUMERO = MCP.NRPEDIDOEMPENHO "
                glbSQL = glbSQL & "                    AND E.ANO = YEAR(MCP.DTMOVIMENTO) "
                glbSQL = glbSQL & "                   INNER JOIN PEDIDO_EMPENHO_TIPO PET "
                glbSQL = glbSQL & "                     ON E.ID_PEDIDO_EMPENHO_TIPO = PET.ID "
                glbSQL = glbSQL & "                   WHERE PET.CODIGO = 2 "
                glbSQL = glbSQL & "                     AND MCP.nrReservaSaldoCP = A.nrReservaSaldoCP "
                glbSQL = glbSQL & "                     AND YEAR(MCP.DTMOVIMENTO) = YEAR(A.dtMovimento) "
                glbSQL = glbSQL & "                     AND MCP.cdUnidadeGestora = A.cdUnidadeGestora) "
                glbSQL = glbSQL & " AND NOT EXISTS (SELECT B.nrReservaSaldoCP FROM MovimentoIntegracaoLCCP B"
                glbSQL = glbSQL & " WHERE B.dtAnoProcesso = A.dtAnoProcesso "
                glbSQL = glbSQL & " AND B.cdTipoProcesso = A.cdTipoProcesso"
                glbSQL = glbSQL & " AND B.nrProcesso = A.nrProcesso"
                glbSQL = glbSQL & " AND B.cdDespesa = A.cdDespesa"
                glbSQL = glbSQL & " AND B.cdFonteRecurso = A.cdFonteRecurso"
                glbSQL = glbSQL & " AND B.cdUnidadeGestora = A.cdUnidadeGestora"
                glbSQL = glbSQL & " AND year(B.dtMovimento) = " & Year(CDate(mskData.FormattedText))
                glbSQL = glbSQL & " And B.idTipoLancamento = 2"
                glbSQL = glbSQL & " AND B.nrReservaSaldoCP = A.nrReservaSaldoCP)"

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura,
                             glbPlataforma, snpReservaSaldo) = False Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Me.Enabled = True
                    Exit Function
                End If

                ' Unlike the standalone loader, this branch keeps the amount already set and only
                ' takes the number, date and UG of the open reserve.
                If Not snpReservaSaldo.EOF Then

                    tabDigItemDespesa(UBound(tabDigItemDespesa)).nrReserva = snpReservaSaldo("nrReservaSaldoCP").Value
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).dtSolicitacao = snpReservaSaldo("dtMovimento").Value
                    If loccdTipo = 1 Then
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = False
                    Else
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = True
                    End If
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).CdUG = snpReservaSaldo("cdUnidadeGestora").Value

                Else

                    tabDigItemDespesa(UBound(tabDigItemDespesa)).nrReserva = 0
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).dtSolicitacao = ""

                    If Not funAbreBancoDadosCP("LCcetil", Year(CDate(mskData.FormattedText))) Then
                        supSMsgBox(String.Format("Não foi possível abrir no banco de dados do {0}.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                        Exit Function
                    End If

                    codDespesa = tabDigItemDespesa(UBound(tabDigItemDespesa)).cdDespesa

                    ' Same rule as before: a balance below vlDespesa leaves the row unselected. A
                    ' sufficient balance selects it only in reserve mode.
                    locvlDespesa = funIntVerSaldoDespesa(tabDigItemDespesa(UBound(tabDigItemDespesa)).cdDespesa, CDate(mskData.FormattedText), tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa, glfInSaldoNegativo, 0, True, mensagemErro, vbInformation + vbOKOnly)
                    If locvlDespesa < tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa Then
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = False
                    Else
                        If loccdTipo = 1 Then
                            tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = True
                        Else
                            tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = False
                        End If
                    End If

                    If Not funFechaBanco(True, True) Then
                        supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbCritical + vbOKOnly)
                    End If

                End If
                snpReservaSaldo.Close()
            Else

                If Not snpPesquisa.EOF Then
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).nrReserva = snpPesquisa("nrSolicitacao").Value
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).dtSolicitacao = snpPesquisa("dtSolicitacao").Value
                    If loccdTipo = 1 Then
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = False
                    Else
                        tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = True
                    End If
                End If
            End If
        Else
            tabDigItemDespesa(UBound(tabDigItemDespesa)).nrReserva = 0

            If locIntegradoCP = "S" AndAlso trgItemDespesa.ColumnVisible(1) Then

                If Not funAbreBancoDadosCP("LCcetil", Year(CDate(mskData.FormattedText))) Then
                    supSMsgBox(String.Format("Não foi possível abrir no banco de dados do {0}.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                    Exit Function
                End If

                codDespesa = tabDigItemDespesa(UBound(tabDigItemDespesa)).cdDespesa
                locvlDespesa = funIntVerSaldoDespesa(codDespesa, CDate(mskData.FormattedText), tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa, glfInSaldoNegativo, 0, True, mensagemErro, vbInformation + vbOKOnly)
                If locvlDespesa < tabDigItemDespesa(UBound(tabDigItemDespesa)).vlDespesa Then
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = False
                Else
                    tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = True
                End If

                If Not funFechaBanco(True, True) Then
                    supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbCritical + vbOKOnly)
                End If
            Else
                tabDigItemDespesa(UBound(tabDigItemDespesa)).inselecionado = True
            End If
        End If

        ' Both recordsets are closed here, so nothing stays open between rows.
        snpPesquisa.Close()
        snpSolicitacao.Close()

        trgItemDespesa.Rows = UBound(tabDigItemDespesa)
        trgItemDespesa.RowIndex = UBound(tabDigItemDespesa)

        AmbienteIntegrado_msknrProcesso_CarregaOrcamento = True

    End Function

    ''' <summary>
    ''' Runs after a click when the selection column is visible and the clicked row is now selected.
    ''' Any rule that fails unticks the row and refreshes the grid.
    ''' </summary>
    Private Sub trgItemDespesa_Click() Handles trgItemDespesa.Click

        Dim locvlDespesa As Decimal

        Try

            If trgItemDespesa.ColumnVisible(1) And tabDigItemDespesa(trgItemDespesa.RowIndex).inselecionado = True Then

                ' A reserve cannot be requested twice: rows that already have a reserve number are
                ' refused in reserve mode.
                If tabDigItemDespesa(trgItemDespesa.RowIndex).nrReserva > 0 And loccdTipo = 1 Then

                    supSMsgBox("Despesa já possui reserva. Não é possível sua seleção.", vbExclamation + vbOKOnly)
                    tabDigItemDespesa(trgItemDespesa.RowIndex).inselecionado = False
                    trgItemDespesa.Refresh(0)
                    Exit Sub

                End If

                ' Buscar saldo
                If loccdTipo = 1 AndAlso locIntegradoCP = "S" Then

                    If Not funAbreBancoDadosCP("LCcetil", Year(CDate(mskData.FormattedText))) Then
                        supSMsgBox(String.Format("Não foi possível abrir no banco de dados do {0}.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                        Exit Sub
                    End If

                    ' The balance is checked against the amount to reserve, vlrComplementar. A
                    ' negative-balance flag unticks the row without a further message, and a
                    ' balance below the amount shows the no-balance message.
                    locvlDespesa = funIntVerSaldoDespesa(tabDigItemDespesa(trgItemDespesa.RowIndex).cdDespesa, CDate(mskData.FormattedText), tabDigItemDespesa(trgItemDespesa.RowIndex).vlrComplementar, glfInSaldoNegativo, 0, True, , vbInformation + vbOKOnly)
                    If glfInSaldoNegativo Then
                        tabDigItemDespesa(trgItemDespesa.RowIndex).inselecionado = False
                        trgItemDespesa.Refresh(0)
                        Exit Sub
                    End If

                    If locvlDespesa < tabDigItemDespesa(trgItemDespesa.RowIndex).vlrComplementar Then
                        supSMsgBox("Despesa não possui saldo. Não poderá ser realizada a reserva.", vbExclamation + vbOKOnly)
                        tabDigItemDespesa(trgItemDespesa.RowIndex).inselecionado = False
                        trgItemDespesa.Refresh(0)
                        Exit Sub
                    End If

                    If Not funFechaBanco(True, True) Then
                        supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbCritical + vbOKOnly)

                    End If

                End If

                ' Dispensa de reserva
                If loccdTipo = 2 Then

                    ' A waiver needs an existing reserve. In CP mode it also needs a non-zero
                    ' reserved amount to reverse.
                    If tabDigItemDespesa(trgItemDespesa.RowIndex).nrReserva = 0 Then
                        supSMsgBox("Despesa não possui reserva de recurso. Não é possível sua seleção.", vbExclamation + vbOKOnly)
                        tabDigItemDespesa(trgItemDespesa.RowIndex).inselecionado = False
                        trgItemDespesa.Refresh(0)
                        Exit Sub
                    End If

                    ' Buscar saldo
                    If locIntegradoCP = "S" Then

                        If Not funAbreBancoDadosCP("LCcetil", Year(CDate(mskData.FormattedText))) Then
                            supSMsgBox(String.Format("Não foi possível abrir no banco de dados do {0}.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                            Exit Sub
                        End If

                        If tabDigItemDespesa(trgItemDespesa.RowIndex).vlrComplementar = 0 Then
                            supSMsgBox("Despesa sem saldo. Não poderá ser realizada o estorno.", vbExclamation + vbOKOnly)
                            tabDigItemDespesa(trgItemDespesa.RowIndex).inselecionado = False
                            trgItemDespesa.Refresh(0)
                        End If

                        If Not funFechaBanco(True, True) Then
                            supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbCritical + vbOKOnly)

                        End If
                    End If
                End If

            End If

            Exit Sub

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try


    End Sub

    ''' <summary>
    ''' Help for the grid is the form's HelpContextID plus 510.
    ''' </summary>
    Private Sub trgItemDespesa_ColumnChange() Handles trgItemDespesa.ColumnChange
        Try
            trgItemDespesa.HelpContextID = Me.HelpContextID + 510
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Unbound grid callback. Column 1 is the selection flag, columns 2 to 8 are the identifying
    ''' fields, 9 is the process value and 10 is the amount to reserve or already reserved. Rows
    ''' beyond the array are left empty.
    ''' </summary>
    Private Sub trgItemDespesa_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgItemDespesa.Fetch
        Try

            If Row > UBound(tabDigItemDespesa) Then Exit Sub
            Select Case Col
                Case 1
                    Value = tabDigItemDespesa(Row).inselecionado
                Case 2
                    Value = tabDigItemDespesa(Row).dtAnoExercicio
                Case 3
                    Value = tabDigItemDespesa(Row).nrReserva
                Case 4
                    Value = tabDigItemDespesa(Row).dtSolicitacao
                Case 5
                    Value = tabDigItemDespesa(Row).cdDespesa
                Case 6
                    Value = tabDigItemDespesa(Row).cdFonteRecurso
                Case 7
                    Value = tabDigItemDespesa(Row).cdAplicacao
                Case 8
                    Value = tabDigItemDespesa(Row).dsDespesa
                Case 9
                    Value = tabDigItemDespesa(Row).vlDespesa
                Case 10
                    Value = tabDigItemDespesa(Row).vlrComplementar
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Writes edits back to the array. Column 1 stores the selection. Column 10 validates the
    ''' amount: empty means 0, it may not exceed vlDespesa unless the row is editable, and in
    ''' reserve mode outside Virada it must be above 0. With CP integration it is also checked
    ''' against the balance.
    ''' </summary>
    Private Sub trgItemDespesa_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgItemDespesa.CellValidate

        Dim locnrReserva As Decimal
        Dim mensagemErro As String

        Try

            If Col = 1 Then
                If trgItemDespesa.ColumnVisible(1) Then
                    tabDigItemDespesa(Row).inselecionado = CDec(Value)
                End If
            ElseIf Col = 10 Then

                If Value = "" Then
                    Value = "0"
                End If

                If tabDigItemDespesa(Row).idAlterarValor = False Then
                    If CDec(Value) > tabDigItemDespesa(Row).vlDespesa Then
                        supSMsgBox("Atenção! O valor digitado é maior que o valor estimado para a despesa!", vbOKOnly + vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                If locChamadaModulo <> "Virada" And loccdTipo = 1 AndAlso CDbl(Value) = 0 Then
                    supSMsgBox("Valor a reservar deve ser maior que zero!", vbOKOnly + vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If

                If loccdTipo = 1 AndAlso locIntegradoCP = "S" Then

                    If Not funAbreBancoDadosCP("LCcetil", Year(CDate(mskData.FormattedText))) Then
                        supSMsgBox(String.Format("Não foi possível abrir no banco de dados do {0}.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                        Exit Sub
                    End If

                    ' Only the part above the existing requisition reserve needs balance. For
                    ' example, with 200.00 already reserved, typing 150.00 skips the check, while
                    ' typing 500.00 checks the balance and passes 200.00 to funIntVerSaldoDespesa.
                    locnrReserva = funBuscaReservaRecursoRequisicao(mskdtAnoProcesso.Text, tabDigItemDespesa(trgItemDespesa.RowIndex).cdDespesa, msknrProcesso.Text)

                    If CDec(Value) > locnrReserva Then

                        locvlDespesa = funIntVerSaldoDespesa(tabDigItemDespesa(trgItemDespesa.RowIndex).cdDespesa, CDate(mskData.FormattedText), CDec(Value), glfInSaldoNegativo, locnrReserva, True, mensagemErro, vbInformation + vbOKOnly)
                        If glfInSaldoNegativo Then
                            Cancel = True
                            Exit Sub
                        End If

                        If locvlDespesa < CDec(Value) Then
                            supSMsgBox("Despesa não possui saldo. Não poderá ser realizada a reserva!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    If Not funFechaBanco(True, True) Then
                        supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbCritical + vbOKOnly)
                    End If
                End If

                ' Editable rows (0.01 process value) copy the amount into vlDespesa as well, and
                ' the row is refreshed to show it.
                tabDigItemDespesa(Row).vlrComplementar = Value

                If tabDigItemDespesa(Row).idAlterarValor = True Then
                    tabDigItemDespesa(Row).vlDespesa = Value

                    trgItemDespesa.RefreshRow = Row

                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Refuses a reserve dated before the first month of the process's disbursement schedule.
    ''' parTpMensagem 1 adds the hint that changing the date requires entering the schedule again.
    ''' </summary>
    Private Function funVerificaDataCronograma(ByVal parTpMensagem As Byte, ByVal parNrProcesso As Integer _
                                               , ByVal pardtAnoProcesso As Short _
                                               , ByVal parDtReserva As Date) As Boolean

        Dim snpCronogramaDesembolso As DAORecordset

        On Error GoTo Trata_Erro

        funVerificaDataCronograma = False


        glbSQL = "SELECT Mes FROM CronogramaDesembolso WHERE dtAnoProcesso = " & pardtAnoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
        glbSQL += " ORDER BY MES"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpCronogramaDesembolso) = False Then Exit Function
        ' Months are read in ascending order, so the first row is the earliest. For example, with
        ' earliest month 4, a reserve in month 2 of the process year is refused. A reserve in a
        ' later year passes regardless of month. A process with no schedule passes.
        If Not snpCronogramaDesembolso.EOF Then

            ' Testa se o ano e o mês são menores que o do cronograma
            If Year(parDtReserva) <= pardtAnoProcesso AndAlso Month(parDtReserva) < snpCronogramaDesembolso("Mes").Value Then

                If parTpMensagem = 1 Then
                    supSMsgBox("Reserva de recurso não pode ser realizada em um mês anterior ao estipulado no cronograma de desembolso." & vbNewLine & "Caso seja alterada a data da reserva deverão ser informados os dados do cronograma novamente.", vbOKOnly + vbExclamation)
                Else
                    supSMsgBox("Reserva de recurso não pode ser realizada em um mês anterior ao estipulado no cronograma de desembolso.", vbOKOnly + vbExclamation)
                End If

                snpCronogramaDesembolso.Close()

                Exit Function

            End If

        End If

        snpCronogramaDesembolso.Close()

        funVerificaDataCronograma = True

        Exit Function

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function

    End Function

    Private Function funRetornaListaOrcamentaria() As List(Of clsOrcamentario)

        Dim listResult As List(Of clsOrcamentario) = New List(Of clsOrcamentario)
        Dim Orc As clsOrcamentario

        For I = 1 To UBound(tabDigItemDespesa)
            If tabDigItemDespesa(I).inselecionado = True Then
                Orc = New clsOrcamentario
                Orc.CdAplicacao = tabDigItemDespesa(I).cdAplicacao
                Orc.CdDespesa = tabDigItemDespesa(I).cdDespesa
                Orc.CdFonteRecurso = tabDigItemDespesa(I).cdFonteRecurso
                Orc.CdUG = tabDigItemDespesa(I).CdUG
                Orc.NrReservaSaldoCP = tabDigItemDespesa(I).nrReserva
                Orc.VlComplemetar = tabDigItemDespesa(I).vlrComplementar
                listResult.Add(Orc)
            End If
        Next

        Return listResult

    End Function

    ''' <summary>
    ''' Reads the process's route code and the route order of its reserve and waiver steps.
    ''' glfProcesso must already be set.
    ''' </summary>
    Private Sub InicializaDadosTramite()

        Me.CodigoRoteiro = clsTramiteProcessoService.RetornaCodigoRoteiroProcesso(Me.glfProcesso)
        Me.NumeroOrdemTramiteReservaRecurso = clsTramiteProcessoService.RetornaNumeroOrdemTramiteProcesso(Me.glfProcesso, clsTramiteProcessoService.enuTramiteRoteiro.ReservaRecurso)
        Me.NumeroOrdemTramiteDispensaReserva = clsTramiteProcessoService.RetornaNumeroOrdemTramiteProcesso(Me.glfProcesso, clsTramiteProcessoService.enuTramiteRoteiro.DispensaReserva)

    End Sub

    ''' <summary>
    ''' Action passed to _processoEstaHomologado. ReservarSaldo selects the reserve wording, and any
    ''' other value selects the waiver wording.
    ''' </summary>
    Private Enum enumAcao As Int32

        ReservarSaldo = 1
        EstornarSaldo = 2

    End Enum

End Class
