' Lets the user choose which withheld amounts (retenções) to reverse along with a liquidation
' reversal, enter the net reversal amount and, when due dates are in use, split that amount across
' due dates. A caller fills the write-only properties, calls subCarregaTela and reads the results
' after the modal form closes. subCarregaConsulta reads the movement identified by unit and
' sequence, lists in trgRetencoes, through clsEdicaoGrid, the retentions that still have an
' unreversed value, and then fills the due-date grid through funCarregaSaldoVencimento or, in the
' payment case, funCarregaSaldoPagamento. The due-date grid is unbound: its Fetch and CellValidate
' handlers read and write the locEstornoVencimento array. Checkbox clicks, menu items and edits of
' the net value keep the total text boxes in step, and sbbButtonBar_Grava checks those totals
' before copying the selection into the output arrays and closing.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Public Class frmSelecaoEstornoLiquidacao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Set True at the end of a successful subCarregaConsulta and False whenever the grid wrapper
    ''' is rebuilt; Form_Unload checks it before finalizing and discarding glfClasseGrid.
    ''' </summary>
    Private glfGridAberta As Boolean

    ''' <summary>
    ''' Editing wrapper bound to trgRetencoes; it holds the retention rows and is read by column
    ''' name (chkSelecionado, vlOriginal, dtVencimento) in the totals, validation and save code. It
    ''' is finalized and replaced by a new instance on every reload, so a reference to it must not
    ''' be kept across subCarregaConsulta or subLimpaForm.
    ''' </summary>
    Private glfClasseGrid As New clsEdicaoGrid

    ''' <summary>
    ''' Running column number for AddCampo; subCarregaCamposGrid resets it to zero and
    ''' funIncrementaIndiceCampo advances it, so columns are numbered from 1 in the order they are
    ''' added.
    ''' </summary>
    Private glfIndiceCampo As Short

    Private c_lng_cdContaContabil As Integer

    Private c_int_cdUnidadeGestora As Short

    ''' <summary>
    ''' Sequence of the movement being reversed. It selects the Movimento row and is matched as the
    ''' payment sequence in the payment case and as the liquidation sequence otherwise in the
    ''' retention and due-date queries.
    ''' </summary>
    Private c_lng_nrSequencia As Integer

    ''' <summary>
    ''' Index 0 is an empty slot created by Redim6 in subCarregaTela; each selected grid row that
    ''' sbbButtonBar_Grava appends is a four-item array of retention code, account, value and due
    ''' date, with Null6 as the date when due dates are off.
    ''' </summary>
    Private c_var_ItensSelecionados As Object    'array com itens a excluir (retenções, contas, UG)

    ''' <summary>
    ''' Reversal amount supplied by the caller; subCarregaConsulta shows it as the initial total and
    ''' subtracts the listed retentions from it to get the initial net value.
    ''' </summary>
    Private c_cur_vlAnulacao As Decimal

    ''' <summary>
    ''' Result read by the caller: after a successful save it holds the net value in the payment
    ''' case and the total otherwise, and Form_Unload forces it to zero when the form closes without
    ''' saving.
    ''' </summary>
    Private c_cur_vlEstorno As Decimal

    ''' <summary>
    ''' Remaining liquidation balance that may still be reversed; shown in txtVlSaldoLiquidacao and
    ''' used as the upper bound in the net and unselected-retention checks. In the liquidation path
    ''' it also becomes vlLiquidacao of the first due-date row.
    ''' </summary>
    Private c_cur_vlSaldoAnulacao As Decimal

    ''' <summary>
    ''' Filled on save when due dates are validated: index 0 stays empty, then one pair of due date
    ''' and amount follows per due-date row, where the amount is the reversal typed for that date
    ''' plus the selected retentions with the same date.
    ''' </summary>
    Private c_var_GridVencimentos As Object

    ''' <summary>
    ''' Category supplied by the caller; values 10 and 2 combined with glbidAntecipacaoRecurso not
    ''' being enuNaoUsaAntecipacaoRecurso forbid a partial reversal in sbbButtonBar_Grava.
    ''' </summary>
    Private locCatEmpenho As Short

    ''' <summary>
    ''' Backing store for the unbound trgEstornoVencimento grid: element N feeds grid row N and
    ''' element 0 is never shown. Only the first loaded element gets liquidation sequence, date and
    ''' value; every element gets due date, balance (vlParcela) and reversal (vlEstorno).
    ''' </summary>
    Private locEstornoVencimento() As typVencimento

    ''' <summary>
    ''' Sum of vlEstorno across the due-date rows, rebuilt before each comparison with the net value
    ''' in the grid's Leave handler and in sbbButtonBar_Grava.
    ''' </summary>
    Private glfSomaVencimentos As Decimal

    ''' <summary>
    ''' Sum of the remaining values of all listed retentions, selected or not; the net value may not
    ''' exceed the liquidation balance minus this sum.
    ''' </summary>
    Private glfTotalRetencoes As Decimal

    ''' <summary>
    ''' Form-level loop counter shared by funCarregaSaldoVencimento, funCarregaSaldoPagamento and
    ''' the due-date Leave handler, each of which reinitializes it in its own For statement.
    ''' </summary>
    Private locContador As Short

    ''' <summary>
    ''' idEmpenho and cdTipoMovimento are read from the movement in subCarregaConsulta. The pair 2
    ''' and 453 switches the form to its payment captions, queries and result, while the pair 2 and
    ''' 450 skips the retention listing.
    ''' </summary>
    Private glfidEmpenho As Short

    Private glfCdTipoMovimento As Short

    ''' <summary>
    ''' Set just before supFechaForm in a successful save; Form_Unload zeroes vlEstorno while it is
    ''' still False.
    ''' </summary>
    Private glfGravou As Boolean

    ''' <summary>
    ''' When True, the due-date sum checks in sbbButtonBar_Grava and the due-date Leave handler are
    ''' skipped. funCarregaSaldoVencimento sets it True first and clears it only when it finds the
    ''' movement with due dates on; funCarregaSaldoPagamento leaves it as it is.
    ''' </summary>
    Private glfNaoValidaVencimento As Boolean

    ''' <summary>
    ''' Item indexes compared in trgRetencoes_ItemMenuClick: item 0 marks every row, and any other
    ''' item unmarks them.
    ''' </summary>
    Private Const MENU_MARCAR_TODOS As Short = 0

    Private Const MENU_DESMARCAR_TODOS As Short = 1

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Input written by the caller before subCarregaTela; this and the other write-only properties
    ''' just store the value, which subCarregaConsulta reads when it runs.
    ''' </summary>
    Public WriteOnly Property nrSequencia() As Integer
        Set(ByVal Value As Integer)
            c_lng_nrSequencia = Value
        End Set
    End Property

    Public WriteOnly Property cdContaContabil() As Integer
        Set(ByVal Value As Integer)
            c_lng_cdContaContabil = Value
        End Set
    End Property

    Public WriteOnly Property cdUnidadeGestora() As Short
        Set(ByVal Value As Short)
            c_int_cdUnidadeGestora = Value
        End Set
    End Property

    Public WriteOnly Property vlAnulacao() As Decimal
        Set(ByVal Value As Decimal)
            c_cur_vlAnulacao = Value
        End Set
    End Property

    Public WriteOnly Property vlSaldoAnulacao() As Decimal
        Set(ByVal Value As Decimal)
            c_cur_vlSaldoAnulacao = Value
        End Set
    End Property

    ''' <summary>
    ''' The outputs mean something only after the modal Show in subCarregaTela returns; without a
    ''' save they still hold the single-slot arrays set up there.
    ''' </summary>
    Public ReadOnly Property varItensSelecionados() As Object
        Get
            varItensSelecionados = c_var_ItensSelecionados
        End Get
    End Property

    ''' <summary>
    ''' Zero when the form was closed without saving, because Form_Unload resets it.
    ''' </summary>
    Public ReadOnly Property vlEstorno() As Decimal
        Get
            vlEstorno = c_cur_vlEstorno
        End Get
    End Property

    Public ReadOnly Property varGridVencimentos() As Object
        Get
            varGridVencimentos = c_var_GridVencimentos
        End Get
    End Property

    Public WriteOnly Property CatEmpenho() As Short
        Set(ByVal Value As Short)
            locCatEmpenho = Value
        End Set
    End Property

    ''' <summary>
    ''' Entry point for the caller: loads the form, builds the retention grid, resets the output
    ''' arrays and the due-date array to one unused slot, loads the data and then shows the form
    ''' modally (Show with 1), so it returns only after the form has closed and the output
    ''' properties can be read.
    ''' </summary>
    Public Sub subCarregaTela()

        ' Load6 comes first so the form's controls exist before the grid columns are attached to
        ' trgRetencoes.
        Load6(Me)
        Call subCarregaCamposGrid()
        Call subLimpaForm()
        ' Resetting to one empty slot drops results from an earlier use of this instance; items
        ' are appended from index 1.
        Redim6(c_var_ItensSelecionados, New Integer() {0, 0})
        Redim6(c_var_GridVencimentos, New Integer() {0, 0})
        ReDim locEstornoVencimento(0 To 0)
        ' The data is loaded directly by subCarregaConsulta below, so the Consulta button is
        ' hidden.
        sbbButtonBar.ButtonVisible("Consulta") = False
        Call subCarregaConsulta()
        Show(1, Nothing)
    End Sub

    ''' <summary>
    ''' Applies help context 3258 and the permission and label helpers to the form, with
    ''' glbContextIDFuncao switched to this form's context only while those helpers run. glfGravou
    ''' starts False so closing without a save yields a zero vlEstorno.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        With Me
            .HelpContextID = 3258

            Dim lngContextIDAnterior As Short = glbContextIDFuncao
            glbContextIDFuncao = 3258
            Call subPoeHelpContexIdObjetos(Me)
            Call supAtribuiPermissaoBotoes(Me)
            Call supTornaLabelTransparente(Me)
            glfGravou = False

            ' Restaura o Context ID para o seu valor original.
            glbContextIDFuncao = lngContextIDAnterior
        End With
    End Sub

    ''' <summary>
    ''' Grava is turned off as soon as closing starts, so the save button is not available while the
    ''' form unloads.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        sbbButtonBar.ButtonEnabled("Grava") = False
    End Sub

    ''' <summary>
    ''' Hides the form, zeroes vlEstorno unless a save happened, and releases the grid wrapper only
    ''' when it was activated, leaving glfClasseGrid as Nothing.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        With Me
            Call Hide()

            If Not glfGravou Then
                c_cur_vlEstorno = 0
            End If

            If glfGridAberta Then
                glfClasseGrid.Finaliza()
                glfClasseGrid = Nothing
                glfGridAberta = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Public check of a typed retention value against the active row: it returns False with a
    ''' message when the value exceeds that row's vlOriginal or is zero, and True otherwise. With
    ''' vlOriginal 100, a value of 120 or 0 fails and 60 passes.
    ''' </summary>
    Public Function funValidateVlRetencao(ByVal parValue As Object) As Boolean

        funValidateVlRetencao = False

        If CDec(glfClasseGrid.RegistroAtivo("vlOriginal")) < CDec(parValue) Then
            Call supFMsgBox("O valor da retenção informado não pode ser maior que o valor original.", _
                            vbInformation, _
                            vbOKOnly)

            Exit Function
        ElseIf CDec(parValue) = 0 Then
            Call supFMsgBox("O valor da retenção deve não pode ser zero.", _
                            vbInformation, _
                            vbOKOnly)

            Exit Function
        End If

        funValidateVlRetencao = True
    End Function

    ''' <summary>
    ''' Pre-increments the counter and returns it, so passing it as the first AddCampo argument
    ''' gives each column the next number: 1 for the checkbox, 2 for the description, and so on.
    ''' </summary>
    Private Function funIncrementaIndiceCampo() As Short
        glfIndiceCampo += 1
        funIncrementaIndiceCampo = glfIndiceCampo
    End Function

    ''' <summary>
    ''' Defines the retention grid columns in order and activates the grid on trgRetencoes. With due
    ''' dates on, the columns are checkbox, description, due date, account, value and retention
    ''' code; with them off the due-date column is absent and the later ones move one place left,
    ''' which trgRetencoes_FetchToolTip relies on.
    ''' </summary>
    Private Sub subCarregaCamposGrid()

        ' Carregados os campos do grid

        glfIndiceCampo = 0                    'contador de campos
        glfClasseGrid.PermiteInserirRegistros = False

        Call glfClasseGrid.Inicializa()
        glfClasseGrid.ImageList = ImageList1

        Call glfClasseGrid.AddCampo(funIncrementaIndiceCampo, _
                                    "chkSelecionado", _
                                    "", _
                                    "", _
                                    "B", _
                                    True, _
                                    3, _
                                    0, _
                                    False, _
                                    False, _
                                    False, Nothing, _
                                    "", Nothing, "", Array6(Array6(False, 1), Array6(True, 2)))

        Call glfClasseGrid.AddCampo(funIncrementaIndiceCampo, _
                                        "dsRetencao", _
                                        "Retenção", _
                                        "", _
                                        "A", _
                                        True, _
                                        40, _
                                        0, _
                                        False, _
                                        False, _
                                        False, Nothing, _
                                        "", Nothing, "", _
                                            "(Null Value)" & Chr(11) & Chr(12))

        ' *Sicom
        ' A Coluna de ‘Vencimento’ do grid de Lista de retenções para Estorno
        ' Passa a ser exibida na Tela de Liquidação nas Telas de Anulação e
        ' Estorno quando o usuário utilizar o conceito de vencimentos

        If glbUsaVencimento Then
            Call glfClasseGrid.AddCampo(funIncrementaIndiceCampo, _
                                        "dtVencimento", _
                                        "Vencimento", _
                                        "", _
                                        "D", _
                                        True, _
                                        6, _
                                        0, _
                                        False, _
                                        False, _
                                        False, Nothing, _
                                        "", Nothing, "", _
                                            "(Null Value)" & Chr(11) & Chr(12))
        End If

        Call glfClasseGrid.AddCampo(funIncrementaIndiceCampo, _
                                        "cdContaContabil", _
                                        "Conta", _
                                        "", _
                                        "N", _
                                        True, _
                                        6, _
                                        0, _
                                        False, _
                                        False, _
                                        False, Nothing, _
                                        "", Nothing, "", _
                                            "(Null Value)" & Chr(11) & Chr(12))

        Call glfClasseGrid.AddCampo(funIncrementaIndiceCampo, _
                                        "vlOriginal", _
                                        "Valor", _
                                        "", _
                                        "N", _
                                        True, _
                                        8, _
                                        2, _
                                        False, _
                                        False, _
                                        False, Nothing, _
                                        "", Nothing, "", _
                                            "(Null Value)" & Chr(11) & Chr(12))

        ' The retention code is added last, with width 0 and flags that differ from the other
        ' columns; it is the value saved as the first item of each selected entry.
        Call glfClasseGrid.AddCampo(funIncrementaIndiceCampo, _
                                    "cdRetencao", _
                                    "UG", _
                                    "", _
                                    "N", _
                                    False, _
                                    0, _
                                    0, _
                                    False, _
                                    True, _
                                    False, Nothing, _
                                    "", Nothing, _
                                    "", _
                                    "(Null Value)" & Chr(11) & Chr(12))

        glfClasseGrid.PermiteInserirRegistros = False           'não permite

        glfClasseGrid.PermiteExcluirRegistros = False           'não permite

        ' Binds the definitions to trgRetencoes; subCarregaConsulta builds a fresh wrapper, runs
        ' this routine, fills the rows and then calls Ativa again.
        Call glfClasseGrid.Ativa(trgRetencoes)


    End Sub

    ''' <summary>
    ''' Rebuilds the screen from the database: it reads the movement to choose between the payment
    ''' and liquidation cases, lists the retentions with a remaining value, sets the initial totals
    ''' and loads the due dates. Grava is disabled first and enabled again only at the end of the
    ''' success path, so a failed query leaves saving unavailable.
    ''' </summary>
    Private Sub subCarregaConsulta()
        Dim rdoRetencao As DAORecordset        'recordset

        Dim rdoRetencaoPPA As DAORecordset


        Dim strSQL As String

        Dim strDsRetencao As String

        strSQL = ""
        strDsRetencao = ""


        sbbButtonBar.ButtonEnabled("Grava") = False

        ' The previous wrapper is finalized and replaced so rows from an earlier load are gone
        ' before new rows are added.
        Call glfClasseGrid.Finaliza()
        glfClasseGrid = New clsEdicaoGrid
        glfGridAberta = False
        Call subCarregaCamposGrid()

        glbSQL = "Select * From Movimento "
        glbSQL = glbSQL & " Where cdUnidadeGestora = " & c_int_cdUnidadeGestora
        glbSQL = glbSQL & " And nrSequencia = " & c_lng_nrSequencia

        ' The negated result is compared with zero, so this block runs when the recordset was
        ' opened; on failure the routine falls through to its end with the grid empty.
        If (Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              CType(2, TipoRecordset), glbPlataforma, rdoRetencao)) = 0 Then

            ' If the movement row is missing, glfidEmpenho and glfCdTipoMovimento keep the values
            ' they already had.
            If Not rdoRetencao.EOF Then
                glfCdTipoMovimento = rdoRetencao("cdTipoMovimento").Value
                glfidEmpenho = rdoRetencao("idEmpenho").Value
                'pdt117168

            End If

            rdoRetencao.Close()

            'pdt117168

            If glfidEmpenho = 2 And glfCdTipoMovimento = 453 Then
                ' Only the captions change here; the retention query, the due-date loader and the
                ' saved vlEstorno branch on the same pair further on.
                fraLiquidacao.Caption = "Pagamento"

                txtVlEstornoLiquidacao.Caption = "Valor do Estorno do Pagamento:"

                txtVlSaldoLiquidacao.Caption = "Saldo do Pagamento a Estornar:"

                txtVlSaldo.Caption = "Total do Estorno do Pagamento:"

            End If

            ' Reset before listing so the sum covers only the rows added in this load.
            glfTotalRetencoes = 0

            ' With idEmpenho 2 and type 450 no retentions are listed, glfTotalRetencoes stays zero
            ' and the grid stays empty.
            If Not (glfidEmpenho = 2 And glfCdTipoMovimento = 450) Then

                ' dtVencimento is available from the derived table only when RetencaoEmpenho is
                ' joined under the same flag, so the select list and the join must switch
                ' together.
                If glbUsaVencimento Then
                    strSQL = "SELECT nrSequencia, cdRetencao, dtVencimento, dtAnoEmissao, dtMovimento, vlMovimento -"

                Else
                    strSQL = "SELECT nrSequencia, cdRetencao, dtAnoEmissao, dtMovimento, vlMovimento -"

                End If

                ' Valor is the retention amount minus everything already reversed for it in
                ' MovimentoEstorno, matched on sequence, year and unit; a retention of 100 with 30
                ' already reversed gives Valor 70.
                strSQL = strSQL & " COALESCE((SELECT COALESCE(SUM(vlMovimento), 0) FROM MovimentoEstorno"
                strSQL = strSQL & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia"
                strSQL = strSQL & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno"
                strSQL = strSQL & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
                strSQL = strSQL & " GROUP BY nrSequencia), 0) as Valor"
                strSQL = strSQL & " FROM (Select Retencao.* "

                If glbUsaVencimento Then
                    strSQL = strSQL & " , RetencaoEmpenho.dtVencimento"
                End If

                If glbUsaVencimento Then

                    strSQL = strSQL & " From Movimento Retencao,"
                    strSQL = strSQL & " RetencaoEmpenho, "

                Else
                    strSQL = strSQL & " From Movimento Retencao,"

                End If

                ' The derived table Pagamentos holds the movements the retentions point to through
                ' nrSequenciaSistema. In the payment case it is just this movement; otherwise it
                ' is every zero-value movement of type 445 or 453 whose nrSequenciaSistema is this
                ' sequence.
                strSQL = strSQL & " (Select Movimento.cdUnidadeGestora, nrSequencia From Movimento"
                strSQL = strSQL & " Where Movimento.cdUnidadeGestora = " & c_int_cdUnidadeGestora

                If glfidEmpenho = 2 And glfCdTipoMovimento = 453 Then
                    strSQL = strSQL & " And nrSequencia = " & c_lng_nrSequencia
                    strSQL = strSQL & " And cdTipoMovimento = 453) Pagamentos"
                Else
                    strSQL = strSQL & " And nrSequenciaSistema = " & c_lng_nrSequencia
                    strSQL = strSQL & " And cdTipoMovimento IN (445,453) AND vlMovimento = 0 ) Pagamentos"
                End If


                ' Only retention movements of types 445 or 453 with system history 453 or 455 are
                ' candidates, and each must link to a Pagamentos row of the same unit.
                strSQL = strSQL & " WHERE Retencao.cdTipoMovimento IN (445,453) AND Retencao.cdHistoricoSistema in (453,455)"


                strSQL = strSQL & " AND Pagamentos.cdUnidadeGestora = Retencao.cdUnidadeGestora"

                strSQL = strSQL & " AND Pagamentos.nrSequencia = Retencao.nrSequenciaSistema"

                ' With due dates on, each retention must match a RetencaoEmpenho row on unit,
                ' idEmpenho, year, nrEmpenho, subempenho and retention code, restricted to this
                ' payment or liquidation sequence; that row supplies its due date.
                If glbUsaVencimento Then

                    strSQL = strSQL & " AND RetencaoEmpenho.cdUnidadeGestora = Retencao.cdUnidadeGestora"

                    strSQL = strSQL & " AND RetencaoEmpenho.idEmpenho = Retencao.idEmpenho"

                    strSQL = strSQL & " AND RetencaoEmpenho.dtAnoEmissao = Retencao.dtAnoEmissao"

                    strSQL = strSQL & " AND RetencaoEmpenho.nrEmpenho = Retencao.nrEmpenho"

                    strSQL = strSQL & " AND RetencaoEmpenho.nrSequenciaSubempenho = Retencao.nrSequenciaSubempenho"

                    strSQL = strSQL & " AND RetencaoEmpenho.cdRetencao = Retencao.cdRetencao"

                    If glfidEmpenho = 2 And glfCdTipoMovimento = 453 Then
                        strSQL = strSQL & " AND RetencaoEmpenho.nrSequenciaPagamento = " & c_lng_nrSequencia


                    Else
                        strSQL = strSQL & " AND RetencaoEmpenho.nrSequenciaLiquidacao = " & c_lng_nrSequencia


                    End If

                End If

                ' The outer filter repeats the Valor expression so fully reversed retentions are
                ' dropped, and NOT EXISTS drops rows that are themselves reversals recorded as
                ' nrSequenciaEstorno. With 100 withheld and 100 reversed the row is not listed.
                strSQL = strSQL & " ) Movimento"
                strSQL = strSQL & " WHERE (vlMovimento - COALESCE((SELECT COALESCE(SUM(vlMovimento), 0) FROM MovimentoEstorno"
                strSQL = strSQL & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia"
                strSQL = strSQL & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno"
                strSQL = strSQL & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
                strSQL = strSQL & " GROUP BY nrSequencia), 0)) > 0"
                strSQL = strSQL & " AND NOT EXISTS (SELECT * FROM MovimentoEstorno"
                strSQL = strSQL & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequenciaEstorno"
                strSQL = strSQL & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
                strSQL = strSQL & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno)"


                ' On failure the routine jumps to its end without activating the grid or enabling
                ' Grava.
                If Not supCreateRecordset(strSQL, _
                             0, _
                             glbDatabaseMvto, _
                             glbDatabaseMvtoODBC, _
                             CType(2, TipoRecordset), glbPlataforma, rdoRetencao) Then
                    GoTo SaidaSemFechar

                End If

                Call AutoNew6(Of clsEdicaoGrid)(glfClasseGrid)

                glfClasseGrid.PermiteInserirRegistros = False           'não permite

                ' Each retention row gets its own PPARetencao lookup for description and account;
                ' when the lookup is empty, AddRegistro is not called and the row's value is not
                ' added to glfTotalRetencoes.
                Do While Not rdoRetencao.EOF

                    Call glfClasseGrid.NovoRegistro()

                    strDsRetencao = ""

                    strSQL = "SELECT       A.cdRetencao"
                    strSQL = strSQL & "  , A.cdContaContabil"
                    strSQL = strSQL & "  , A.dsRetencao"
                    strSQL = strSQL & "  , A.idSituacao "
                    strSQL = strSQL & "  FROM PPARetencao A"


                    ' The unit used is the one the PPA database function returns for this unit and
                    ' exercise, and the retention code comes from the current movement row.
                    strSQL = strSQL & " WHERE A.cdUnidadeGestora = " & glbPrefixoPPA _
                        & "PPA.dbo.funRetornacdUGRetencao(" & c_int_cdUnidadeGestora _
                                        & "," & glbExercicio & ") "
                    strSQL = strSQL & ("   AND A.cdRetencao = " & rdoRetencao("cdRetencao").Value)
                    ' Of the retention's versions, only the one with the latest dtVigencia whose
                    ' year does not exceed glbExercicio is taken, so later versions are ignored.
                    strSQL = strSQL & "   AND A.dtVigencia IN (SELECT MAX(B.dtvigencia) "
                    strSQL = strSQL & "                          FROM PPARETENCAO B "
                    strSQL = strSQL & "                         WHERE Year(B.dtVigencia) <= " & glbExercicio
                    strSQL = strSQL & "                           AND A.cdUnidadeGestora = B.cdUnidadeGestora "
                    strSQL = strSQL & "                           AND A.cdRetencao = B.cdRetencao "
                    strSQL = strSQL & "                         GROUP BY cdRetencao "
                    strSQL = strSQL & "                       ) "
                    ' If this lookup fails, the outer recordset is closed and the routine exits
                    ' with Grava still disabled and the grid not activated.
                    If Not supCreateRecordset(strSQL, _
                        0, _
                        glbDataBasePA, _
                         glbDataBasePAODBC, _
                         CType(2, TipoRecordset), glbPlataforma, rdoRetencaoPPA) Then
                        rdoRetencao.Close()
                        Exit Sub
                    End If

                    If Not rdoRetencaoPPA.EOF Then

                        ' The description shows as code, hyphen and text; the account comes from
                        ' PPARetencao, while the value is the remaining Valor rather than the
                        ' original movement amount.
                        strDsRetencao = rdoRetencaoPPA("cdRetencao").Value & "-" & rdoRetencaoPPA("dsretencao").Value
                        glfClasseGrid.AddValor("chkSelecionado", False)
                        glfClasseGrid.AddValor("cdRetencao", rdoRetencaoPPA("cdRetencao").Value)
                        glfClasseGrid.AddValor("dsRetencao", strDsRetencao)
                        If glbUsaVencimento Then
                            glfClasseGrid.AddValor("dtVencimento", rdoRetencao("dtVencimento").Value)
                        End If
                        glfClasseGrid.AddValor("cdContaContabil", rdoRetencaoPPA("cdContaContabil").Value)
                        glfClasseGrid.AddValor("vlOriginal", rdoRetencao("Valor").Value)

                        glfTotalRetencoes = glfTotalRetencoes + rdoRetencao("Valor").Value
                        Call glfClasseGrid.AddRegistro()

                    End If
                    ' Closed on every pass so the next lookup can reuse the same variable.
                    rdoRetencaoPPA.Close()

                    rdoRetencao.MoveNext()
                Loop

                rdoRetencao.Close()


            End If

            'pdt117168
            trgEstornoVencimento.Rows = 0
            ' The due-date grid is emptied and its sum reset here; one of the loaders at the end
            ' of this routine fills it again.
            trgEstornoVencimento.Refresh(0)
            glfSomaVencimentos = 0
            fraEstornoVencimento.Visible = False
            'pdt107393
            If glbUsaVencimento Then
                fraEstornoVencimento.Visible = True
            End If

            Call glfClasseGrid.Ativa(trgRetencoes)

            ' Initial totals: balance as supplied, total = vlAnulacao, selected retentions = 0,
            ' net = vlAnulacao minus all listed retentions. With vlAnulacao 1000 and retentions of
            ' 100 and 50, net and reversal show 850 while the total shows 1000.
            txtVlSaldoLiquidacao.Text = Format6(c_cur_vlSaldoAnulacao, "##,###,###,##0.00", 0, 0)

            txtVlSaldo.Text = Format6(c_cur_vlAnulacao, "##,###,###,##0.00", 0, 0)

            txtSomaRetencoesSelecionadas.Text = Format6(0, "##,###,###,##0.00", 0, 0)

            txtVlLiquidadoLiquido.Text = Format6(c_cur_vlAnulacao - glfTotalRetencoes, "##,###,###,##0.00", 0, 0)

            ' txtVlEstornoLiquidacao mirrors the net value; txtVlLiquidadoLiquido_Leave keeps it
            ' in step after edits.
            txtVlEstornoLiquidacao.Text = Format6(CDec(txtVlLiquidadoLiquido.Text), "##,###,###,##0.00", 0, 0)

            'pdt122624
            fraRetencoes.Enabled = False

            ' The retention frame is usable only when at least one row was listed, and the first
            ' row then becomes current.
            If trgRetencoes.Rows > 0 Then
                fraRetencoes.Enabled = True
                trgRetencoes.RowIndex = 1
            End If

            ' The payment loader reads the grid filled above to subtract retentions by due date,
            ' so it has to run after the rows are added.
            If glfidEmpenho = 2 And glfCdTipoMovimento = 453 Then
                If Not funCarregaSaldoPagamento() Then

                End If

            Else
                Call funCarregaSaldoVencimento()
            End If

            ' Marks the grid as active for Form_Unload and makes Grava visible and enabled after
            ' subLimpaForm hid it.
            trgRetencoes.AllowTabs = False
            glfGridAberta = True

            sbbButtonBar.Buttons("Grava").Visible = True

            sbbButtonBar.ButtonEnabled("Grava") = True

        End If

SaidaSemFechar:

    End Sub
    ''' <summary>
    ''' Reloads the screen from the database without clearing it first.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        Call subCarregaConsulta()

    End Sub


    ''' <summary>
    ''' Checks the amounts in a fixed order and stops at the first failure with a message, focus
    ''' moved back to the control at fault and Grava enabled again. Only when every check passes are
    ''' the output arrays and vlEstorno filled and the form closed.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim Registro, Linha As Short

        ' Disabled at once so another click cannot start a second save while the checks run; each
        ' failure branch turns it back on.
        sbbButtonBar.ButtonEnabled("Grava") = False

        ' A zero total means neither a net value nor a selected retention was given.
        If CDec(txtVlSaldo.Text) = 0 Then
            supSMsgBox("Não foi informado valor para estorno líquido ou selecionado retenção para ser estornada!", vbExclamation)

            supVoltaCampo(txtVlLiquidadoLiquido)

            sbbButtonBar.ButtonEnabled("Grava") = True

            Exit Sub
        End If

        ' The net value must fit in the liquidation balance after all listed retentions: a balance
        ' of 1000 with 150 in retentions allows at most 850 net.
        If CDec(txtVlLiquidadoLiquido.Text) > CDec(txtVlSaldoLiquidacao.Text) - glfTotalRetencoes Then
            supSMsgBox("Valor do estorno líquido superior ao saldo da liquidação a estornar subtraído das retenções!", vbExclamation)

            supVoltaCampo(txtVlLiquidadoLiquido)
            sbbButtonBar.ButtonEnabled("Grava") = True

            Exit Sub
        End If

        ' When glbidAntecipacaoRecurso is not enuNaoUsaAntecipacaoRecurso and the category is 10
        ' or 2, the net value must equal the whole balance; a balance of 1000 with 600 net is
        ' refused.
        If glbidAntecipacaoRecurso <> enuidAntecipacaoRecurso.enuNaoUsaAntecipacaoRecurso And _
           (locCatEmpenho = 10 Or _
            locCatEmpenho = 2) Then
            If CDec(txtVlLiquidadoLiquido.Text) <> CDec(txtVlSaldoLiquidacao.Text) Then
                supSMsgBox("Empenho de Recurso Antecipado não permite estorno de liquidação parcial.", vbExclamation)
                supVoltaCampo(txtVlLiquidadoLiquido)
                sbbButtonBar.ButtonEnabled("Grava") = True
                Exit Sub
            End If
        End If

        Dim ValorSomaNaoSelecionada As Decimal

        Dim Linha1 As Short

        Dim CurVlRetencaoSelecionada As Decimal

        'Se o total das retenções não selecioinadas for maior que a saldo da liquidação - o valor do estorno, não deixa gravar
        'pois não dará para estornar a diferença

        ValorSomaNaoSelecionada = 0
        ' The unselected retentions must still fit in what remains of the balance after this
        ' reversal. With balance 1000, net 600 and 100 selected, the total is 700 and 300 remains,
        ' so leaving 400 unselected is refused while 250 passes.
        For Linha1 = 1 To glfClasseGrid.NrRegistros()
            If glfClasseGrid(Linha1, "chkSelecionado") = False Then
                ValorSomaNaoSelecionada = ValorSomaNaoSelecionada + glfClasseGrid(Linha1, "vlOriginal")
            End If
        Next Linha1

        ' The selected retentions may not exceed the total, which is net plus selected retentions
        ' once any checkbox handler or the net field's Leave handler has run.
        If CDec(txtSomaRetencoesSelecionadas.Text) > CDec(txtVlSaldo.Text) Then
            supSMsgBox("A soma das retenções a estornar selecionadas de R$ " & Format6(CDec(txtSomaRetencoesSelecionadas.Text), "##,###,###,##0.00", 0, 0) _
                & " não poderá ser superior ao valor do estorno de R$ " & Format6(CDec(txtVlSaldo.Text), "##,###,###,##0.00", 0, 0) & "!", vbExclamation)
            supVoltaCampo(trgRetencoes)
            sbbButtonBar.ButtonEnabled("Grava") = True
            Exit Sub
        End If

        'pdt122624

        If ValorSomaNaoSelecionada > CDec(txtVlSaldoLiquidacao.Text) - CDec(txtVlSaldo.Text) Then
            supSMsgBox("O saldo das retenções a estornar de R$ " & Format6(ValorSomaNaoSelecionada, "##,###,###,##0.00", 0, 0) & " não poderá ser superior ao saldo da liquidação de R$ " _
                & Format6(CDec(txtVlSaldoLiquidacao.Text) - CDec(txtVlSaldo.Text), "##,###,###,##0.00", 0, 0) & " após este estorno!", vbExclamation)
            supVoltaCampo(trgRetencoes)
            sbbButtonBar.ButtonEnabled("Grava") = True
            Exit Sub
        End If


        'pdt117168
        If glbUsaVencimento And Not glfNaoValidaVencimento Then

            glfSomaVencimentos = 0

            ' At least one due-date row is required; an upper bound of 0 means only the unused
            ' slot exists.
            If UBound6(locEstornoVencimento, 1) = 0 Then
                supSMsgBox("Não foi informado nenhum vencimento para o estorno!", vbExclamation)
                supVoltaCampo(trgEstornoVencimento)
                sbbButtonBar.ButtonEnabled("Grava") = True
                Exit Sub

            Else

                ' Empty reversal cells count as zero, and the sum must equal the net value
                ' exactly, for example due dates of 500 and 350 for a net of 850.
                For Registro = 1 To UBound6(locEstornoVencimento, 1)

                    glfSomaVencimentos = glfSomaVencimentos + CDec(If(locEstornoVencimento(Registro).vlEstorno = "", 0, _
                            locEstornoVencimento(Registro).vlEstorno))

                Next

                If CDec(txtVlLiquidadoLiquido.Text) <> glfSomaVencimentos Then
                    supSMsgBox("Soma dos vencimentos difere do valor informado de estorno líquido!", vbExclamation)
                    supVoltaCampo(trgEstornoVencimento)
                    sbbButtonBar.ButtonEnabled("Grava") = True
                    Exit Sub

                Else
                    ' One pair is appended per due-date row: the date, and its typed reversal plus
                    ' the value of every selected retention on the same due date. A row of 500
                    ' with a selected retention of 40 on that date yields 540.
                    For Registro = 1 To UBound6(locEstornoVencimento, 1)
                        ' The array grows by one before the slot at its new upper bound is filled,
                        ' which keeps index 0 empty.
                        RedimPreserve6(c_var_GridVencimentos, New Integer() {0, UBound6(c_var_GridVencimentos, 1) + 1})

                        CurVlRetencaoSelecionada = CDec(If(locEstornoVencimento(Registro).vlEstorno = "", 0, _
                                locEstornoVencimento(Registro).vlEstorno))

                        For Linha = 1 To glfClasseGrid.NrRegistros()
                            If glfClasseGrid(Linha, "chkSelecionado") = True Then
                                If glfClasseGrid(Linha, "dtVencimento") = locEstornoVencimento(Registro).dtVencto Then
                                    CurVlRetencaoSelecionada = CurVlRetencaoSelecionada + CDec(glfClasseGrid(Linha, "vlOriginal"))
                                End If
                            End If
                        Next Linha

                        c_var_GridVencimentos(UBound6(c_var_GridVencimentos, 1)) = Array6(locEstornoVencimento(Registro).dtVencto, _
                                                                                        CurVlRetencaoSelecionada)

                    Next Registro
                End If

            End If
        End If

        'pdt117168
        For Linha = 1 To glfClasseGrid.NrRegistros()
            ' Checked rows are appended in grid order and unchecked rows are left out.
            If glfClasseGrid(Linha, "chkSelecionado") = True Then
                RedimPreserve6(c_var_ItensSelecionados, New Integer() {0, UBound6(c_var_ItensSelecionados, 1) + 1})
                If glbUsaVencimento Then
                    c_var_ItensSelecionados(UBound6(c_var_ItensSelecionados, 1)) = Array6(glfClasseGrid(Linha, _
                                                                                          "cdRetencao"), _
                                                                                          glfClasseGrid(Linha, _
                                                                                          "cdContaContabil"), _
                                                                                          glfClasseGrid(Linha, _
                                                                                          "vlOriginal"), _
                                                                                          glfClasseGrid(Linha, _
                                                                                          "dtVencimento"))

                Else
                    ' Without due dates the fourth item is Null6, so every element has four items.
                    c_var_ItensSelecionados(UBound6(c_var_ItensSelecionados, 1)) = Array6(glfClasseGrid(Linha, _
                                                                                                                 "cdRetencao"), _
                                                                                                                 glfClasseGrid(Linha, _
                                                                                                                 "cdContaContabil"), _
                                                                                                                 glfClasseGrid(Linha, _
                                                                                                                 "vlOriginal"), Null6)

                End If
            End If
        Next Linha


        ' The caller receives the net value in the payment case and the total (net plus selected
        ' retentions) otherwise.
        If glfidEmpenho = 2 And glfCdTipoMovimento = 453 Then
            c_cur_vlEstorno = CDec(txtVlEstornoLiquidacao.Text)

        Else
            c_cur_vlEstorno = CDec(txtVlSaldo.Text)

        End If

        'pdt117017
        glfGravou = True

        ' glfGravou is already True here, so Form_Unload keeps vlEstorno.
        supFechaForm()

    End Sub

    ''' <summary>
    ''' Rebuilds the empty grid and then reloads everything, ending in the same state as a fresh
    ''' load.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Call subLimpaForm()
        Call subCarregaConsulta()

    End Sub

    ''' <summary>
    ''' Discards the current grid wrapper, rebuilds the empty column layout and hides and disables
    ''' Grava; subCarregaConsulta shows the button again when it completes.
    ''' </summary>
    Private Sub subLimpaForm()

        Call glfClasseGrid.Finaliza()
        glfClasseGrid = New clsEdicaoGrid
        glfGridAberta = False
        Call subCarregaCamposGrid()

        sbbButtonBar.Buttons("Grava").Visible = False

        sbbButtonBar.ButtonEnabled("Grava") = False

    End Sub

    Private Sub trgEstornoVencimento_CellChange() Handles trgEstornoVencimento.CellChange
        Call supTGCellChange(trgEstornoVencimento)
    End Sub

    ''' <summary>
    ''' Supplies each cell of the unbound grid from locEstornoVencimento, using the row number as
    ''' the array index; columns 1 to 5 map to liquidation date, liquidation value, due date,
    ''' balance and reversal, and other columns are left unchanged.
    ''' </summary>
    Private Sub trgEstornoVencimento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEstornoVencimento.Fetch

        Select Case Col
            Case 1
                Value = Trim(locEstornoVencimento(Row).dtLiquidacao)
            Case 2
                Value = Trim(locEstornoVencimento(Row).vlLiquidacao)
            Case 3
                Value = Trim(locEstornoVencimento(Row).dtVencto)
            Case 4
                Value = Trim(locEstornoVencimento(Row).vlParcela)
            Case 5
                Value = Trim(locEstornoVencimento(Row).vlEstorno)

        End Select
    End Sub

    ''' <summary>
    ''' The focus helper is not run while glbMsgBoxAtivo is set.
    ''' </summary>
    Private Sub trgEstornoVencimento_Enter() Handles trgEstornoVencimento.Enter
        If Not glbMsgBoxAtivo Then
            Call supTGGotFocus(trgEstornoVencimento)
        End If
    End Sub

    ''' <summary>
    ''' On leaving the due-date grid, a missing net value clears the due dates; otherwise, unless
    ''' validation is off, at least one row is required and the reversal sum must equal the net
    ''' value. A mismatch only shows a message and moves focus back, and the save repeats the same
    ''' check.
    ''' </summary>
    Private Sub trgEstornoVencimento_Leave() Handles trgEstornoVencimento.Leave

        'pdt117168
        If supValidaCampo(trgEstornoVencimento) Then
            ' Without a net value the array shrinks to its unused slot and the grid shows no rows.
            If Not supCampoPreenchido(txtVlLiquidadoLiquido) Then
                ReDim locEstornoVencimento(0 To 0)
                trgEstornoVencimento.Rows = 0
                trgEstornoVencimento.Refresh(0)
            Else
                glfSomaVencimentos = 0
                If Not glfNaoValidaVencimento Then
                    If UBound6(locEstornoVencimento, 1) = 0 Then
                        supSMsgBox("Não foi informado nenhum vencimento para o estorno!", vbExclamation)
                        supVoltaCampo(trgEstornoVencimento)
                        Exit Sub
                    Else

                        For locContador = 1 To UBound6(locEstornoVencimento, 1)

                            glfSomaVencimentos = glfSomaVencimentos + CDec(If(locEstornoVencimento(locContador).vlEstorno = "", 0, _
                                    locEstornoVencimento(locContador).vlEstorno))

                        Next

                        If CDec(txtVlLiquidadoLiquido.Text) <> glfSomaVencimentos Then
                            supSMsgBox("Soma dos vencimentos difere do valor informado de estorno líquido!", vbExclamation)
                            supVoltaCampo(trgEstornoVencimento)

                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes an edited cell back to locEstornoVencimento once supValidaCampo passes. In column 5,
    ''' a reversal above the row's balance is refused: the cell is reset to the balance, the grid
    ''' refreshed, HOME sent and the edit cancelled. With a balance of 300, typing 350 leaves 300;
    ''' an empty entry is stored as typed and later counts as zero.
    ''' </summary>
    Private Sub trgEstornoVencimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstornoVencimento.CellValidate
        If supValidaCampo(trgEstornoVencimento) Then
            Select Case Col
                Case 1
                    locEstornoVencimento(Row).dtLiquidacao = Value
                Case 2
                    locEstornoVencimento(Row).vlLiquidacao = Value
                Case 3
                    locEstornoVencimento(Row).dtVencto = Value
                Case 4
                    locEstornoVencimento(Row).vlParcela = Value
                Case 5
                    If Not (Value = "") Then
                        If CDec(Value) > locEstornoVencimento(Row).vlParcela Then
                            supSMsgBox("Valor do estorno de vencimento maior que o saldo do vencimento!", vbExclamation)
                            Value = locEstornoVencimento(Row).vlParcela
                            locEstornoVencimento(Row).vlEstorno = Value
                            trgEstornoVencimento.Refresh(0)
                            Call modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    locEstornoVencimento(Row).vlEstorno = Value
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the selected-retention sum and the total after a click, with total = net +
    ''' selected. With net 800 and checked rows of 50 and 30, the sum shows 80 and the total 880.
    ''' </summary>
    Private Sub trgRetencoes_Click() Handles trgRetencoes.Click
        Dim Registro As Short

        Dim CurValora As Decimal

        CurValora = 0
        For Registro = 1 To glfClasseGrid.NrRegistros()
            If glfClasseGrid(Registro, "chkSelecionado") Then
                CurValora = CurValora + glfClasseGrid(Registro, "vlOriginal")
            End If
        Next Registro
        txtSomaRetencoesSelecionadas.Text = Format6(CurValora, "##,###,###,##0.00", 0, 0)
        txtVlSaldo.Text = Format6(CDec(txtVlLiquidadoLiquido.Text) + CDec(txtSomaRetencoesSelecionadas.Text), "##,###,###,##0.00", 0, 0)
    End Sub

    ''' <summary>
    ''' Shows the account description as the tooltip over the account column, which is column 4 when
    ''' the due-date column exists and 3 otherwise, matching the order in subCarregaCamposGrid.
    ''' </summary>
    Private Sub trgRetencoes_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgRetencoes.FetchToolTip

        If glbUsaVencimento Then
            If Col = 4 Then
                Value = Trim(funBuscaContaContabil(CInt(Trim(glfClasseGrid(Row, "cdContaContabil"))), 9999, False, #12/30/1899#, False))
            End If

        Else
            If Col = 3 Then
                Value = Trim(funBuscaContaContabil(CInt(Trim(glfClasseGrid(Row, "cdContaContabil"))), 9999, False, #12/30/1899#, False))

            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks or unmarks every row, making each row the reference row before EditValor so the change
    ''' lands on it, then recomputes the totals the same way trgRetencoes_Click does.
    ''' </summary>
    Private Sub trgRetencoes_ItemMenuClick(ByVal ItemMenu As Short) Handles trgRetencoes.ItemMenuClick
        Dim Registro, rEGITROS As Short

        Dim CurValor As Decimal

        For rEGITROS = 1 To glfClasseGrid.NrRegistros()
            trgRetencoes.ReferenceRow = rEGITROS
            glfClasseGrid.EditValor("chkSelecionado", (ItemMenu = MENU_MARCAR_TODOS))
        Next rEGITROS

        CurValor = 0
        For Registro = 1 To glfClasseGrid.NrRegistros()
            If glfClasseGrid(Registro, "chkSelecionado") Then
                CurValor = CurValor + glfClasseGrid(Registro, "vlOriginal")
            End If
        Next Registro
        txtSomaRetencoesSelecionadas.Text = Format6(CurValor, "##,###,###,##0.00", 0, 0)
        txtVlSaldo.Text = Format6(CDec(txtVlLiquidadoLiquido.Text) + CDec(txtSomaRetencoesSelecionadas.Text), "##,###,###,##0.00", 0, 0)
    End Sub
    ''' <summary>
    ''' When due dates are on, fills locEstornoVencimento from SaldoVencimentoEmpenho for this
    ''' liquidation, with each row's reversal defaulting to its full balance. Returns True on
    ''' success or when due dates are off, and False when a query fails; glfNaoValidaVencimento is
    ''' decided here as well.
    ''' </summary>
    Private Function funCarregaSaldoVencimento() As Boolean
        Dim rdoVencimentos As DAORecordset

        Dim rdoMovimento As DAORecordset

        Dim intAnoEmissao As Short

        Dim strEmpenho As String = ""

        Dim dtMovimento As Object = Nothing

        Dim intSubEmpenho As Short

        funCarregaSaldoVencimento = False
        ' Set before any query so the due-date checks stay off unless the movement is found below.
        glfNaoValidaVencimento = True


        If glbUsaVencimento Then
            intAnoEmissao = 0
            strEmpenho = ""
            intSubEmpenho = 0

            glbSQL = "Select * From Movimento "
            glbSQL = glbSQL & " Where cdUnidadeGestora = " & c_int_cdUnidadeGestora
            glbSQL = glbSQL & " And nrSequencia = " & c_lng_nrSequencia


            If Not supCreateRecordset(glbSQL, _
                  0, _
                  glbDatabaseMvto, _
                  glbDatabaseMvtoODBC, _
                  CType(2, TipoRecordset), glbPlataforma, rdoMovimento) Then
                GoTo Saida

            End If
            If Not rdoMovimento.EOF Then
                intAnoEmissao = rdoMovimento("dtAnoEmissao").Value
                strEmpenho = rdoMovimento("nrEmpenho").Value
                intSubEmpenho = rdoMovimento("nrSequenciaSubEmpenho").Value
                'janeirinho
                glfNaoValidaVencimento = False
                'janeirinho
            End If
            rdoMovimento.Close()

            ' The balance is credits minus debits for a commitment issued in the current exercise,
            ' and debits minus credits for earlier years.
            If intAnoEmissao = Val(glbExercicio) Then
                glbSQL = "SELECT cdUnidadeGestora, inVencimento, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, nrSequenciaLiquidacao, dtVencimento, SUM(vlCredito - vlDebito) as vlSaldo"
            Else
                glbSQL = "SELECT cdUnidadeGestora, inVencimento, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, nrSequenciaLiquidacao, dtVencimento, SUM(vlDebito - vlCredito) as vlSaldo"
            End If

            glbSQL = glbSQL & " FROM SaldoVencimentoEmpenho"
            glbSQL = glbSQL & " Where cdUnidadeGestora = " & c_int_cdUnidadeGestora
            glbSQL = glbSQL & " AND dtAnoEmissao = " & intAnoEmissao
            ' Quotes are doubled because the number is inserted as a SQL string literal.
            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(strEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & intSubEmpenho
            glbSQL = glbSQL & " AND nrSequenciaLiquidacao = " & c_lng_nrSequencia

            ' Due-date kinds read: 4 when idEmpenho is 2, 1 for the current exercise, and 2 or 3
            ' for earlier years.
            If glfidEmpenho = 2 Then
                glbSQL = glbSQL & " AND inVencimento = 4"
            Else
                If intAnoEmissao = Val(glbExercicio) Then
                    glbSQL = glbSQL & " AND inVencimento = 1"
                Else
                    glbSQL = glbSQL & " AND inVencimento IN (2,3)"

                End If
            End If

            ' Grouping sums the balance entries per due date, and the order by due date becomes
            ' the grid order.
            glbSQL = glbSQL & " GROUP BY cdUnidadeGestora , inVencimento, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, nrSequenciaLiquidacao, dtVencimento"
            glbSQL = glbSQL & " ORDER BY nrSequenciaLiquidacao, dtVencimento"

            If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, _
                                  CType(2, TipoRecordset), glbPlataforma, rdoVencimentos) Then
                GoTo Saida

            End If

            If Not rdoVencimentos.EOF Then

                ' Moving to the last row and back makes RecordCount the full row count before it
                ' sizes the array.
                rdoVencimentos.MoveLast(0)
                rdoVencimentos.MoveFirst()
                ' ReDim without Preserve replaces earlier content, leaving one element per due
                ' date after the unused slot 0.
                ReDim locEstornoVencimento(0 To rdoVencimentos.RecordCount)

                For locContador = 1 To rdoVencimentos.RecordCount
                    ' Only the first element gets the liquidation sequence, date and value, with
                    ' the date read from the liquidation movement.
                    If locContador = 1 Then

                        locEstornoVencimento(locContador).nrSeqLiquidacao = Trim(Str6(rdoVencimentos("nrSequenciaLiquidacao").Value))
                        glbSQL = "Select dtMovimento, vlMovimento FROM Movimento WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora

                        glbSQL = glbSQL & (" AND nrSequencia = " & rdoVencimentos("nrSequenciaLiquidacao").Value)
                        ' Called without an output recordset, so the result is read from
                        ' glbSnapShot afterwards; a failure closes the due-date recordset and
                        ' returns False.
                        If Not supCreateRecordset(glbSQL, _
                                           0, _
                                           glbDatabaseMvto, _
                                           glbDatabaseMvtoODBC, _
                                           CType(2, TipoRecordset), glbPlataforma) Then
                            rdoVencimentos.Close()
                            GoTo Saida

                        End If
                        If Not glbSnapShot.EOF Then

                            dtMovimento = glbSnapShot("dtMovimento").Value

                        End If
                        glbSnapShot.Close()
                        locEstornoVencimento(locContador).dtLiquidacao = Trim(dtMovimento)

                        locEstornoVencimento(locContador).vlLiquidacao = Trim(c_cur_vlSaldoAnulacao)

                    End If

                    locEstornoVencimento(locContador).dtVencto = Trim(rdoVencimentos("dtVencimento").Value)

                    locEstornoVencimento(locContador).vlParcela = Trim(rdoVencimentos("vlSaldo").Value)

                    ' The reversal defaults to the full balance of each due date, so an untouched
                    ' grid reverses everything that is due.
                    locEstornoVencimento(locContador).vlEstorno = Trim(rdoVencimentos("vlSaldo").Value)

                    rdoVencimentos.MoveNext()

                Next locContador

                'Quando existe apenas um item no grid e o valor digitado for diferente do valor
                'selecionado total do estorno vai dar erro (O PARAMETRO CampoNome ESTA INCORRETO) - PDT108175

                If rdoVencimentos.RecordCount = 1 Then
                    ' With a single due date, its reversal takes the current net text so the
                    ' due-date sum matches the net value without editing.
                    locEstornoVencimento(1).vlEstorno = txtVlLiquidadoLiquido.Text
                End If

                ' The row count equals the array's upper bound, so grid rows 1 to N map to
                ' elements 1 to N.
                trgEstornoVencimento.Rows = UBound6(locEstornoVencimento, 1)

                trgEstornoVencimento.Refresh(0)

            End If

            rdoVencimentos.Close()
        End If

        ' Reached when due dates are off, when no rows exist, or after filling; query failures
        ' jump past it to Saida and leave False.
        funCarregaSaldoVencimento = True

Saida:

    End Function


    ''' <summary>
    ''' On leaving the net field, empty becomes 0, the text is formatted, and a value above the
    ''' balance minus all listed retentions is refused, with wording that depends on idEmpenho being
    ''' 1. Otherwise a single due-date row takes the net value, and the total and reversal texts are
    ''' recalculated.
    ''' </summary>
    Private Sub txtVlLiquidadoLiquido_Leave() Handles txtVlLiquidadoLiquido.Leave
        If supValidaCampo(txtVlLiquidadoLiquido) Then
            If txtVlLiquidadoLiquido.Text = "" Then
                txtVlLiquidadoLiquido.Text = "0"
            End If

            txtVlLiquidadoLiquido.Text = Format6(txtVlLiquidadoLiquido.Text, "##,###,###,##0.00", 0, 0)
            If CDec(txtVlLiquidadoLiquido.Text) > CDec(txtVlSaldoLiquidacao.Text) - glfTotalRetencoes Then
                If glfidEmpenho = 1 Then
                    supSMsgBox("Valor do estorno líquido superior ao saldo da liquidação a estornar subtraído das retenções!", vbExclamation)
                Else
                    supSMsgBox("Valor do estorno líquido superior ao saldo do empenho a estornar subtraído das retenções!", vbExclamation)

                End If
                supVoltaCampo(txtVlLiquidadoLiquido)
                Exit Sub
            End If
            'pdt117168
            If trgEstornoVencimento.Rows = 1 Then
                ' With one due-date row, its reversal follows the net value so the due-date check
                ' passes without editing the grid.
                locEstornoVencimento(1).vlEstorno = txtVlLiquidadoLiquido.Text
                glfSomaVencimentos = If(locEstornoVencimento(1).vlEstorno = "", 0, locEstornoVencimento(1).vlEstorno)
                trgEstornoVencimento.Refresh(0)
            End If
            ' Total = net + selected retentions; a net of 850 with 50 selected gives 900.
            txtVlSaldo.Text = Format6(CDec(txtVlLiquidadoLiquido.Text) + CDec(txtSomaRetencoesSelecionadas.Text), "##,###,###,##0.00", 0, 0)
            txtVlEstornoLiquidacao.Text = Format6(CDec(txtVlLiquidadoLiquido.Text), "##,###,###,##0.00", 0, 0)
        End If
    End Sub

    Private Sub txtVlLiquidadoLiquido_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlLiquidadoLiquido.KeyDown
        Call supVerificaTeclasEspeciais(txtVlLiquidadoLiquido, KeyCode)
    End Sub

    Private Sub txtVlLiquidadoLiquido_KeyPress(ByRef KeyAscii As Short) Handles txtVlLiquidadoLiquido.KeyPress
        Call supInputNumerico(txtVlLiquidadoLiquido, KeyAscii)
    End Sub
    ''' <summary>
    ''' Loader for the payment case. For each due date of the liquidation behind this payment, it
    ''' computes what can still be reversed (paid, minus already reversed, minus the retentions
    ''' listed for that date) and stores it as both balance and default reversal. Returns True only
    ''' when the movement and due-date queries opened and every lookup succeeded.
    ''' </summary>
    Private Function funCarregaSaldoPagamento() As Boolean
        Dim rdoVencimentos As DAORecordset

        Dim Ano As Short

        Dim SeqLiquidado As Integer

        Dim Empenho As String = ""

        Dim CurValor As Decimal

        funCarregaSaldoPagamento = False

        Dim dtMovimento As Object = Nothing
        Dim varDataPag As Object

        ' The negated result is compared with zero, so the block runs when the movement opened;
        ' the payment's nrSequenciaSistema then serves as the liquidation sequence in the due-date
        ' queries.
        If (Not supCreateRecordset("Select * From Movimento " & _
                           " Where cdUnidadeGestora = " & c_int_cdUnidadeGestora & _
                           " And nrSequencia = " & c_lng_nrSequencia, _
                             0, _
                             glbDatabaseMvto, _
                             glbDatabaseMvtoODBC, _
                             CType(2, TipoRecordset), glbPlataforma, rdoVencimentos)) = 0 Then

            If Not rdoVencimentos.EOF Then
                Ano = rdoVencimentos("dtAnoEmissao").Value
                Empenho = rdoVencimentos("nrEmpenho").Value
                'pdt122624
                SeqLiquidado = rdoVencimentos("nrSequenciaSistema").Value

            End If
            rdoVencimentos.Close()

            'Mesmo causal considerado Controla Empenho deve ir aos vencimentos.
            If (Not supCreateRecordset("SELECT cdUnidadeGestora, inVencimento, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho," & _
                                   " nrSequenciaLiquidacao, dtVencimento" & _
                                   " FROM SaldoVencimentoEmpenho" & _
                                   " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora & _
                                   " AND dtAnoEmissao = " & Ano & _
                                   " AND nrEmpenho = '" & Replace(Empenho, "'", "''") & "'" & _
                                   " AND nrSequenciaSubempenho = 0" & _
                                   " AND inVencimento = 4" & _
                                   " AND nrSequenciaLiquidacao = " & SeqLiquidado & _
                                   " GROUP BY cdUnidadeGestora , inVencimento, dtAnoEmissao, nrEmpenho," & _
                                   " nrSequenciaSubempenho, nrSequenciaLiquidacao, dtVencimento" & _
                                   " ORDER BY nrSequenciaLiquidacao, dtVencimento", _
                              0, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              CType(2, TipoRecordset), glbPlataforma, rdoVencimentos)) = 0 Then

                If Not rdoVencimentos.EOF Then
                    rdoVencimentos.MoveLast(0)
                    rdoVencimentos.MoveFirst()
                    ' Preserve keeps existing elements up to the new size, and the fields set
                    ' below overwrite them.
                    ReDim Preserve locEstornoVencimento(0 To rdoVencimentos.RecordCount)
                    For locContador = 1 To rdoVencimentos.RecordCount
                        If locContador = 1 Then
                            If Not supCreateRecordset("SELECT dtPagamento" & " FROM SaldoPagamentoEmpenho" & " WHERE cdUnidadeGestora = " & rdoVencimentos("cdUnidadeGestora").Value & _
                                                                     " AND dtAnoEmissao = " & rdoVencimentos("dtAnoEmissao").Value & _
                                                                 " AND nrEmpenho = " & "'" & Replace(rdoVencimentos("nrEmpenho").Value & "", "'", "''") & "'" & _
                                                                 " AND nrSequenciaSubempenho = " & rdoVencimentos("nrSequenciaSubEmpenho").Value & _
                                                                 " AND nrSequenciaPagamento = " & c_lng_nrSequencia, _
                                                                   0, _
                                                                   glbDatabaseMvto, _
                                                                 glbDatabaseMvtoODBC, _
                                                                 CType(2, TipoRecordset), glbPlataforma) Then
                                rdoVencimentos.Close()
                                GoTo Saida
                            End If

                            If Not glbSnapShot.EOF Then
                                varDataPag = glbSnapShot("dtPagamento").Value

                            End If


                            glbSnapShot.Close()
                            ' The liquidation date comes from the liquidation's due-date movement
                            ' with idTipoMovimento 1 and the same kind, and vlLiquidacao of the
                            ' first row is set to 0 in this case.
                            If Not supCreateRecordset("SELECT dtMovimento" & " FROM MovimentoVencimentoEmpenho" & " WHERE cdUnidadeGestora = " & rdoVencimentos("cdUnidadeGestora").Value & _
                                                                    " AND dtAnoEmissao = " & rdoVencimentos("dtAnoEmissao").Value & _
                                                                " AND nrEmpenho = " & "'" & Replace(rdoVencimentos("nrEmpenho").Value & "", "'", "''") & "'" & _
                                                                " AND nrSequenciaSubempenho = " & rdoVencimentos("nrSequenciaSubEmpenho").Value & _
                                                                " AND nrSequenciaLiquidacao = " & SeqLiquidado & _
                                                                " AND idTipoMovimento = 1" & _
                                                                " AND inVencimento = " & rdoVencimentos("inVencimento").Value, _
                                                                   0, _
                                                                   glbDatabaseMvto, _
                                                                 glbDatabaseMvtoODBC, _
                                                                 CType(2, TipoRecordset), glbPlataforma) Then
                                rdoVencimentos.Close()
                                GoTo Saida
                            End If
                            If Not glbSnapShot.EOF Then

                                dtMovimento = glbSnapShot("dtMovimento").Value
                            End If

                            glbSnapShot.Close()

                            'pdt119781
                            locEstornoVencimento(locContador).nrSeqLiquidacao = Trim(Str6(SeqLiquidado))

                            locEstornoVencimento(locContador).dtLiquidacao = Trim(Str6(dtMovimento))

                            locEstornoVencimento(locContador).vlLiquidacao = "0"

                        End If

                        ' For each due date, the reversible value starts from the amount this
                        ' payment paid on that date (idTipoMovimento 3), matched through a # date
                        ' literal in month/day/year order.
                        CurValor = 0


                        If Not supCreateRecordset("SELECT vlMovimento AS vlPago FROM MovimentoVencimentoEmpenho" & _
                                                " WHERE cdUnidadeGestora = " & rdoVencimentos("cdUnidadeGestora").Value & _
                                                " AND dtAnoEmissao = " & rdoVencimentos("dtAnoEmissao").Value & _
                                               " AND nrEmpenho = " & "'" & Replace(rdoVencimentos("nrEmpenho").Value & "", "'", "''") & "'" & _
                                               " AND nrSequenciaSubempenho = " & rdoVencimentos("nrSequenciaSubEmpenho").Value & _
                                               " AND nrSequencia = " & c_lng_nrSequencia & _
                                               " AND idTipoMovimento = 3" & _
                                               " AND inVencimento = " & rdoVencimentos("inVencimento").Value & _
                                               " AND inMovimento = 1" & _
                                               " AND dtVencimento = #" & Format6(rdoVencimentos("dtVencimento").Value, "MM/DD/YYYY", 0, 0) & "#", _
                                             0, _
                                             glbDatabaseMvto, _
                                             glbDatabaseMvtoODBC, _
                                             CType(2, TipoRecordset), glbPlataforma) Then
                            rdoVencimentos.Close()
                            GoTo Saida
                        End If
                        If Not glbSnapShot.EOF Then
                            CurValor = glbSnapShot("vlPago").Value

                        End If

                        glbSnapShot.Close()

                        ' Next, what reversals of this payment already took back from the same
                        ' date (idTipoMovimento 4) is subtracted; paid 1000 with 200 reversed
                        ' leaves 800.
                        If Not supCreateRecordset("SELECT SUM(vlMovimento) AS vlEstornado FROM MovimentoVencimentoEmpenho" & " WHERE cdUnidadeGestora = " & rdoVencimentos("cdUnidadeGestora").Value & _
                                                                " AND inVencimento = " & rdoVencimentos("inVencimento").Value & _
                                                                   " AND dtAnoEmissao = " & rdoVencimentos("dtAnoEmissao").Value & _
                                                               " AND nrEmpenho = " & "'" & Replace(rdoVencimentos("nrEmpenho").Value & "", "'", "''") & "'" & _
                                                               " AND nrSequenciaSubempenho = " & rdoVencimentos("nrSequenciaSubEmpenho").Value & _
                                                               " AND nrSequenciaSistema = " & c_lng_nrSequencia & _
                                                               " AND idTipoMovimento = 4" & _
                                                               " AND inMovimento = 1" & _
                                                               " AND dtVencimento = #" & Format6(rdoVencimentos("dtVencimento").Value, "MM/DD/YYYY", 0, 0) & "#" & _
                                                               " GROUP BY cdUnidadeGestora , inVencimento, dtAnoEmissao, nrEmpenho," & _
                                                               " nrSequenciaSubempenho, nrSequenciaSistema, dtVencimento", _
                                                               0, _
                                                               glbDatabaseMvto, _
                                                               glbDatabaseMvtoODBC, _
                                                               CType(2, TipoRecordset), glbPlataforma) Then
                            rdoVencimentos.Close()
                            GoTo Saida
                        End If
                        If Not glbSnapShot.EOF Then
                            CurValor = CurValor - glbSnapShot("vlEstornado").Value
                        End If
                        glbSnapShot.Close()

                        locEstornoVencimento(locContador).dtVencto = rdoVencimentos("dtVencimento").Value


                        ' Last, the listed retentions on that date are subtracted, so with 800
                        ' left and a listed retention of 50 the row offers 750; the retention grid
                        ' must already be filled when this runs.
                        For Registro As Short = 1 To glfClasseGrid.NrRegistros()
                            If glfClasseGrid(Registro, "dtVencimento") = locEstornoVencimento(locContador).dtVencto Then
                                CurValor = CurValor - CDec(glfClasseGrid(Registro, "vlOriginal"))
                            End If
                        Next Registro

                        ' Balance and default reversal get the same computed value.
                        locEstornoVencimento(locContador).vlParcela = Trim(CurValor)

                        locEstornoVencimento(locContador).vlEstorno = Trim(CurValor)

                        rdoVencimentos.MoveNext()
                    Next locContador
                    ' The row count equals the array's upper bound, so grid rows map one to one to
                    ' elements from 1.
                    trgEstornoVencimento.Rows = UBound6(locEstornoVencimento, 1)
                    trgEstornoVencimento.Refresh(0)

                End If
                rdoVencimentos.Close()
                funCarregaSaldoPagamento = True

            End If

        End If

Saida:

    End Function

End Class
