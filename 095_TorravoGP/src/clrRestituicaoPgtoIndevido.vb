' Maintains a month-by-month ledger of undue payments, restitutions and balance adjustments for
' one employee contract and one restitution type, shown in a virtual grid backed by
' locArrayRestituicao. Control runs from picking an employee, through the type field (its leave
' handler resolves locPKID and locTipoPKID, locks the field and loads the grid), to grid edits
' that recompute running balances, and finally to Grava or Exclui, which rewrite the database rows
' inside one transaction. locArrayRestituicao and locDtExcluir are 1-based: element 0 is unused
' and UBound equals the row count. Limpa undoes the selection in two steps, type first, then
' employee.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.modGPLIB
Imports GP.modComum
Imports SULibrary
Imports GP.External
Public Class clrRestituicaoPgtoIndevido

    Inherits SUControlador

    Public glfDtFolha As clsContainer 'Para controlar o período da Folha.
    ''' <summary>
    ''' PKID of the PAGAMENTO_INDEVIDO_FUNCIONARIO header row for the current matrícula, contract
    ''' and type. Zero means no header exists yet, so Grava inserts one and reads its key back, and
    ''' Exclui deletes nothing.
    ''' </summary>
    Private locPKID As Integer
    ''' <summary>
    ''' PKID of the selected TIPO_RESTITUICAO_PGTO_IND row. It is set only after the type field
    ''' validates, and every movement query and write is filtered by it.
    ''' </summary>
    Private locTipoPKID As Integer

    ''' <summary>
    ''' Competences (MM/YYYY) of saved rows that were removed or re-dated in the grid. Grava deletes
    ''' their movement rows before writing the grid. Element 0 is unused, and ReDim to 0 empties the
    ''' list.
    ''' </summary>
    Private locDtExcluir() As String
    ''' <summary>
    ''' Backing store for trgRestituicao. Element i is grid row i, and Fetch and CellValidate read
    ''' and write it by row index.
    ''' </summary>
    Private locArrayRestituicao() As TypRestituicaoPagIndev
    ''' <summary>
    ''' One grid row. Date fields hold MM/YYYY text. The yes/no flags hold "0" or "-1" as text,
    ''' which is what the grid value lists in subCarregaCombo return and what Grava passes through
    ''' Val into the INSERT.
    ''' </summary>
    Friend Structure TypRestituicaoPagIndev
        Dim DtCompetencia As String
        Dim dsAjusteSaldoAnt As String
        Dim dtOrigemPagamento As String
        Dim vlrInformado As String
        Dim vlrFixado As String
        Dim vlrAjuste As Double
        Dim vlrPagIndevido As Double
        Dim vlrRestituicao As Double
        Dim vlrSaldo As Double
        ''' <summary>
        ''' True only for rows loaded from the database. Deleting or re-dating such a row queues its
        ''' old competence in locDtExcluir, and funValidaBtExclui needs at least one saved row. The
        ''' attribute fixes how the field is represented when the structure is marshalled as a COM
        ''' VARIANT_BOOL.
        ''' </summary>
        <MarshalAs(UnmanagedType.VariantBool)> Dim boolSalvo As Boolean
    End Structure

#Region "Definir Controles"
    ''' <summary>
    ''' Employee picker bound to the name, matrícula and contract controls. It raises
    ''' AposSelecaoCompleta once an employee is chosen, and CmdBotaoConsultaEspecifica_Click feeds
    ''' it directly through CarregarFuncionario.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
#End Region

#Region "Declaração de controles já utilizados"

    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents mskTipoRestituicao As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask

    ''' <summary>
    ''' Unbound grid. Rows is kept equal to UBound of locArrayRestituicao, and the cell text comes
    ''' from trgRestituicao_Fetch.
    ''' </summary>
    Public WithEvents trgRestituicao As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

#End Region

    ''' <summary>
    ''' Opens the generic lookup (supConsultaTabela), configured through the glb* globals, to pick
    ''' an existing ledger by employee and type. It then loads the employee and proposes the type,
    ''' so the type field's leave handler can build the grid.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Restituição de Pagamento Indevido"
            glbNomeTabela = "PAGAMENTO_INDEVIDO_FUNCIONARIO"
            glbCampo = "@CD_MATRICULA @SQ_CONTRATO @NM_PESSOA @CD_TP_RESTITUICAO"
            glbNomeColunas = "[Matrícula] [Seq.] [Nome] [Tipo de Rest.]"
            glbTamanhoColunas = "10 5 35 10"
            glbRetorno = "CD_MATRICULA SQ_CONTRATO CD_TP_RESTITUICAO CDPESSOA"

            'Usando o Distinct para aparecer somente um registro, para não duplicar em caso de lançamentos que tenham o mesmo ano/mês de origem.
            glbSQL = "SELECT Distinct pif.CD_MATRICULA, pif.SQ_CONTRATO, trpi.CD_TP_RESTITUICAO, p.cdPessoa, p.nmPessoa as NM_PESSOA "
            glbSQL = glbSQL & " FROM PAGAMENTO_INDEVIDO_FUNCIONARIO pif "
            ' The inner join to the movement table lists only employees that have at least one
            ' movement. DISTINCT folds their several months into one line.
            glbSQL = glbSQL & " JOIN PAGAMENTO_INDEVIDO_MOVIMENTO pim on (pif.PKID=pim.FK_PGTO_IND_FUNCIONARIO) "
            glbSQL = glbSQL & " JOIN TIPO_RESTITUICAO_PGTO_IND trpi on (trpi.PKID=pif.FK_TIPO_RESTITUICAO_PGTO_IND) "
            glbSQL = glbSQL & " JOIN FUNCIONARIO f on (f.cdMatricula=pif.CD_MATRICULA and f.sqContrato=pif.SQ_CONTRATO) "
            glbSQL = glbSQL & " JOIN PESSOA p on (p.cdPessoa=f.cdPessoa)"

            supConsultaTabela("", Nothing)
            If CBool(glbItemSelect <> "") Then
                ' supRetiraRetorno yields the selected values in glbRetorno order (matrícula,
                ' contract, type, cdPessoa), so these four calls must keep this order.
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                mskTipoRestituicao.Text = supRetiraRetorno
                glbCdPessoa = supRetiraRetorno
                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
                ' Clears the selection so a later lookup does not reuse a stale result.
                glbItemSelect = Null6
                supVoltaCampo(mskTipoRestituicao)
            Else
                ' On cancel, focus returns to the matrícula so the employee can be chosen by hand.
                supVoltaCampo(txtCdMatricula)
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Entry point for the form. The employee picker must exist before Limpa_form, because clearing
    ''' and later lookups go through controls the picker owns.
    ''' </summary>
    Public Sub Form_Load()
        Try
            'Instancia Seleção de funcionário.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ajustaPropriedadesPadrao(Form)
            ' Resets the keys and the exclusion list, and builds an empty grid, because the type
            ' field is still enabled at this point.
            Limpa_form()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds locArrayRestituicao and the grid from the database for the selected employee,
    ''' contract and type. It then sets the Grava/Exclui buttons and recomputes balances. When the
    ''' matrícula or type field is still enabled, it only produces an empty, read-only grid, which
    ''' is how the clearing routines use it.
    ''' </summary>
    Private Sub subMontaGrid()
        Dim locDtComp As String
        Dim rs As DAORecordset

        trgRestituicao.Clear()
        ' Element 0 is kept as an unused slot, so UBound 0 means "no rows".
        ReDim locArrayRestituicao(0)
        trgRestituicao.Rows = 0

        trgRestituicao.Refresh(0)
        trgRestituicao.Editable = False

        locDtComp = ""
        ' Both fields disabled means the employee is chosen and the type is locked by
        ' mskTipoRestituicao_Leave, so the keys in the query are final.
        If txtCdMatricula.Enabled = False And mskTipoRestituicao.Enabled = False Then
            glbSQL = "SELECT pim.* FROM PAGAMENTO_INDEVIDO_FUNCIONARIO pif "
            glbSQL = glbSQL & " JOIN PAGAMENTO_INDEVIDO_MOVIMENTO pim ON (pim.FK_PGTO_IND_FUNCIONARIO = pif.PKID) "
            glbSQL = glbSQL & " inner Join  TIPO_RESTITUICAO_PGTO_IND "
            glbSQL = glbSQL & " on TIPO_RESTITUICAO_PGTO_IND.PKID = pif.FK_TIPO_RESTITUICAO_PGTO_IND"
            glbSQL = glbSQL & " WHERE CD_TP_RESTITUICAO = " & Val(mskTipoRestituicao.Text)
            ' The movement must carry the same type as its header, so only this type's months are
            ' loaded.
            glbSQL = glbSQL & " and pim.FK_TIPO_RESTITUICAO_PGTO_IND = pif.FK_TIPO_RESTITUICAO_PGTO_IND"
            glbSQL = glbSQL & " AND pif.CD_MATRICULA = " & Val(glbCdMatricula)
            glbSQL = glbSQL & " AND pif.SQ_CONTRATO = " & Val(mskSqContrato.Text)
            glbSQL = glbSQL & "ORDER BY pim.NR_ANO_COMPETENCIA, pim.NR_MES_COMPETENCIA"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If
            Do While Not rs.EOF
                ReDim Preserve locArrayRestituicao(UBound6(locArrayRestituicao, 1) + 1)
                ' Month and year are joined as text and reformatted to MM/YYYY. All later
                ' comparisons and the Fetch display rely on that form.
                locArrayRestituicao(UBound6(locArrayRestituicao, 1)).DtCompetencia = Format6(rs!NR_MES_COMPETENCIA.Value & "/" & rs!NR_ANO_COMPETENCIA.Value, "MM/YYYY", 0, 0)
                locArrayRestituicao(UBound6(locArrayRestituicao, 1)).dsAjusteSaldoAnt = rs!FL_AJUSTE_SALDO_ANTERIOR.Value
                locArrayRestituicao(UBound6(locArrayRestituicao, 1)).vlrAjuste = rs!VL_AJUSTE_SALDO_ANTERIOR.Value
                locArrayRestituicao(UBound6(locArrayRestituicao, 1)).vlrPagIndevido = rs!VL_PAGAMENTO_INDEVIDO.Value
                ' A year or month of 0 means no origin was stored. dtOrigemPagamento then stays
                ' empty, which is what Grava writes back as zeros through Val.
                If rs!NR_ANO_ORIGEM_PGTO.Value <> 0 And rs!NR_MES_ORIGEM_PGTO.Value <> 0 Then
                    locArrayRestituicao(UBound6(locArrayRestituicao, 1)).dtOrigemPagamento = Format6(rs!NR_ANO_ORIGEM_PGTO.Value & "/" & rs!NR_MES_ORIGEM_PGTO.Value, "MM/YYYY", 0, 0)
                End If
                locArrayRestituicao(UBound6(locArrayRestituicao, 1)).vlrFixado = rs!FL_FIXADO.Value
                locArrayRestituicao(UBound6(locArrayRestituicao, 1)).vlrInformado = rs!FL_INFORMADO.Value
                locArrayRestituicao(UBound6(locArrayRestituicao, 1)).vlrRestituicao = rs!VL_RESTITUICAO.Value
                ' Compares the row's YYYYMM with the reference month glbDtRef. A row for the
                ' reference month gets the balance of the following month from the database
                ' function, for example competence 12 of year Y is priced with month 1 of Y+1
                ' after DateAdd6. Other rows use their own month.
                If rs!NR_ANO_COMPETENCIA.Value & Format6(rs!NR_MES_COMPETENCIA.Value, "00", 0, 0) = Format6(glbDtRef, "yyyymm", 0, 0) Then
                    locDtComp = "01/" & Format6(rs!NR_MES_COMPETENCIA.Value, "00", 0, 0) & "/" & rs!NR_ANO_COMPETENCIA.Value
                    locDtComp = DateAdd6("M", 1, Format6(locDtComp, "DD/MM/YYYY", 0, 0))
                    locArrayRestituicao(UBound6(locArrayRestituicao, 1)).vlrSaldo = subCalculaSaldo(CShort(Format6(locDtComp, "MM", 0, 0)), CShort(Format6(locDtComp, "YYYY", 0, 0)), 0, False)
                Else
                    'MO - 609179 - invertido os parametros Ano e Mês para os considerar corretamente de acordo com a dtCompetencia
                    locArrayRestituicao(UBound6(locArrayRestituicao, 1)).vlrSaldo = subCalculaSaldo(rs!NR_MES_COMPETENCIA.Value, rs!NR_ANO_COMPETENCIA.Value, 0, False)
                End If

                ' Marks the row as persisted, so RowDelete and column-1 edits queue its old
                ' competence for deletion.
                locArrayRestituicao(UBound6(locArrayRestituicao, 1)).boolSalvo = True
                rs.MoveNext()
            Loop
            rs.Close()
            trgRestituicao.Editable = True
        End If
        ' Button states come from the helpers, and an empty ledger forces both buttons off
        ' regardless.
        sbbButtonBar.Buttons("Grava").Enabled = funValidaBtGrava()
        sbbButtonBar.Buttons("Exclui").Enabled = funValidaBtExclui()
        If UBound6(locArrayRestituicao, 1) = 0 Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
        End If

        ' Replaces each row's saldo with the in-memory running balance (manual mode), so the
        ' displayed values come from the loaded rows and not from the server function called
        ' above.
        subAtualizaSaldos()

        ' Passing False only syncs the grid row count, without appending a blank row.
        InserirLinha(False)

        trgRestituicao.Refresh(0)

    End Sub
    ''' <summary>
    ''' Recomputes every row's balance from the in-memory rows. It is needed after any edit that
    ''' changes an amount, because each later month's balance depends on the earlier ones.
    ''' </summary>
    Private Sub subAtualizaSaldos()
        Dim i As Integer
        For i = 1 To UBound6(locArrayRestituicao, 1)
            If locArrayRestituicao(i).DtCompetencia <> "" Then
                locArrayRestituicao(i).vlrSaldo = subCalculaSaldo(CShort(Format6(locArrayRestituicao(i).DtCompetencia, "MM", 0, 0)), _
                                                                 CShort(Format6(Format6(locArrayRestituicao(i).DtCompetencia, "YYYY", 0, 0), Nothing, 0, 0)), i, True)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Saving is allowed only when there are rows and the payroll period of the reference date
    ''' glbDtRef is not closed.
    ''' </summary>
    Private Function funValidaBtGrava() As Boolean
        funValidaBtGrava = False
        If UBound6(locArrayRestituicao, 1) <> 0 Then
            If funVerificaCalcFechado(0, glbDtRef) = False Then
                funValidaBtGrava = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Deletion is allowed only when there are rows, no row falls in a closed period, and at least
    ''' one row came from the database. With no rows the function returns its default False.
    ''' </summary>
    Private Function funValidaBtExclui() As Boolean
        Dim locVirgem As Boolean
        Dim i As Short
        If UBound6(locArrayRestituicao, 1) <> 0 Then
            locVirgem = True
            funValidaBtExclui = True
            For i = 1 To UBound6(locArrayRestituicao, 1)
                If funVerificaCalcFechado(0, locArrayRestituicao(i).DtCompetencia) Then
                    funValidaBtExclui = False
                    Exit Function
                End If
                ' locVirgem stays True while every row is new and unsaved, in which case there is
                ' nothing to delete.
                If locArrayRestituicao(i).boolSalvo Then
                    locVirgem = False
                End If
            Next i
            If locVirgem Then
                funValidaBtExclui = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Thin wrapper around VerificaCalculoFechadoData that normalises the date to DD/MM/YYYY.
    ''' exibMsg is passed through, and every caller here uses 0.
    ''' </summary>
    Private Function funVerificaCalcFechado(ByVal exibMsg As Short, ByVal locDt As String) As Boolean
        funVerificaCalcFechado = False
        If VerificaCalculoFechadoData(exibMsg, Format6(locDt, "DD/MM/YYYY", 0, 0), 0, 9) Then
            funVerificaCalcFechado = True
        End If
    End Function
    ''' <summary>
    ''' Bubble sort by competence, repeated until a full pass makes no swap. Because the parameter
    ''' is ByRef, the array passed in is sorted in place as well as cloned. A pair where either row
    ''' has an empty competence is never swapped, so empty rows split the array into separately
    ''' ordered runs.
    ''' </summary>
    Private Function funOrdenaArray(ByRef locArray As TypRestituicaoPagIndev()) As TypRestituicaoPagIndev()

        Dim locAuxArray As TypRestituicaoPagIndev
        Dim i As Short
        Dim boolFechadas As Boolean
        Do While boolFechadas = False
            boolFechadas = True
            For i = 1 To UBound6(locArray, 1) - 1
                If locArray(i).DtCompetencia <> "" And locArray(i + 1).DtCompetencia <> "" Then
                    ' YYYYMM strings have fixed width, so text comparison matches chronological
                    ' order.
                    If Format6(locArray(i).DtCompetencia, "YYYYMM", 0, 0) > Format6(locArray(i + 1).DtCompetencia, "YYYYMM", 0, 0) Then
                        locAuxArray = locArray(i)
                        locArray(i) = locArray(i + 1)
                        locArray(i + 1) = locAuxArray
                        boolFechadas = False
                    End If
                End If
            Next i
        Loop
        funOrdenaArray = CloneArray6(locArray, False)
    End Function
    ''' <summary>
    ''' Returns the balance for one month in one of two modes. Non-manual mode asks the database
    ''' function for the stored balance of the given year and month. Manual mode ignores locMes and
    ''' LocAno and replays the in-memory rows up to row locRow's competence. It returns 0 when the
    ''' query fails or yields no row.
    ''' </summary>
    Private Function subCalculaSaldo(ByVal locMes As Short, ByVal LocAno As Short, ByVal locRow As Integer, ByVal locCalcManual As Boolean) As Double
        Dim rs As DAORecordset
        Dim locSaldoAnterior As Double
        Dim locCont As Double
        Dim locArrayAux() As TypRestituicaoPagIndev
        subCalculaSaldo = 0
        locSaldoAnterior = 0
        ' Works on a sorted copy, so the grid order in locArrayRestituicao is left unchanged while
        ' the replay runs chronologically.
        locArrayAux = CloneArray6(locArrayRestituicao, False)

        locArrayAux = funOrdenaArray(locArrayAux)

        If locCalcManual = False Then 'só usa esta função poderosa se o cálculo não estiver sendo feito manualmente.
            ' Arguments are matrícula, contract, year, month and type PKID, in the order the
            ' server function expects them.
            glbSQL = "SELECT dbo.FC_SLD_RESTITUICAO_PGTO( "
            glbSQL = glbSQL & Val(glbCdMatricula) & ", " & Val(mskSqContrato.Text)    '@CodCtrt
            glbSQL = glbSQL & ", " & LocAno & ", " & locMes & "," & locTipoPKID & ") AS Vlsaldo "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Function
            End If
            If rs.EOF = False Then
                locSaldoAnterior = rs!Vlsaldo.Value
            End If
        Else
            ' Chronological replay. A positive adjustment resets the balance to that value, an
            ' adjustment flagged -1 with value 0 resets it to 0, undue payments add, and
            ' restitutions subtract. Example: month A pays 100 and restitutes 30 (70); month B
            ' restitutes 20 (50); month C is flagged with adjustment 40 and restitutes 10, giving
            ' 30.
            For locCont = 1 To UBound6(locArrayAux, 1)
                ' Rows later than the target row's competence are skipped, so the result is the
                ' balance as of that month.
                If Format6(locArrayAux(locCont).DtCompetencia, "YYYYMM", 0, 0) <= Format6(locArrayRestituicao(locRow).DtCompetencia, "YYYYMM", 0, 0) Then
                    If locArrayAux(locCont).vlrAjuste > 0 Then
                        locSaldoAnterior = locArrayAux(locCont).vlrAjuste
                    Else
                        If locArrayAux(locCont).vlrAjuste = 0 And Val(locArrayAux(locCont).dsAjusteSaldoAnt) = -1 Then
                            locSaldoAnterior = locArrayAux(locCont).vlrAjuste
                        End If
                    End If
                    If locArrayAux(locCont).vlrPagIndevido > 0 Then
                        locSaldoAnterior = locArrayAux(locCont).vlrPagIndevido + locSaldoAnterior
                    End If
                    If locArrayAux(locCont).vlrRestituicao > 0 Then
                        ' The subtraction goes through Decimal so that repeated cent values do not
                        ' leave binary floating-point residue in the balance.
                        locSaldoAnterior = CDbl(CDec(locSaldoAnterior) - CDec(locArrayAux(locCont).vlrRestituicao))
                    End If
                End If
            Next locCont
        End If
        subCalculaSaldo = locSaldoAnterior
    End Function
    ''' <summary>
    ''' The single place that grows the grid. True appends a blank element, and in every case the
    ''' grid's row count is set to match the array.
    ''' </summary>
    Private Sub InserirLinha(ByVal novaLinha As Boolean)
        If novaLinha = True Then
            ReDim Preserve locArrayRestituicao(UBound6(locArrayRestituicao, 1) + 1)
        End If
        trgRestituicao.Rows = UBound6(locArrayRestituicao, 1)
    End Sub
    ''' <summary>
    ''' Lookup over all restitution types. It fills the code and description, then sends Tab so that
    ''' focus leaves the field and its validation can run.
    ''' </summary>
    Public Sub mskTipoRestituicao_ButtonClick()

        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Restituição de Pagamento Indevido"
            glbNomeTabela = "TIPO_RESTITUICAO_PGTO_IND"
            glbCampo = "CD_TP_RESTITUICAO @DS_TP_RESTITUICAO CD_VERBA_RESTITUICAO CD_GRUPO_FALTAS_AFASTAMENTOS"
            glbNomeColunas = "[Código] [Descrição] [Verba] [Grupo]"
            glbTamanhoColunas = "7 43 7 7"
            glbRetorno = "CD_TP_RESTITUICAO DS_TP_RESTITUICAO"
            glbSQL = "SELECT * from TIPO_RESTITUICAO_PGTO_IND ORDER BY DS_TP_RESTITUICAO"
            supConsultaTabela("", Nothing)
            If CBool(glbItemSelect <> "") Then
                mskTipoRestituicao.Text = supRetiraRetorno
                mskTipoRestituicao.Description = supRetiraRetorno
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            Else
                supVoltaCampo(mskTipoRestituicao)
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' When the field is empty on entry, it proposes a type the employee already has a ledger for.
    ''' locPKID is reset here so that a header from an earlier type is not reused.
    ''' </summary>
    Public Sub mskTipoRestituicao_Enter()

        Try
            Dim locPesquisaTipoRest As DAORecordset

            If Val(mskTipoRestituicao.Text) > 0 Then
                Exit Sub
            End If
            ' Without ORDER BY, the proposed type is simply the first row the database returns
            ' when the employee has several.
            locPKID = 0
            glbSQL = "SELECT trpi.CD_TP_RESTITUICAO, trpi.DS_TP_RESTITUICAO, pif.PKID "
            glbSQL = glbSQL & " FROM TIPO_RESTITUICAO_PGTO_IND trpi "
            glbSQL = glbSQL & " JOIN PAGAMENTO_INDEVIDO_FUNCIONARIO pif ON (pif.FK_TIPO_RESTITUICAO_PGTO_IND = trpi.PKID) "
            glbSQL = glbSQL & " WHERE pif.CD_MATRICULA = " & Val(glbCdMatricula)
            glbSQL = glbSQL & " AND pif.SQ_CONTRATO = " & Val(mskSqContrato.Text) ' Paramétrico
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locPesquisaTipoRest) Then
                Exit Sub
            End If
            If locPesquisaTipoRest.EOF = False Then
                mskTipoRestituicao.Text = locPesquisaTipoRest!CD_TP_RESTITUICAO.Value
            End If
            locPesquisaTipoRest.Close()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Validates the typed type, resolves the header and type keys, locks the field and loads the
    ''' grid. The early exits skip all of this when focus moves to the button bar or back to the
    ''' employee fields, so clearing or re-picking an employee does not trigger a lookup.
    ''' </summary>
    Public Sub mskTipoRestituicao_Leave()

        Try
            Dim locVerificaExistePgto As DAORecordset
            Dim locPesquisaTipoRest As DAORecordset

            If supValidaCampo(mskTipoRestituicao) = False Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is txtCdMatricula Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is txtNmFuncionario Then
                Exit Sub
            End If
            If supCampoPreenchido(mskTipoRestituicao) = False Then
                Exit Sub
            End If

            ' Looks for an existing header for this employee, contract and type. If none exists,
            ' locPKID keeps its current value, so a fresh ledger relies on it having been zeroed
            ' by Enter or a clear.
            glbSQL = "SELECT trpi.CD_TP_RESTITUICAO, trpi.DS_TP_RESTITUICAO, pif.PKID "
            glbSQL = glbSQL & " FROM TIPO_RESTITUICAO_PGTO_IND trpi "
            glbSQL = glbSQL & " JOIN PAGAMENTO_INDEVIDO_FUNCIONARIO pif ON (pif.FK_TIPO_RESTITUICAO_PGTO_IND = trpi.PKID) "
            glbSQL = glbSQL & " WHERE pif.CD_MATRICULA = " & Val(glbCdMatricula)
            glbSQL = glbSQL & " AND pif.SQ_CONTRATO = " & Val(mskSqContrato.Text) ' Paramétrico
            glbSQL = glbSQL & " AND CD_TP_RESTITUICAO = " & Val(mskTipoRestituicao.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locVerificaExistePgto) Then
                Exit Sub
            End If
            If locVerificaExistePgto.EOF = False Then
                locPKID = locVerificaExistePgto!PKID.Value
            End If
            locVerificaExistePgto.Close()

            ' A separate query checks that the type exists at all, because a new ledger has no
            ' header row for the join above to find.
            glbSQL = "SELECT DS_TP_RESTITUICAO, PKID "
            glbSQL = glbSQL & " FROM TIPO_RESTITUICAO_PGTO_IND "
            glbSQL = glbSQL & " WHERE CD_TP_RESTITUICAO = " & Val(mskTipoRestituicao.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locPesquisaTipoRest) Then
                Exit Sub
            End If
            If locPesquisaTipoRest.EOF Then
                supSMsgBox("Tipo de Restituição de Pagamento não cadastrado.", vbExclamation)
                supVoltaCampo(mskTipoRestituicao)
                Exit Sub
            End If
            mskTipoRestituicao.Description = locPesquisaTipoRest!DS_TP_RESTITUICAO.Value


            ' Locking the type is what makes subMontaGrid load data, and it is also the state that
            ' sbbButtonBar_Limpa and trgRestituicao_Enter test.
            mskTipoRestituicao.Enabled = False
            locTipoPKID = locPesquisaTipoRest!PKID.Value

            subMontaGrid()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Moves a click on a row without a competence to column 1, so the competence is always entered
    ''' first.
    ''' </summary>
    Public Sub trgRestituicao_Click()

        Try
            If locArrayRestituicao(trgRestituicao.RowIndex).DtCompetencia = "" Then
                trgRestituicao.ColumnIndex = 1
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Once employee and type are locked, entering an empty grid adds one blank row to type into.
    ''' </summary>
    Public Sub trgRestituicao_Enter()

        Try
            If txtCdMatricula.Enabled = True Or mskTipoRestituicao.Enabled = True Then
                Exit Sub
            End If
            If UBound6(locArrayRestituicao, 1) = 0 Then
                InserirLinha(True)
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Deletes the whole ledger (all movements, then the header) for this employee and type in one
    ''' transaction, then clears the type. Child rows go first because the movements reference the
    ''' header through FK_PGTO_IND_FUNCIONARIO.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo TrataErro
        If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If
            supBeginTrans()
            ' With no header (locPKID 0) nothing is deleted, and the empty transaction is
            ' committed.
            If locPKID Then
                glbSQL = "DELETE FROM PAGAMENTO_INDEVIDO_MOVIMENTO "
                glbSQL = glbSQL & " WHERE FK_PGTO_IND_FUNCIONARIO = " & locPKID
                glbSQL = glbSQL & " and FK_TIPO_RESTITUICAO_PGTO_IND = " & locTipoPKID
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo TrataErro
                End If

                glbSQL = "DELETE FROM PAGAMENTO_INDEVIDO_FUNCIONARIO "
                glbSQL = glbSQL & " WHERE PKID = " & locPKID
                glbSQL = glbSQL & " and FK_TIPO_RESTITUICAO_PGTO_IND = " & locTipoPKID
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo TrataErro
                End If
            End If
            supCommitTrans()
            sbbButtonBar_Limpa()
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:

        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and 2
        ' abandons the ledger by clearing the type.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : sbbButtonBar_Limpa()
        End Select

    End Sub
    ''' <summary>
    ''' Saves the grid in one transaction. It refuses negative balances, deletes queued competences,
    ''' and then rewrites each row of an open period as a delete followed by an insert, creating the
    ''' header first when none exists. Rows in closed periods are left as stored. On success, or on
    ''' declined confirmation, it clears the type through Finaliza.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim rsPKID As DAORecordset
        On Error GoTo TrataErro1
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim i As Int16
        ' Checked before the transaction starts, so a negative balance aborts without touching the
        ' database and places the cursor on the offending row.
        For i = 1 To UBound6(locArrayRestituicao, 1)
            If locArrayRestituicao(i).vlrSaldo < 0 Then
                supSMsgBox("Valor da Restituição é superior ao Saldo.", vbExclamation)
                supVoltaCampo(trgRestituicao)
                trgRestituicao.RowIndex = i
                Exit Sub
            End If
        Next i
        supBeginTrans()
        ' Queued deletions apply only when a header exists, because without one there are no
        ' stored movements to remove.
        If UBound6(locDtExcluir, 1) > 0 And locPKID <> 0 Then
            For i = 1 To UBound6(locDtExcluir, 1)
                glbSQL = "DELETE FROM PAGAMENTO_INDEVIDO_MOVIMENTO "
                glbSQL = glbSQL & " WHERE FK_PGTO_IND_FUNCIONARIO = " & locPKID
                glbSQL = glbSQL & " AND NR_ANO_COMPETENCIA = " & Format6(locDtExcluir(i), "YYYY", 0, 0)
                glbSQL = glbSQL & " AND NR_MES_COMPETENCIA = " & Format6(locDtExcluir(i), "MM", 0, 0)
                glbSQL = glbSQL & " AND FK_TIPO_RESTITUICAO_PGTO_IND =" & locTipoPKID
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo TrataErro
                End If
            Next i
        End If
        For i = 1 To UBound6(locArrayRestituicao, 1)
            If locArrayRestituicao(i).DtCompetencia <> "" Then
                ' A row whose period is already closed is skipped entirely, so its stored values
                ' and payroll data stay untouched.
                If funVerificaCalcFechado(0, locArrayRestituicao(i).DtCompetencia) = False Then
                    ' If BuscaValorFicha reports a positive value for that month with either 1 or
                    ' 9 as its sixth argument, the existing calculation must be discarded before
                    ' the ledger changes. The user is asked to confirm, and both calculations are
                    ' then deleted.
                    If BuscaValorFicha("B", "DP", Val(glbCdMatricula), _
                                        Val(mskSqContrato.Text), "01/" & Format6(locArrayRestituicao(i).DtCompetencia, "MM/YYYY", 0, 0), _
                                        1, 1, 0, " ") > 0 Or _
                        BuscaValorFicha("B", "DP", Val(glbCdMatricula), _
                                        Val(mskSqContrato.Text), "01/" & Format6(locArrayRestituicao(i).DtCompetencia, "MM/YYYY", 0, 0), _
                                        9, 1, 0, " ") > 0 Then
                        ' Declining rolls back every change made so far in this save, including
                        ' earlier rows, and still clears the type at Finaliza.
                        If supFMsgBox("Confirma a exclusão da Ficha Financeira?", vbYesNo + vbQuestion, 0) <> vbYes Then
                            supRollback()
                            GoTo Finaliza
                        End If
                        DeletaCalculoMatricula(BuscaInformacaoFuncionario(Val(glbCdMatricula), Val(mskSqContrato.Text), "cdPessoa"), Val(glbCdMatricula), Val(mskSqContrato.Text), "01/" & Format6(locArrayRestituicao(i).DtCompetencia, "MM/YYYY", 0, 0), 1, 1, False, False, False, 0, True, 0)
                        DeletaCalculoMatricula(BuscaInformacaoFuncionario(Val(glbCdMatricula), Val(mskSqContrato.Text), "cdPessoa"), Val(glbCdMatricula), Val(mskSqContrato.Text), "01/" & Format6(locArrayRestituicao(i).DtCompetencia, "MM/YYYY", 0, 0), 9, 1, False, False, False, 0, True, 0)
                    End If
                    ' The header is created at most once per save: after the first row, locPKID
                    ' holds the key read back below and later rows reuse it.
                    If locPKID = 0 Then
                        If locTipoPKID Then
                            glbSQL = "INSERT INTO PAGAMENTO_INDEVIDO_FUNCIONARIO "
                            glbSQL = glbSQL & " VALUES("
                            glbSQL = glbSQL & Val(glbCdMatricula)
                            glbSQL = glbSQL & " , " & Val(mskSqContrato.Text)
                            glbSQL = glbSQL & " , " & locTipoPKID & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                supRollback()
                                GoTo TrataErro
                            End If
                        End If
                        ' The new key is read back by matrícula, contract and type rather than
                        ' taken from the insert, since the INSERT returns no key.
                        glbSQL = "SELECT PKID FROM PAGAMENTO_INDEVIDO_FUNCIONARIO "
                        glbSQL = glbSQL & " WHERE CD_MATRICULA = " & Val(glbCdMatricula)
                        glbSQL = glbSQL & " AND SQ_CONTRATO = " & Val(mskSqContrato.Text)
                        glbSQL = glbSQL & " and FK_TIPO_RESTITUICAO_PGTO_IND = " & locTipoPKID

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsPKID) Then
                            supRollback()
                            GoTo TrataErro
                        End If
                        If rsPKID.EOF = False Then
                            locPKID = rsPKID!PKID.Value
                        End If
                    End If
                    ' Deleting that month's movement first makes the following INSERT act as an
                    ' update when the row already exists.
                    glbSQL = "DELETE FROM PAGAMENTO_INDEVIDO_MOVIMENTO "
                    glbSQL = glbSQL & " WHERE FK_PGTO_IND_FUNCIONARIO = " & locPKID
                    glbSQL = glbSQL & " AND NR_ANO_COMPETENCIA = " & Format6(locArrayRestituicao(i).DtCompetencia, "YYYY", 0, 0)
                    glbSQL = glbSQL & " AND NR_MES_COMPETENCIA = " & Format6(locArrayRestituicao(i).DtCompetencia, "MM", 0, 0)
                    glbSQL = glbSQL & " AND FK_TIPO_RESTITUICAO_PGTO_IND = " & locTipoPKID
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        GoTo TrataErro
                    End If

                    ' Positional INSERT: header, year, month, adjustment flag, adjustment, undue
                    ' amount, origin year, origin month, informed flag, restitution, type, fixed
                    ' flag. Amounts are converted to a dot decimal format and quoted, while flags
                    ' go through Val so that "-1" and "0" become numbers.
                    glbSQL = "INSERT INTO PAGAMENTO_INDEVIDO_MOVIMENTO "
                    glbSQL = glbSQL & " VALUES ("
                    glbSQL = glbSQL & locPKID
                    glbSQL = glbSQL & " , " & Val(Format6(locArrayRestituicao(i).DtCompetencia, "YYYY", 0, 0))
                    glbSQL = glbSQL & " , " & Val(Format6(locArrayRestituicao(i).DtCompetencia, "MM", 0, 0))
                    glbSQL = glbSQL & " , " & Val(locArrayRestituicao(i).dsAjusteSaldoAnt)
                    glbSQL = glbSQL & " , '" & supConverteNumeroFormatoAmericano(locArrayRestituicao(i).vlrAjuste) & "'"
                    glbSQL = glbSQL & " , '" & supConverteNumeroFormatoAmericano(locArrayRestituicao(i).vlrPagIndevido) & "'"
                    glbSQL = glbSQL & " , " & Val(Format6(locArrayRestituicao(i).dtOrigemPagamento, "YYYY", 0, 0))
                    glbSQL = glbSQL & " , " & Val(Format6(locArrayRestituicao(i).dtOrigemPagamento, "MM", 0, 0))
                    glbSQL = glbSQL & " , " & Val(locArrayRestituicao(i).vlrInformado)
                    glbSQL = glbSQL & " , '" & supConverteNumeroFormatoAmericano(locArrayRestituicao(i).vlrRestituicao) & "'"
                    glbSQL = glbSQL & " , " & locTipoPKID
                    glbSQL = glbSQL & " , " & Val(locArrayRestituicao(i).vlrFixado)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        GoTo TrataErro
                    End If
                End If
            End If
        Next i
        supCommitTrans()

' Reached after a commit, or after a declined ficha deletion that has already rolled back. In both
' cases the type is released and the grid emptied.
Finaliza:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar_Limpa()
        Exit Sub

TrataErro:

        ' Reached by explicit jumps after a rollback. The result of supVerificaErro picks the exit
        ' path.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Case Else : Exit Sub
        End Select

' Handler installed at the start. It reports any runtime error raised in this routine through
' supTrataErro.
TrataErro1:

        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Two-stage clear. With the type locked, it releases only the type and resets the ledger
    ''' state, keeping the employee. Otherwise it clears and re-enables the employee fields. Calling
    ''' it twice therefore returns to the initial state.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            If mskTipoRestituicao.Enabled = False Then
                mskTipoRestituicao.Enabled = True
                mskTipoRestituicao.Description = ""
                mskTipoRestituicao.Clear()
                locTipoPKID = 0
                ReDim locDtExcluir(0)
                locPKID = 0
                'MO - 609179 -  limpar lista de item e grid.
                subMontaGrid()
                supVoltaCampo(mskTipoRestituicao)
            ElseIf txtCdMatricula.Enabled = False Then
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                glbCdMatricula = ""
                mskTipoRestituicao.Clear()
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                txtNmFuncionario.Clear()
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                mskTipoRestituicao.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Initial reset used at load. It zeroes the keys and the exclusion list, then builds the empty
    ''' grid before blanking the fields.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            locTipoPKID = 0
            ReDim locDtExcluir(0)
            locPKID = 0
            subMontaGrid()

            txtNmFuncionario.Clear()
            txtCdMatricula.Clear()
            mskTipoRestituicao.Clear()
            mskSqContrato.Clear()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Removes a row by shifting the later elements down one slot and shrinking the array. A saved
    ''' row's competence is queued in locDtExcluir, so the stored movement is deleted on the next
    ''' save. It does nothing while the grid is read-only.
    ''' </summary>
    Public Sub trgRestituicao_RowDelete(ByVal Row As Integer)
        Dim locContRow As Short
        Try
            If trgRestituicao.Editable = False Then
                Exit Sub
            End If

            If trgRestituicao.RowIndex > 0 Then
                If locArrayRestituicao(Row).boolSalvo Then
                    ReDim Preserve locDtExcluir(UBound6(locDtExcluir, 1) + 1)
                    locDtExcluir(UBound6(locDtExcluir, 1)) = locArrayRestituicao(Row).DtCompetencia
                End If
                ' Copies each element over its predecessor up to the last grid row, so element
                ' Rows becomes a duplicate that the ReDim below drops.
                For locContRow = trgRestituicao.RowIndex + 1 To trgRestituicao.Rows
                    locArrayRestituicao(locContRow - 1) = locArrayRestituicao(locContRow)
                Next locContRow

                ReDim Preserve locArrayRestituicao(UBound6(locArrayRestituicao, 1) - 1)

                ' When the last row goes, a fresh blank row is inserted, so the grid never sits at
                ' zero rows while editable.
                If UBound6(locArrayRestituicao, 1) = 0 Then
                    trgRestituicao.Clear()
                    trgRestituicao_RowInsert(-1)
                Else
                    trgRestituicao.Rows = UBound6(locArrayRestituicao, 1)
                    trgRestituicao.Refresh(0)
                    ' Re-running RowChange re-evaluates editability and the button states for
                    ' whatever row is now current.
                    trgRestituicao_RowChange()
                End If
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Grid row insertion always appends a blank element at the end of the array, whatever Row is
    ''' passed.
    ''' </summary>
    Public Sub trgRestituicao_RowInsert(ByVal Row As Integer)

        Try

            InserirLinha(True)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Sets grid editability from the current row: rows in closed periods become read-only, open or
    ''' blank rows become editable with the cursor on column 1. Landing on the last row while
    ''' read-only appends a blank row, so entry can continue past closed months. It finishes by
    ''' refreshing the button states.
    ''' </summary>
    Public Sub trgRestituicao_RowChange() Handles trgRestituicao.RowChange

        Try
            If UBound6(locArrayRestituicao, 1) = 0 And trgRestituicao.Editable = True Then
                InserirLinha(True)
                Exit Sub
            End If
            If locArrayRestituicao(trgRestituicao.RowIndex).DtCompetencia <> "" Then
                If funVerificaCalcFechado(0, "01/" & Format6(locArrayRestituicao(trgRestituicao.RowIndex).DtCompetencia, "MM/YYYY", 0, 0)) = True Then
                    trgRestituicao.Editable = False
                Else
                    trgRestituicao.Editable = True
                    trgRestituicao.ColumnIndex = 1
                End If
            End If
            ' A blank row after the first is always editable, even if the previous row made the
            ' grid read-only.
            If trgRestituicao.RowIndex > 1 And locArrayRestituicao(trgRestituicao.RowIndex).DtCompetencia = "" Then
                trgRestituicao.Editable = True
                trgRestituicao.ColumnIndex = 1
            End If
            'Insere a nova linha através da exibição do grid.
            If UBound6(locArrayRestituicao, 1) = trgRestituicao.RowIndex And trgRestituicao.Editable = False Then
                InserirLinha(True)
            End If
            ' Button states are recomputed on every row change, because editing can add rows or
            ' change the saved ones.
            sbbButtonBar.Buttons("Grava").Enabled = funValidaBtGrava()
            sbbButtonBar.Buttons("Exclui").Enabled = funValidaBtExclui()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Supplies each cell's text from locArrayRestituicao. Columns 1 to 9 are competence,
    ''' adjustment flag, adjustment, undue amount, origin, informed flag, fixed flag, restitution
    ''' and balance. The flag columns also reload their value lists, so the stored "0"/"-1" is shown
    ''' as text.
    ''' </summary>
    Public Sub trgRestituicao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgRestituicao.Fetch

        Try
            Select Case Col
                Case 1
                    If Trim(locArrayRestituicao(Row).DtCompetencia) <> "" Then
                        Value = Trim(locArrayRestituicao(Row).DtCompetencia)
                    Else
                        Value = ""
                    End If
                Case 2
                    Value = Trim(locArrayRestituicao(Row).dsAjusteSaldoAnt)
                    subCarregaCombo(2)
                Case 3
                    Value = Trim(locArrayRestituicao(Row).vlrAjuste)
                Case 4
                    Value = Trim(locArrayRestituicao(Row).vlrPagIndevido)
                Case 5
                    Value = Trim(locArrayRestituicao(Row).dtOrigemPagamento)
                Case 6
                    Value = Trim(locArrayRestituicao(Row).vlrInformado)
                    subCarregaCombo(6)
                Case 7
                    Value = Trim(locArrayRestituicao(Row).vlrFixado)
                    subCarregaComboFixado(7)
                Case 8
                    Value = Trim(locArrayRestituicao(Row).vlrRestituicao)
                Case 9
                    Value = Trim(locArrayRestituicao(Row).vlrSaldo)
            End Select
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Validates an edited cell and writes it into locArrayRestituicao. Amount changes recompute
    ''' the balances, and flag changes switch which dependent columns can be edited. Setting Cancel
    ''' keeps the edit open and leaves the array unchanged for the rejecting checks.
    ''' </summary>
    Public Sub trgRestituicao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRestituicao.CellValidate

        Try
            If supValidaCampo(trgRestituicao) = False Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    If Value <> "" Then

                        ' Slashes are stripped and the digits are reformatted, so MMYYYY or
                        ' MM/YYYY both end up as MM/YYYY.
                        Value = Replace(Value, "/", "")
                        Value = Format6(Value, "00/0000", 0, 0)
                        ' Rejects months before the year and month shown in the message.
                        If Format6(Value, "YYYYMM", 0, 0) < 175301 Then
                            supSMsgBox("Competência não pode ser menor que 01/01/1753 (01/" & Value & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        If funVerificaCalcFechado(0, "01/" & Format6(Value, "MM/YYYY", 0, 0)) = True Then
                            supSMsgBox("Competência já fechada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        Dim locCont As Short
                        'Verifica se já existe uma competencia de restituição já informada, neste caso não será possivel registrar a data de Comp.
                        For locCont = 1 To UBound6(locArrayRestituicao, 1)
                            ' Each month may appear only once per ledger, because Grava keys the
                            ' delete-and-insert of a movement on year and month.
                            If locCont <> Row Then
                                If Format6(locArrayRestituicao(locCont).DtCompetencia, "YYYYMM", 0, 0) = Format6(Value, "YYYYMM", 0, 0) Then
                                    supSMsgBox("Data de Competência já informada.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next locCont
                        ' Re-dating a saved row queues its old month for deletion. Otherwise Grava
                        ' would write the new month and leave the old movement in place.
                        If Value <> locArrayRestituicao(Row).DtCompetencia And locArrayRestituicao(Row).boolSalvo Then
                            ReDim Preserve locDtExcluir(UBound6(locDtExcluir, 1) + 1)
                            locDtExcluir(UBound6(locDtExcluir, 1)) = locArrayRestituicao(Row).DtCompetencia
                        End If

                        locArrayRestituicao(Row).DtCompetencia = Value
                        ' The balance is computed manually, as of the new month, from the
                        ' in-memory rows.
                        locArrayRestituicao(Row).vlrSaldo = subCalculaSaldo(CShort(Format6(Value, "MM", 0, 0)), _
                                                                        CShort(Format6(Value, "YYYY", 0, 0)), _
                                                                        Row, True)
                    Else
                        ' Clearing the competence is refused for the only row or a row whose
                        ' adjustment flag is set. Any other row is deleted outright and focus
                        ' moves to the button bar.
                        If UBound6(locArrayRestituicao, 1) = 1 Or locArrayRestituicao(Row).dsAjusteSaldoAnt <> "" Then

                            supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            trgRestituicao_RowDelete(Row)
                            supVoltaCampo(sbbButtonBar)
                        End If
                    End If
                Case 2
                    If Value = "" Then

                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Flag -1 ("Sim") unlocks the adjustment amount. Flag 0 locks it and zeroes
                    ' it, so the balance replay does not pick up a stale adjustment.
                    If Val(Value) = -1 Then
                        trgRestituicao.Column(3).Editable = True
                    Else
                        If Val(Value) = 0 Then
                            trgRestituicao.Column(3).Editable = False
                            locArrayRestituicao(Row).vlrAjuste = 0
                        End If
                    End If
                    locArrayRestituicao(Row).dsAjusteSaldoAnt = Value
                Case 3
                    ' Adjustments must be non-negative, and all balances are recomputed because a
                    ' reset here changes every later month.
                    If CDbl(Value) < 0 Then

                        supSMsgBox("O valor de Ajuste não pode ser menor que zero.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    locArrayRestituicao(Row).vlrAjuste = CDbl(Value)
                    If locArrayRestituicao(Row).DtCompetencia <> "" Then
                        locArrayRestituicao(Row).vlrSaldo = subCalculaSaldo(CShort(Format6(locArrayRestituicao(Row).DtCompetencia, "MM", 0, 0)), _
                                                                        CShort(Format6(locArrayRestituicao(Row).DtCompetencia, "YYYY", 0, 0)), _
                                                                        Row, True)
                        subAtualizaSaldos()
                    End If
                Case 4
                    If CDbl(Value) < 0 Then

                        supSMsgBox("O valor de Ajuste não pode ser menor que zero.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' The origin column (5) is editable only while an undue amount is present.
                    If CDbl(Value) > 0 Then
                        trgRestituicao.Column(5).Editable = True
                    Else
                        trgRestituicao.Column(5).Editable = False
                    End If
                    locArrayRestituicao(Row).vlrPagIndevido = CDbl(Value)
                    If locArrayRestituicao(Row).DtCompetencia <> "" Then
                        locArrayRestituicao(Row).vlrSaldo = subCalculaSaldo(CShort(Format6(locArrayRestituicao(Row).DtCompetencia, "MM", 0, 0)), _
                                                                        CShort(Format6(locArrayRestituicao(Row).DtCompetencia, "YYYY", 0, 0)), _
                                                                        Row, True)
                        subAtualizaSaldos()
                    End If
                Case 5
                    ' Normalised as in column 1. Only a non-empty value is stored.
                    Value = Replace(Value, "/", "")
                    Value = Format6(Value, "00/0000", 0, 0)
                    If Value <> "" Then
                        ' The origin must be strictly earlier than the reference month glbDtRef.
                        If Format6(Value, "YYYYMM", 0, 0) >= Format6(glbDtRef, "YYYYMM", 0, 0) Then

                            supSMsgBox("A Origem do Pagamento deve ser inferior a competência atual.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        If Format6(Value, "YYYYMM", 0, 0) < 175301 Then
                            supSMsgBox("Competência não pode ser menor que 01/01/1753 (01/" & Value & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        locArrayRestituicao(Row).dtOrigemPagamento = Value
                    End If
                Case 6
                    ' The informed flag is required once the row has a competence.
                    If Value = "" And locArrayRestituicao(Row).DtCompetencia <> "" Then

                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    If Value <> "" Then
                        ' Only "Sim" (-1) opens the fixed flag and restitution amount. Any other
                        ' value locks them and zeroes the restitution, so the balance no longer
                        ' subtracts it.
                        If Value = "-1" Then
                            trgRestituicao.Column(7).Editable = True
                            trgRestituicao.Column(8).Editable = True
                        Else
                            trgRestituicao.Column(8).Editable = False
                            trgRestituicao.Column(7).Editable = False

                            locArrayRestituicao(Row).vlrRestituicao = 0
                            locArrayRestituicao(Row).vlrFixado = 0
                        End If
                        locArrayRestituicao(Row).vlrInformado = Value
                    End If
                Case 7
                    If Value <> "" Then
                        ' "Sim" (-1) unlocks the restitution amount.
                        If Value = "-1" Then
                            trgRestituicao.Column(8).Editable = True
                        Else
                            locArrayRestituicao(Row).vlrFixado = 0
                        End If
                        locArrayRestituicao(Row).vlrFixado = Value
                    End If
                Case 8
                    ' When the typed restitution exceeds the row's current balance, it is stored
                    ' and the balance is replayed, and the edit is refused if the result would be
                    ' negative. A positive adjustment in the same row could otherwise keep it
                    ' valid.
                    If CDbl(Value) > locArrayRestituicao(Row).vlrSaldo Then
                        locArrayRestituicao(Row).vlrRestituicao = CDbl(Value)
                        If (subCalculaSaldo(CShort(Format6(locArrayRestituicao(Row).DtCompetencia, "MM", 0, 0)), CShort(Format6(locArrayRestituicao(Row).DtCompetencia, "YYYY", 0, 0)), Row, True)) < 0 Then
                            supSMsgBox("Valor da Restituição é superior ao Saldo.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' After acceptance, this row's balance and then every row's balance are
                    ' recomputed, since the restitution lowers all later months.
                    locArrayRestituicao(Row).vlrRestituicao = CDbl(Value)
                    If locArrayRestituicao(Row).DtCompetencia <> "" Then
                        locArrayRestituicao(Row).vlrSaldo = subCalculaSaldo(CShort(Format6(locArrayRestituicao(Row).DtCompetencia, "MM", 0, 0)), _
                                                                        CShort(Format6(locArrayRestituicao(Row).DtCompetencia, "YYYY", 0, 0)), _
                                                                        Row, True)
                        subAtualizaSaldos()
                    End If
            End Select

            trgRestituicao.Refresh(0)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Leaving column 1 without a competence deletes the row. Entering a flag column (2 or 6) loads
    ''' its Sim/Não list and defaults an empty flag to "0", so the cell never shows blank.
    ''' </summary>
    Public Sub trgRestituicao_ColumnChange()

        Try

            If trgRestituicao.ColumnIndex > 1 And locArrayRestituicao(trgRestituicao.RowIndex).DtCompetencia = "" Then
                trgRestituicao_RowDelete(trgRestituicao.RowIndex)
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If

            If locArrayRestituicao(trgRestituicao.RowIndex).vlrInformado = "-1" And locArrayRestituicao(trgRestituicao.RowIndex).vlrFixado = "-1" And _
                trgRestituicao.ColumnIndex = 6 Then
                locArrayRestituicao(trgRestituicao.RowIndex).vlrFixado = "-1"
            End If
            ' The same value list is reused for both flag columns, so it is reloaded for whichever
            ' one is current.
            If trgRestituicao.ColumnIndex = 2 Or trgRestituicao.ColumnIndex = 6 Then
                subCarregaCombo(trgRestituicao.ColumnIndex)
                If trgRestituicao.ColumnIndex = 2 And locArrayRestituicao(trgRestituicao.RowIndex).dsAjusteSaldoAnt = "" Then
                    locArrayRestituicao(trgRestituicao.RowIndex).dsAjusteSaldoAnt = "0"
                End If
                If locArrayRestituicao(trgRestituicao.RowIndex).vlrInformado = "" And trgRestituicao.ColumnIndex = 6 Then
                    locArrayRestituicao(trgRestituicao.RowIndex).vlrInformado = "0"
                End If
                trgRestituicao.Refresh(0)
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Fills the grid's value list for the given column, mapping stored "0" to "Não" and "-1" to
    ''' "Sim". Fetch and CellValidate work with the stored codes, not the texts.
    ''' </summary>
    Private Sub subCarregaCombo(ByVal Coluna As Short)

        trgRestituicao.VListColumn = Coluna
        trgRestituicao.VListStyle = 17
        trgRestituicao.VListData(1) = "0"
        trgRestituicao.VListText(1) = "Não"
        trgRestituicao.VListData(2) = "-1"
        trgRestituicao.VListText(2) = "Sim"

    End Sub
    ''' <summary>
    ''' Same mapping as subCarregaCombo, except that "0" is shown as an empty text, so only a set
    ''' fixed flag is visible.
    ''' </summary>
    Private Sub subCarregaComboFixado(ByVal Coluna As Short)

        trgRestituicao.VListColumn = Coluna
        trgRestituicao.VListStyle = 17
        trgRestituicao.VListData(1) = "0"
        trgRestituicao.VListText(1) = ""
        trgRestituicao.VListData(2) = "-1"
        trgRestituicao.VListText(2) = "Sim"

    End Sub
    ''' <summary>
    ''' After an employee is chosen through the picker, the specific lookup button is disabled until
    ''' sbbButtonBar_Limpa re-enables it.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Try
            CmdBotaoConsultaEspecifica.Enabled = False
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The base controller receives the form that hosts the controls bound above.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
