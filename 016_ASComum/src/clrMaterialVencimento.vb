' Lets the user split one material's quantity across lots, each with a lot number, expiry date and
' manufacture date, for one warehouse. The array tabMaterial is the single store behind the grid,
' the edit fields and the running total. Form_Load unpacks the call parameters, the first paint
' runs supLimpaForm, and sbbButtonBar_Limpa fills tabMaterial from the database or from
' glbLoteMaterial, depending on the mode. Leave handlers on the lot, expiry, manufacture and
' quantity fields check one entry at a time, and cmdAddGrid_Click updates or appends the matching
' row. sbbButtonBar_Grava checks that the rows add up to the expected total and copies them into
' the shared array glbLoteMaterial, while the modes come from the captions of lblTipo and txtTipo
' and every query is built in the shared string glbSQL.
Imports [AS].Comum.clsEnderecamento
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class clrMaterialVencimento
    Inherits SUControlador
    Public WithEvents lblTotQuantidade As SUControls.ISULabel
    Public WithEvents txtTotalMaterial As SUControls.ISUMask
    Public WithEvents txtsldQuantidade As SUControls.ISUMask
    Public WithEvents mskdtValidade As SUControls.ISUMask
    Public WithEvents txtTipo As SUControls.ISUMask
    Public WithEvents mskLote As SUControls.ISUMask
    Public WithEvents txtqtdeMaterial As SUControls.ISUMask
    Public WithEvents trgMaterial As SUControls.ISUGrid
    Public WithEvents lblTipo As SUControls.ISULabel
    Public WithEvents lbldtMovimento As SUControls.ISULabel
    Public WithEvents mskdtFabricacao As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents lbldaMaterial As SUControls.ISULabel
    ''' <summary>
    ''' Recordset used only by trgMaterial_KeyDown to look for movements before a lot row is
    ''' deleted.
    ''' </summary>
    Private snpMovimentoVencimento As DAORecordset
    ''' <summary>
    ''' One grid row per lot, used 1-based: index 0 is never filled, so UBound6 equals the row
    ''' count. That count is also assigned to trgMaterial.Rows, so every append or removal must
    ''' change the array and Rows together.
    ''' </summary>
    Private tabMaterial() As glbTabMaterial
    ''' <summary>
    ''' Copy of tabMaterial taken with CloneArray6 right after sbbButtonBar_Limpa loads the rows.
    ''' cmdAddGrid_Click reads its quantities as upper limits, so later edits to tabMaterial don't
    ''' raise those limits.
    ''' </summary>
    Private tabMaterialOriginal() As glbTabMaterial
    ''' <summary>
    ''' Loop counter shared by most methods, often as For Me.locIndice. funRetornaLotesPermitidos,
    ''' funLotePermitido and TotalizaQuantidade declare a local with the same name that hides this
    ''' field, so calling them inside a loop over the field doesn't move it.
    ''' </summary>
    Private locIndice As Short
    ''' <summary>
    ''' Material and warehouse codes read in Form_Load; nearly every query in the class filters on
    ''' both.
    ''' </summary>
    Private loccdMaterial As Integer
    Private loccdAlmoxarifado As Short
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Form_Paint, so supLimpaForm runs once per form
    ''' instance.
    ''' </summary>
    Private locPrimeiraVez As Boolean
    ''' <summary>
    ''' Passed as the second argument of every supValidaData call; no other line in this class reads
    ''' it.
    ''' </summary>
    Private locData As Date
    ''' <summary>
    ''' Holds the SQL fragment that mskLote_ButtonClick builds to limit the transfer lookup to the
    ''' lots in glbLoteMaterial.
    ''' </summary>
    Private locnrLote As String = ""
    ''' <summary>
    ''' Operation code from the parameters. sbbButtonBar_Limpa branches on the values 1 and 7, and
    ''' cmdAddGrid_Click filters MovimentoVencimento by it.
    ''' </summary>
    Private loccdOperacao As Short
    ''' <summary>
    ''' Note number, series and receipt from the parameters, used to find the original movement in
    ''' sbbButtonBar_Limpa and cmdAddGrid_Click.
    ''' </summary>
    Private locnrNota As String = ""
    Private locnrSerie As String = ""
    Private locnrRecibo As String = ""
    ''' <summary>
    ''' Caller's form code from the parameters; the values 3 and 4 turn on the movement quantity
    ''' check in cmdAddGrid_Click.
    ''' </summary>
    Private locForm As Short
    ''' <summary>
    ''' When True on an integrated system, cmdAddGrid_Click refuses outgoing lots whose expiry date
    ''' falls before the movement date.
    ''' </summary>
    Private glfinControlaVencimento As Boolean
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
    ''' <summary>
    ''' Write-only switch for glfinControlaVencimento. The Short is converted to Boolean, so 0 gives
    ''' False and any other value, such as -1, gives True.
    ''' </summary>
    Public WriteOnly Property InControlaVencimento() As Short
        Set(value As Short)
            glfinControlaVencimento = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a lot lookup query in glbSQL to suit the current mode, shows it through
    ''' sugConsultaTabela and copies the picked row into the edit fields. There are three query
    ''' shapes: transfers list the lots known to glbLoteMaterial, past-dated outgoing movements read
    ''' each balance as it stood on the movement date from MovimentoVencimento, and every other case
    ''' reads the current balance from MaterialVencimento.
    ''' </summary>
    Public Sub mskLote_ButtonClick()
        Try
            If Me.lblTipo.Caption = "TRANSFERENCIA" Then 'trouxer todos paraa poder mostrar saldo = zero, e digitar quantidade para seus respectivos lotes
                locnrLote = ""
                ' Example: for lots A and B the fragment becomes " And ((nrLote = 'A' And
                ' dtValidade = #d1#) or (nrLote = 'B' And dtValidade = #d2#))". The first lot
                ' opens an extra parenthesis that the step below closes, so the whole or-chain
                ' stays one condition after the preceding And. Single quotes inside lot numbers
                ' are doubled so they stay inside the literal.
                For locIndice = 1 To UBound6(glbLoteMaterial, 1)
                    If Len6(locnrLote) = 0 Then
                        locnrLote = locnrLote & " And ((nrLote = '" & Replace(glbLoteMaterial(locIndice).lote, "'", "''") & _
                        "' And dtValidade = #" & Format6(glbLoteMaterial(locIndice).dtValidade, "mm/dd/yyyy", 0, 0) & "#)"
                    Else
                        locnrLote = locnrLote & " or (nrLote = '" & Replace(glbLoteMaterial(locIndice).lote, "'", "''") & _
                        "' And dtValidade = #" & Format6(glbLoteMaterial(locIndice).dtValidade, "mm/dd/yyyy", 0, 0) & "#)"
                    End If
                Next locIndice
                ' When glbLoteMaterial has no lots the fragment stays empty, no lot filter is
                ' added, and the query lists every lot of the material.
                If Len6(locnrLote) > 0 Then
                    locnrLote = locnrLote & ")"
                End If

                ' First half of the union: lots of this warehouse, with their real balance.
                glbSQL = "select M1.nrLote, M1.dtValidade, M1.sldQuantidade, M1.DATA_FABRICACAO"
                glbSQL = glbSQL & " from MaterialVencimento M1"
                glbSQL = glbSQL & " where M1.cdAlmoxarifado = " & CStr(Me.loccdAlmoxarifado)
                glbSQL = glbSQL & "   and M1.cdMaterial = " & Me.loccdMaterial
                glbSQL = glbSQL & locnrLote
                ' Second half: lots of the same material held by the warehouse whose
                ' inTransferencia is -1. They are shown with balance 0, and only when this
                ' warehouse has no row for the same lot and expiry, so a lot not yet stocked here
                ' still appears once.
                glbSQL = glbSQL & " union "
                glbSQL = glbSQL & "select M2.nrLote, M2.dtValidade, 0 as sldQuantidade, M2.DATA_FABRICACAO"
                glbSQL = glbSQL & " from MaterialVencimento M2"
                glbSQL = glbSQL & " where M2.cdAlmoxarifado = (select A.cdAlmoxarifado "
                glbSQL = glbSQL & "                            from Almoxarifado A "
                glbSQL = glbSQL & "                            where A.inTransferencia = -1)"
                glbSQL = glbSQL & "   and M2.cdMaterial = " & Me.loccdMaterial
                glbSQL = glbSQL & locnrLote
                glbSQL = glbSQL & "   and not exists (select M3.nrLote "
                glbSQL = glbSQL & "                   from MaterialVencimento M3 "
                glbSQL = glbSQL & "                   Where M3.cdAlmoxarifado = " & CStr(Me.loccdAlmoxarifado)
                glbSQL = glbSQL & "                     and M3.cdMaterial = M2.cdMaterial "
                glbSQL = glbSQL & "                     and M3.nrLote = M2.nrLote "
                glbSQL = glbSQL & "                     and M3.dtValidade = M2.dtValidade)"
                ' The union is sorted by the columns of its first half: earliest expiry first,
                ' then lot number.
                glbSQL = glbSQL & " order by M1.dtValidade, M1.nrLote"
            ElseIf Me.txtTipo.Text = "SAIDA" And glbDtAnterior Then
                glbSQL = "select M1.nrLote, M1.dtValidade, M1.sldQuantidade, NULL AS DATA_FABRICACAO "
                glbSQL = glbSQL & " from MovimentoVencimento M1"
                glbSQL = glbSQL & " where M1.cdAlmoxarifado = " & Me.loccdAlmoxarifado
                glbSQL = glbSQL & "   and M1.cdMaterial = " & Me.loccdMaterial
                ' Keeps a lot only if its first MovimentoVencimento row with a positive quantity
                ' and one of the listed operation codes is dated on or before the movement date. A
                ' lot that first came in after that date is not offered.
                glbSQL = glbSQL & "   and (select top 1 M2.dtMovimento"
                glbSQL = glbSQL & "        from MovimentoVencimento M2"
                glbSQL = glbSQL & "        where m2.cdAlmoxarifado = M1.cdAlmoxarifado"
                glbSQL = glbSQL & "          and M2.cdMaterial = M1.cdMaterial"
                glbSQL = glbSQL & "          and M2.nrLote = M1.nrLote"
                glbSQL = glbSQL & "          and M2.dtValidade = M1.dtValidade"
                glbSQL = glbSQL & "          and M2.cdoperacao in(0, 3, 6, 7, 8, 98)"
                glbSQL = glbSQL & "          and M2.qtdeMovimentada > 0"
                glbSQL = glbSQL & "          order by m2.dtMovimento, M2.nrLancamento) <= #" & Format6(lbldtMovimento.Caption, "mm/dd/yyyy", 0, 0) & "#"
                ' For each lot and expiry, picks the one MovimentoVencimento row that was latest
                ' on the movement date: latest dtMovimento, with ties broken by the highest
                ' nrLancamento. Its sldQuantidade is the balance at that moment. Example: rows on
                ' day 3 with launch 10 and launch 12, and a movement date of day 5, give launch
                ' 12.
                glbSQL = glbSQL & "   and M1.nrLancamento = (select top 1 (M3.nrLancamento)"
                glbSQL = glbSQL & "                          from MovimentoVencimento M3"
                glbSQL = glbSQL & "                          where M3.cdAlmoxarifado = M1.cdAlmoxarifado"
                glbSQL = glbSQL & "                            and M3.cdMaterial = M1.cdMaterial"
                glbSQL = glbSQL & "                            and M3.nrLote = M1.nrLote"
                glbSQL = glbSQL & "                            and M3.dtValidade = M1.dtValidade"
                glbSQL = glbSQL & "                            and M3.dtMovimento <= #" & Format6(lbldtMovimento.Caption, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "                          order by M3.dtMovimento desc, M3.nrLancamento desc)"
                glbSQL = glbSQL & "   and M1.sldQuantidade > 0"
                If Me.lblTipo.Caption = "DEVOLUCAO NOTA" Then
                    ' funRetornaLotesPermitidos returns the quoted, comma-separated lots with the
                    ' last closing quote removed. The "')" appended here puts that quote back and
                    ' closes the IN list.
                    glbSQL = glbSQL & "   and M1.nrLote IN (" & funRetornaLotesPermitidos(tabMaterial, CInt(Me.loccdMaterial)) & "')"
                End If
                glbSQL = glbSQL & " order by M1.dtValidade, M1.nrLote"
            Else
                ' Default shape: current balances from MaterialVencimento.
                glbSQL = "select M1.nrLote, M1.dtValidade, M1.DATA_FABRICACAO, M1.sldQuantidade"
                glbSQL = glbSQL & " from MaterialVencimento M1"
                glbSQL = glbSQL & " where M1.cdAlmoxarifado = " & Me.loccdAlmoxarifado
                glbSQL = glbSQL & "   and M1.cdMaterial = " & Me.loccdMaterial
                If Me.txtTipo.Text = "SAIDA" Then
                    glbSQL = glbSQL & "   and (select top 1 M2.dtMovimento"
                    glbSQL = glbSQL & "        from MovimentoVencimento M2"
                    glbSQL = glbSQL & "        where m2.cdAlmoxarifado = M1.cdAlmoxarifado"
                    glbSQL = glbSQL & "          and M2.cdMaterial = M1.cdMaterial"
                    glbSQL = glbSQL & "          and M2.nrLote = M1.nrLote"
                    glbSQL = glbSQL & "          and M2.dtValidade = M1.dtValidade"
                    glbSQL = glbSQL & "          and M2.cdoperacao in(0, 3, 6, 7, 8, 98)"
                    glbSQL = glbSQL & "          and M2.qtdeMovimentada > 0"
                    glbSQL = glbSQL & "          order by m2.dtMovimento, M2.nrLancamento) <= #" & Format6(lbldtMovimento.Caption, "mm/dd/yyyy", 0, 0) & "#"
                    If Me.txtTipo.Text <> "ALTERAMATERIAL" Then
                        glbSQL = glbSQL & "   and M1.sldQuantidade <> 0"
                    End If
                End If
                ' For devolutions, only lots already in tabMaterial can be chosen;
                ' sbbButtonBar_Limpa loaded those lots from the original requisition or note.
                If Me.lblTipo.Caption = "DEVOLUCAO REQUISICAO" Or Me.lblTipo.Caption = "DEVOLUCAO NOTA" Then
                    glbSQL = glbSQL & " AND M1.nrLote IN (" & funRetornaLotesPermitidos(tabMaterial, CInt(Me.loccdMaterial)) & "')"
                End If
                glbSQL = glbSQL & " order by M1.dtValidade, M1.nrLote"
            End If

            ' After sugConsultaTabela, a non-empty glbItemSelect holds the chosen row and
            ' supRetiraRetorno returns its values one at a time. An empty glbItemSelect means
            ' nothing was picked, and the fields stay as they were.
            sugConsultaTabela(7, "")
            If glbItemSelect <> "" Then
                Me.mskLote.Text = supRetiraRetorno()
                ' Queues a Tab keystroke; with Wait set to False it is processed after this
                ' handler returns, so focus moves on as if the user had left the lot field.
                SendKeys("{TAB}", False)
                Me.mskdtValidade.Text = supRetiraRetorno()
                Me.mskdtFabricacao.Text = supRetiraRetorno()
                Me.txtsldQuantidade.Text = supRetiraRetorno()
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Expected total of the movement, set by the caller. sbbButtonBar_Limpa shows it in
    ''' txtTotalMaterial, and outside inventory mode Grava compares the grid total with that text
    ''' box.
    ''' </summary>
    Public Property QtdeMaterial As Decimal

    ''' <summary>
    ''' Accepts the lot split only when no row has a manufacture date after its expiry and the row
    ''' quantities add up to the expected total. It then rebuilds glbLoteMaterial from tabMaterial,
    ''' sets glbAlteraLote and closes the form. If any check fails, glbLoteMaterial is left
    ''' untouched.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locTotal As Decimal = 0 'variável com valor total digitado no grid.
        Try
            For locIndice = 1 To UBound6(tabMaterial, 1)
                locTotal = locTotal + CDec(tabMaterial(locIndice).qtdeMaterial)
                ' The date check runs only when the manufacture edit field holds a date, but it
                ' compares each row's own dates. It stops at the first offending row, before the
                ' total is checked.
                If IsDate(mskdtFabricacao.Text) AndAlso CDate(tabMaterial(locIndice).dtFabricacao) > CDate(tabMaterial(locIndice).dtValidade) Then
                    supSMsgBox($"A data de Fabricação do Lote: {tabMaterial(locIndice).lote}, é maior que a Data de Validade.{vbCr}Altere está informação antes de continuar com a gravação dos dados.", vbExclamation)
                    Exit Sub
                End If
            Next locIndice

            ' In inventory mode the expected total comes from glbTotalMaterial instead of the text
            ' box, and a blank value counts as 0. Example: rows of 3 and 2 give 5, which must
            ' equal the expected 5 exactly, since both sides are Decimal.
            If glbInInventario = True Then
                If locTotal <> CDec(If(Trim$(glbTotalMaterial) = "", 0, glbTotalMaterial)) Then
                    supSMsgBox("Total de Produto digitado não confere com a entrada!", vbExclamation)
                    supVoltaCampo(mskLote)
                    Exit Sub
                End If
            Else
                If locTotal <> CDec(If(Trim$(Me.txtTotalMaterial.Text) = "", 0, Me.txtTotalMaterial.Text)) Then
                    supSMsgBox("Total de Produto digitado não confere com a entrada!", vbExclamation)
                    supVoltaCampo(mskLote)
                    Exit Sub
                End If
            End If

            ' glbLoteMaterial is rebuilt from scratch with index 0 unused, the 1-based layout
            ' every loop over it in this class assumes. Its old contents are discarded.
            ReDim glbLoteMaterial(0)

            For locIndice = 1 To UBound6(tabMaterial, 1)
                ReDim Preserve glbLoteMaterial(UBound6(glbLoteMaterial, 1) + 1)
                glbLoteMaterial(UBound6(glbLoteMaterial, 1)).cdAlmoxarifado = Me.loccdAlmoxarifado
                glbLoteMaterial(UBound6(glbLoteMaterial, 1)).cdMaterial = Me.loccdMaterial
                ' Lot numbers are upper-cased, the same form mskLote_Leave gives typed lots. Blank
                ' quantities and balances are stored as "0".
                glbLoteMaterial(UBound6(glbLoteMaterial, 1)).lote = UCase$(tabMaterial(locIndice).lote)
                glbLoteMaterial(UBound6(glbLoteMaterial, 1)).cdLocalFisico = tabMaterial(locIndice).cdLocalFisico
                glbLoteMaterial(UBound6(glbLoteMaterial, 1)).dtValidade = tabMaterial(locIndice).dtValidade
                glbLoteMaterial(UBound6(glbLoteMaterial, 1)).dtFabricacao = tabMaterial(locIndice).dtFabricacao
                glbLoteMaterial(UBound6(glbLoteMaterial, 1)).qtdeMaterial = If(Trim(tabMaterial(locIndice).qtdeMaterial) = "", "0", tabMaterial(locIndice).qtdeMaterial)
                glbLoteMaterial(UBound6(glbLoteMaterial, 1)).sldMaterial = If(Trim(tabMaterial(locIndice).sldMaterial) = "", "0", tabMaterial(locIndice).sldMaterial)
            Next locIndice

            ' glbAlteraLote = True is the signal left for the caller that the split was confirmed.
            ' Disabling Grava blocks a second save while the form closes.
            glbAlteraLote = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            supFechaForm()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the edit fields and reloads the grid for the current material and mode. Transfers
    ''' build the rows from glbLoteMaterial and return early. Otherwise the rows come from one of
    ''' three sources: the lots of the original movement (controlled expiry), balances as of the
    ''' movement date (past-dated outgoing), or current balances. Lots saved earlier in
    ''' glbLoteMaterial then overwrite the loaded dates and quantities, so reopening the form shows
    ''' what was entered before.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Dim snpReqMaterialLote As DAORecordset
        Dim snpMovimento As DAORecordset
        Dim lotVazio As Decimal
        Dim ordCont As Short

        Try
            mskLote.Clear()
            mskdtValidade.Clear()
            mskdtValidade.Enabled = True
            mskdtFabricacao.Clear()
            mskdtFabricacao.Enabled = True
            txtqtdeMaterial.Clear()
            txtsldQuantidade.Clear()

            ' Header shows the warehouse code and the material description found by
            ' funProcuraDaProduto.
            lbldaMaterial.Caption = "Almoxarifado No. " & loccdAlmoxarifado & "  -  "
            lbldaMaterial.Caption = lbldaMaterial.Caption & "Material: " & funProcuraDaProduto(loccdMaterial, 1, 0)

            ' Outgoing movements also hide the manufacture field. Any mode other than ENTRADA or
            ' SAIDA, such as ALTERAMATERIAL, hides the total.
            If txtTipo.Text = "ENTRADA" Then
                txtTotalMaterial.Caption = "Total da Entrada:"
                txtTotalMaterial.Visible = True
            ElseIf txtTipo.Text = "SAIDA" Then
                txtTotalMaterial.Caption = "Total da Saída:"
                txtTotalMaterial.Visible = True
                mskdtFabricacao.Visible = False
            Else
                txtTotalMaterial.Visible = False
            End If
            txtTotalMaterial.Text = QtdeMaterial

            sbbButtonBar.Buttons("Grava").Enabled = False
            mskLote.Enabled = True
            trgMaterial.Enabled = True

            ' Both arrays and the grid are emptied before loading, so no row from an earlier load
            ' survives; Rows = 0 keeps the grid in step with the empty array.
            ReDim tabMaterial(0)
            ReDim tabMaterialOriginal(0)
            trgMaterial.Rows = 0
            trgMaterial.Refresh(0)

            ' Transfer: each lot of glbLoteMaterial for this material becomes a row holding the
            ' quantity to receive. Its balance is read from MaterialVencimento for this warehouse
            ' and stays 0 if the lot isn't stocked here. A missing manufacture date is fetched by
            ' funRetornaDataFabricacaoLote and also written back into glbLoteMaterial.
            If Me.lblTipo.Caption = "TRANSFERENCIA" Then
                ReDim tabMaterial(0)
                For locIndice = 1 To UBound6(glbLoteMaterial, 1)
                    If glbLoteMaterial(locIndice).cdMaterial = loccdMaterial Then
                        ReDim Preserve tabMaterial(UBound6(tabMaterial, 1) + 1)
                        tabMaterial(UBound6(tabMaterial, 1)).cdAlmoxarifado = Me.loccdAlmoxarifado
                        tabMaterial(UBound6(tabMaterial, 1)).cdMaterial = loccdMaterial
                        tabMaterial(UBound6(tabMaterial, 1)).lote = glbLoteMaterial(locIndice).lote
                        tabMaterial(UBound6(tabMaterial, 1)).dtValidade = glbLoteMaterial(locIndice).dtValidade
                        If Not IsDate(glbLoteMaterial(locIndice).dtFabricacao) Then
                            glbLoteMaterial(locIndice).dtFabricacao = funRetornaDataFabricacaoLote(Me.loccdMaterial, glbLoteMaterial(locIndice).lote)
                        End If
                        tabMaterial(UBound6(tabMaterial, 1)).dtFabricacao = glbLoteMaterial(locIndice).dtFabricacao
                        tabMaterial(UBound6(tabMaterial, 1)).qtdeMaterial = glbLoteMaterial(locIndice).qtdeMaterial
                        tabMaterial(UBound6(tabMaterial, 1)).sldMaterial = 0

                        glbSQL = "select sldQuantidade"
                        glbSQL = glbSQL & " from MaterialVencimento"
                        glbSQL = glbSQL & " where cdAlmoxarifado = " & loccdAlmoxarifado
                        glbSQL = glbSQL & "   and cdMaterial = " & loccdMaterial
                        glbSQL = glbSQL & "   and nrLote = '" & Replace(glbLoteMaterial(locIndice).lote, "'", "''") & "'"
                        glbSQL = glbSQL & "   and dtValidade = #" & Format6(glbLoteMaterial(locIndice).dtValidade, "mm/dd/yyyy", 0, 0) & "#"
                        ' Each lot opens a new recordset into the same variable. A failed query
                        ' ends the load before the grid is refreshed.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpReqMaterialLote) Then Exit Sub
                        If Not snpReqMaterialLote.EOF Then
                            If Not IsNull(snpReqMaterialLote![sldQuantidade]) Then
                                tabMaterial(UBound6(tabMaterial, 1)).sldMaterial = snpReqMaterialLote![sldQuantidade].Value
                            End If
                        End If
                        ' Only the first row fills the edit fields, so the user can start on its
                        ' quantity at once.
                        If UBound6(tabMaterial, 1) = 1 Then
                            Me.mskLote.Text = tabMaterial(UBound6(tabMaterial, 1)).lote
                            Me.mskdtValidade.Text = tabMaterial(UBound6(tabMaterial, 1)).dtValidade
                            Me.mskdtFabricacao.Text = tabMaterial(UBound6(tabMaterial, 1)).dtFabricacao
                            Me.txtsldQuantidade.Text = tabMaterial(UBound6(tabMaterial, 1)).sldMaterial
                            Me.txtqtdeMaterial.Text = tabMaterial(UBound6(tabMaterial, 1)).qtdeMaterial
                        End If
                    End If
                Next locIndice

                ' Copy taken before any edit, so cmdAddGrid_Click can cap each lot's received
                ' quantity at the amount loaded here.
                tabMaterialOriginal = CloneArray6(tabMaterial, False)

                Me.trgMaterial.Rows = UBound6(tabMaterial, 1)
                Me.trgMaterial.Refresh(0)
                Me.sbbButtonBar.Buttons("Grava").Enabled = True


                ' ENTRADA has no balance to show; ALTERAMATERIAL reuses the balance field to show
                ' the total still to be typed.
                If Me.txtTipo.Text = "ENTRADA" Then
                    Me.txtsldQuantidade.Visible = False
                ElseIf Me.txtTipo.Text = "ALTERAMATERIAL" Then
                    txtsldQuantidade.Caption = "Qtde a Digitar:"
                    Me.txtsldQuantidade.Text = Me.txtTotalMaterial.Text
                End If

                TotalizaQuantidade()
                ' Focus goes to the lot field when no first row filled it, otherwise straight to
                ' that row's quantity.
                If Trim$(Me.mskLote.Text) = "" Then
                    supVoltaCampo(mskLote)
                Else
                    supVoltaCampo(txtqtdeMaterial)
                End If

                snpReqMaterialLote.Close()
                Exit Sub
            End If

            ' With controlled expiry (glbInControleVenc) the rows are the lots of the original
            ' movement. The launch number is found first, then its MovimentoVencimento rows are
            ' loaded.
            If glbInControleVenc = True Then
                Select Case Me.loccdOperacao
                    ' Operation 1 finds the movement by nrRecibo when glbinRequisicaoPendenteCM is
                    ' set, otherwise by nrDocumento. Sorting by launch number, descending, makes
                    ' the current row the most recent match.
                    Case 1
                        glbSQL = "SELECT nrLancamento FROM MOVIMENTO"
                        glbSQL = glbSQL & " WHERE cdMaterial =" & Me.loccdMaterial
                        glbSQL = glbSQL & " AND cdAlmoxarifado =" & Me.loccdAlmoxarifado
                        glbSQL = glbSQL & " AND cdOperacao =" & Me.loccdOperacao
                        If glbinRequisicaoPendenteCM Then
                            glbSQL = glbSQL & " AND nrRecibo ='" & Replace(Me.locnrRecibo, "'", "''") & "'"
                        Else
                            glbSQL = glbSQL & " AND nrDocumento ='" & Replace(Me.locnrRecibo, "'", "''") & "'"
                        End If
                        glbSQL = glbSQL & " ORDER  BY NRLANCAMENTO DESC"
                        If Not supCreateRecordset(glbSQL, 0, _
                                                  glbDatabase, _
                                                  glbDataBaseODBC, _
                                                  CType(2, TipoRecordset), glbPlataforma, snpMovimento) Then
                            Exit Sub
                        End If
                    ' Operation 7 finds the movement through its purchase note (warehouse,
                    ' supplier, number and series) and keeps only notes with inDoacao = 0.
                    Case 7
                        glbSQL = "SELECT nrLancamento FROM MOVIMENTO M INNER JOIN NOTAFISCAL NF"
                        glbSQL = glbSQL & " ON M.cdAlmoxarifado = NF.cdAlmoxarifado"
                        glbSQL = glbSQL & " AND M.cdFornecedor = NF.cdFornecedor"
                        glbSQL = glbSQL & " AND M.nrNota = NF.nrNota"
                        glbSQL = glbSQL & " AND M.nrSerie = NF.nrSerie"
                        glbSQL = glbSQL & " Where cdMaterial = " & Me.loccdMaterial
                        glbSQL = glbSQL & " AND M.cdAlmoxarifado = " & Me.loccdAlmoxarifado
                        glbSQL = glbSQL & " AND cdOperacao =" & Me.loccdOperacao
                        glbSQL = glbSQL & " AND M.nrNota ='" & Replace(Me.locnrNota, "'", "''") & "'"
                        glbSQL = glbSQL & " AND M.nrSerie ='" & Replace(Me.locnrSerie, "'", "''") & "'"
                        glbSQL = glbSQL & " AND NF.inDoacao = 0"
                        If Not supCreateRecordset(glbSQL, 0, _
                                                  glbDatabase, _
                                                  glbDataBaseODBC, _
                                                  CType(2, TipoRecordset), glbPlataforma, snpMovimento) Then
                            Exit Sub
                        End If
                End Select

                ' Loads the lot rows of that launch, joined to MaterialVencimento for the
                ' manufacture date, and leaves out rows that moved nothing. M.* also brings
                ' qtdeMovimentada, which the devolution modes later copy as the row quantity.
                glbSQL = "SELECT M.*, V.DATA_FABRICACAO "
                glbSQL = glbSQL & " FROM MovimentoVencimento AS M INNER JOIN MATERIALVENCIMENTO V"
                glbSQL = glbSQL & "   ON M.cdAlmoxarifado = V.cdAlmoxarifado"
                glbSQL = glbSQL & "  AND M.cdMaterial = V.cdMaterial"
                glbSQL = glbSQL & "  AND M.nrLote = V.nrLote"
                glbSQL = glbSQL & "  AND M.dtValidade = V.dtValidade"
                glbSQL = glbSQL & " WHERE M.cdMaterial = " & Me.loccdMaterial
                glbSQL = glbSQL & " AND M.cdAlmoxarifado = " & Me.loccdAlmoxarifado
                ' Uses the launch number of the current, first row of snpMovimento, so the query
                ' above must have found at least one row.
                glbSQL = glbSQL & " AND M.nrLancamento = " & snpMovimento![nrLancamento].Value
                glbSQL = glbSQL & " AND M.qtdeMovimentada <> 0"
                glbSQL = glbSQL & " ORDER BY M.dtValidade, M.nrLote"
                If Not supCreateRecordset(glbSQL, 512, _
                                        glbDatabase, _
                                        glbDataBaseODBC, _
                                        CType(2, TipoRecordset), glbPlataforma, snpReqMaterialLote) Then
                    Exit Sub
                End If
                snpMovimento.Close()
            Else
                ' Past-dated outgoing movement: the same as-of-date balance logic as
                ' mskLote_ButtonClick, joined to MaterialVencimento for the manufacture date and
                ' limited to positive balances.
                If Me.txtTipo.Text = "SAIDA" And glbDtAnterior Then
                    glbSQL = "SELECT M1.cdAlmoxarifado, M1.cdMaterial, M1.nrLote, M1.dtValidade, M1.sldQuantidade, V.DATA_FABRICACAO"
                    glbSQL = glbSQL & " FROM MovimentoVencimento M1 INNER JOIN MATERIALVENCIMENTO V"
                    glbSQL = glbSQL & "   ON M1.cdAlmoxarifado = V.cdAlmoxarifado"
                    glbSQL = glbSQL & "  AND M1.cdMaterial = V.cdMaterial"
                    glbSQL = glbSQL & "  AND M1.nrLote = V.nrLote"
                    glbSQL = glbSQL & "  AND M1.dtValidade = V.dtValidade"
                    glbSQL = glbSQL & " WHERE M1.cdAlmoxarifado = " & Me.loccdAlmoxarifado
                    glbSQL = glbSQL & "   AND M1.cdMaterial = " & Me.loccdMaterial
                    glbSQL = glbSQL & "   and (SELECT top 1 M2.dtMovimento"
                    glbSQL = glbSQL & "        FROM MovimentoVencimento M2"
                    glbSQL = glbSQL & "        WHERE m2.cdAlmoxarifado = M1.cdAlmoxarifado"
                    glbSQL = glbSQL & "          and M2.cdMaterial = M1.cdMaterial"
                    glbSQL = glbSQL & "          and M2.nrLote = M1.nrLote"
                    glbSQL = glbSQL & "          and M2.dtValidade = M1.dtValidade"
                    glbSQL = glbSQL & "          and M2.cdoperacao in(0, 3, 6, 7, 8, 98)"
                    glbSQL = glbSQL & "          and M2.qtdeMovimentada > 0"
                    glbSQL = glbSQL & "          order by m2.dtMovimento, M2.nrLancamento) <= #" & Format6(Me.lbldtMovimento.Caption, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "   and M1.nrLancamento = (select top 1 (M3.nrLancamento)"
                    glbSQL = glbSQL & "                          from MovimentoVencimento M3"
                    glbSQL = glbSQL & "                          where M3.cdAlmoxarifado = M1.cdAlmoxarifado"
                    glbSQL = glbSQL & "                            and M3.cdMaterial = M1.cdMaterial"
                    glbSQL = glbSQL & "                            and M3.nrLote = M1.nrLote"
                    glbSQL = glbSQL & "                            and M3.dtValidade = M1.dtValidade"
                    glbSQL = glbSQL & "                            and M3.dtMovimento <= #" & Format6(lbldtMovimento.Caption, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "                          order by M3.dtMovimento desc, M3.nrLancamento desc)"
                    glbSQL = glbSQL & "   and M1.sldQuantidade > 0"
                    glbSQL = glbSQL & " ORDER BY M1.dtValidade, M1.nrLote"
                    If Not supCreateRecordset(glbSQL, 0, _
                                                  glbDatabase, _
                                                  glbDataBaseODBC, _
                                                  CType(2, TipoRecordset), glbPlataforma, snpReqMaterialLote) Then
                        Exit Sub
                    End If
                Else
                    ' Current balances. Outgoing movements keep only lots whose first positive
                    ' inflow is on or before the movement date.
                    glbSQL = "select M1.cdAlmoxarifado, M1.cdMaterial, M1.nrLote, M1.dtValidade, M1.sldQuantidade, M1.DATA_FABRICACAO"
                    glbSQL = glbSQL & " from MaterialVencimento M1"
                    glbSQL = glbSQL & " where M1.cdAlmoxarifado = " & loccdAlmoxarifado
                    glbSQL = glbSQL & "   and M1.cdMaterial = " & loccdMaterial
                    If txtTipo.Text = "SAIDA" Then
                        glbSQL = glbSQL & "   and (select top 1 M2.dtMovimento"
                        glbSQL = glbSQL & "        from MovimentoVencimento M2"
                        glbSQL = glbSQL & "        where m2.cdAlmoxarifado = M1.cdAlmoxarifado"
                        glbSQL = glbSQL & "          and M2.cdMaterial = M1.cdMaterial"
                        glbSQL = glbSQL & "          and M2.nrLote = M1.nrLote"
                        glbSQL = glbSQL & "          and M2.dtValidade = M1.dtValidade"
                        glbSQL = glbSQL & "          and M2.cdoperacao in(0, 3, 6, 7, 8, 98)"
                        glbSQL = glbSQL & "          and M2.qtdeMovimentada > 0"
                        glbSQL = glbSQL & "          order by m2.dtMovimento, M2.nrLancamento) <= #" & Format6(lbldtMovimento.Caption, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                    ' Balance filter. Inventory keeps positive balances for outgoing counts and
                    ' every balance otherwise, even zero or negative. ALTERAMATERIAL keeps every
                    ' balance, and all other modes drop lots whose balance is exactly 0.
                    If Me.lblTipo.Caption = "INVENTARIO ALMOXARIFADO" Then
                        If txtTipo.Text = "SAIDA" Then
                            glbSQL = glbSQL & "   and M1.sldQuantidade > 0"
                        End If
                    ElseIf Me.txtTipo.Text <> "ALTERAMATERIAL" Then
                        glbSQL = glbSQL & "   and M1.sldQuantidade <> 0"
                    End If
                    glbSQL = glbSQL & " order by M1.dtValidade, M1.nrLote"

                    If Not supCreateRecordset(glbSQL, 0, _
                                                  glbDatabase, _
                                                  glbDataBaseODBC, _
                                                  CType(2, TipoRecordset), glbPlataforma, snpReqMaterialLote) Then
                        Exit Sub
                    End If
                End If
            End If

            ' Copies the recordset into tabMaterial in query order, by expiry and then lot.
            ' RecordCount bounds the loop, so it must hold the full row count after MoveFirst.
            If Not snpReqMaterialLote.EOF Then
                snpReqMaterialLote.MoveFirst()
                ReDim tabMaterial(0)
                For locIndice = 1 To snpReqMaterialLote.RecordCount
                    'validacao caso tenha devolucao de nota e já tenha passado todo saldo em movimentos de saida
                    If Me.lblTipo.Caption = "DEVOLUCAO NOTA" Then
                        ' For purchase-note devolutions the balance is recomputed as of the
                        ' movement date. A lot with nothing left (0 or less) jumps to proximo,
                        ' which still advances the recordset, so that lot gets no row.
                        lotVazio = funBuscaSaldoLote(loccdAlmoxarifado, loccdMaterial, snpReqMaterialLote![nrLote].Value, snpReqMaterialLote![dtValidade].Value, lbldtMovimento.Caption)
                        If lotVazio <= 0 Then
                            GoTo proximo
                        End If
                    End If

                    ' The edit fields are filled from the first record only. When that record is
                    ' skipped above, they are not filled here.
                    If locIndice = 1 Then
                        mskLote.Text = snpReqMaterialLote![nrLote].Value
                        mskdtValidade.Text = snpReqMaterialLote![dtValidade].Value
                        mskdtFabricacao.Text = snpReqMaterialLote![DATA_FABRICACAO].Value
                        If Me.lblTipo.Caption = "DEVOLUCAO NOTA" Then
                            Me.txtsldQuantidade.Text = lotVazio
                        Else
                            txtsldQuantidade.Text = snpReqMaterialLote![sldQuantidade].Value
                        End If
                    End If

                    ReDim Preserve tabMaterial(UBound6(tabMaterial, 1) + 1)
                    tabMaterial(UBound6(tabMaterial, 1)).cdAlmoxarifado = Me.loccdAlmoxarifado
                    tabMaterial(UBound6(tabMaterial, 1)).cdMaterial = Me.loccdMaterial
                    tabMaterial(UBound6(tabMaterial, 1)).lote = snpReqMaterialLote![nrLote].Value
                    tabMaterial(UBound6(tabMaterial, 1)).dtValidade = snpReqMaterialLote![dtValidade].Value
                    tabMaterial(UBound6(tabMaterial, 1)).dtFabricacao = snpReqMaterialLote![DATA_FABRICACAO].Value
                    ' qtdeMovimentada exists only in the M.* query of the controlled-expiry path.
                    ' In the devolution modes it sets the row quantity to what the original
                    ' movement moved.
                    If Me.lblTipo.Caption = "DEVOLUCAO REQUISICAO" Or Me.lblTipo.Caption = "DEVOLUCAO NOTA" Then
                        tabMaterial(UBound6(tabMaterial, 1)).qtdeMaterial = snpReqMaterialLote![qtdeMovimentada].Value
                    End If
                    ' For purchase-note devolutions the balance column shows the as-of-date
                    ' balance computed above, not the stored one.
                    If Me.lblTipo.Caption = "DEVOLUCAO NOTA" Then
                        tabMaterial(UBound6(tabMaterial, 1)).sldMaterial = lotVazio
                    Else
                        tabMaterial(UBound6(tabMaterial, 1)).sldMaterial = snpReqMaterialLote![sldQuantidade].Value
                    End If

proximo:
                    snpReqMaterialLote.MoveNext()
                Next locIndice

                Me.trgMaterial.Rows = UBound6(tabMaterial, 1)
                Me.trgMaterial.Refresh(0)
                sbbButtonBar.Buttons("Grava").Enabled = True

                ' Copy of the rows for the limits checked in cmdAddGrid_Click, taken before the
                ' saved lots are merged in below.
                tabMaterialOriginal = CloneArray6(tabMaterial, False)
            End If

            ' Merges lots saved earlier by Grava: every grid row whose lot number matches takes
            ' the saved expiry, manufacture date and quantity. Saved lots the query didn't return
            ' are not added. The edit fields are set only when the match is the first saved lot.
            If UBound6(glbLoteMaterial, 1) > 0 Then
                For locIndice = 1 To UBound6(glbLoteMaterial, 1)
                    For ordCont = 1 To UBound6(tabMaterial, 1)
                        If tabMaterial(ordCont).lote = glbLoteMaterial(locIndice).lote Then
                            If locIndice = 1 Then
                                Me.mskLote.Text = glbLoteMaterial(locIndice).lote
                                Me.mskdtValidade.Text = glbLoteMaterial(locIndice).dtValidade
                                If IsDate(glbLoteMaterial(locIndice).dtFabricacao) Then
                                    Me.mskdtFabricacao.Text = glbLoteMaterial(locIndice).dtFabricacao
                                End If
                            End If
                            tabMaterial(ordCont).cdAlmoxarifado = Me.loccdAlmoxarifado
                            tabMaterial(ordCont).cdMaterial = Me.loccdMaterial
                            tabMaterial(ordCont).dtValidade = glbLoteMaterial(locIndice).dtValidade
                            tabMaterial(ordCont).dtFabricacao = glbLoteMaterial(locIndice).dtFabricacao
                            tabMaterial(ordCont).qtdeMaterial = glbLoteMaterial(locIndice).qtdeMaterial
                        End If
                    Next
                Next locIndice
                trgMaterial.Refresh(0)
                sbbButtonBar.Buttons("Grava").Enabled = True
            End If

            ' Shows the quantity of the row whose lot is now in the edit field, if there is one.
            For locIndice = 1 To UBound6(tabMaterial, 1)
                If Me.mskLote.Text = tabMaterial(locIndice).lote Then
                    Me.txtqtdeMaterial.Text = tabMaterial(locIndice).qtdeMaterial
                    Exit For
                End If
            Next
            If Me.txtTipo.Text = "ENTRADA" Then
                Me.txtsldQuantidade.Visible = False
            ElseIf Me.txtTipo.Text = "ALTERAMATERIAL" Then
                txtsldQuantidade.Caption = "Qtde a Digitar:"
                Me.txtsldQuantidade.Text = Me.txtTotalMaterial.Text
            End If

            TotalizaQuantidade()
            If Trim$(Me.mskLote.Text) = "" Then
                supVoltaCampo(mskLote)
            Else
                supVoltaCampo(txtqtdeMaterial)
            End If

            ' Closes the lot recordset; snpMovimento was already closed on the controlled-expiry
            ' path.
            snpReqMaterialLote.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the call parameters in a fixed order: warehouse, material, operation, note number,
    ''' series, receipt and form code. Each supRetiraRetorno takes the next value from
    ''' glbItemSelect, so the caller must pack them in that order. glbParametro is then cleared so
    ''' the same values aren't read again.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ReDim tabMaterial(0)

            'Get glbitemselect --- Pega Parâmetros
            glbItemSelect = glbParametro
            Me.loccdAlmoxarifado = supRetiraRetorno()
            Me.loccdMaterial = supRetiraRetorno()
            Me.loccdOperacao = supRetiraRetorno()
            Me.locnrNota = supRetiraRetorno()
            Me.locnrSerie = supRetiraRetorno()
            Me.locnrRecibo = supRetiraRetorno()
            Me.locForm = supRetiraRetorno()
            glbParametro = ""

            'Funcao nela mesma:Faz Tornar labels transparentes
            supTornaLabelTransparente(Me.Form)
            'Funcao nela mesma:Ativa e Desativa toolbar e menu
            supAtribuiPermissaoBotoes(Me.Form)
            'Funcao nela mesma: Centraliza Form
            supCentralizaForm(Me.Form)

            ' All three quantity fields take the same edit mask from glbMascaraQtdeMaterial.
            Me.txtTotalMaterial.Mask = glbMascaraQtdeMaterial(enuTipoMascara.EdicaoCampo)
            Me.txtqtdeMaterial.Mask = glbMascaraQtdeMaterial(enuTipoMascara.EdicaoCampo)
            Me.txtsldQuantidade.Mask = glbMascaraQtdeMaterial(enuTipoMascara.EdicaoCampo)

            ' Column 1 (lot) gets a fixed width and column 2 (manufacture date) is made visible;
            ' these column numbers match trgMaterial_Fetch.
            Me.trgMaterial.ColumnWidth(1) = 40
            Me.trgMaterial.ColumnVisible(2) = True
            Me.locPrimeiraVez = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Runs supLimpaForm on the first paint only. By then Form_Load has already set the parameters
    ''' and masks.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If locPrimeiraVez Then
                locPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the expiry typed for the lot in the edit field. If the same lot is already in the
    ''' grid with a different expiry, it offers to change that expiry across the database in one
    ''' transaction.
    ''' </summary>
    Public Sub mskdtValidade_Leave()
        Dim snpMaterialLote As DAORecordset
        Dim lotFaturado As clsMaterialVencimento = New clsMaterialVencimento
        Dim locDuplicidade As Short

        Try
            ' No check runs when focus went back to the lot field, so the user can correct the lot
            ' first.
            If Not supValidaCampo(Me.mskdtValidade) OrElse Me.Form.ActiveControl6 Is mskLote Then Exit Sub
            If Not supValidaData(Me.mskdtValidade, Me.locData) Then Exit Sub

            ' ALTERAMATERIAL shows the material's warehouse balance from funProcuraQtdeSaldo and
            ' skips the movement-type checks, jumping to the duplicate check at teste.
            If Me.txtTipo.Text = "ALTERAMATERIAL" Then
                Me.txtsldQuantidade.Text = funProcuraQtdeSaldo(Me.loccdAlmoxarifado, Me.loccdMaterial)
                GoTo teste
            ElseIf Me.txtTipo.Text = "SAIDA" Then
                glbSQL = "select cdAlmoxarifado from MaterialVencimento "
                glbSQL = glbSQL & " Where cdAlmoxarifado = " & Me.loccdAlmoxarifado
                glbSQL = glbSQL & "   and cdMaterial = " & Me.loccdMaterial
                glbSQL = glbSQL & "   and nrLote = '" & Replace(Me.mskLote.Text, "'", "''") & "' "
                glbSQL = glbSQL & "   and dtValidade = #" & Format6(mskdtValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpMaterialLote) Then
                    supVoltaCampo(txtqtdeMaterial)
                    Exit Sub
                Else
                    If snpMaterialLote.EOF Then
                        supSMsgBox("Lote não cadastrado.", vbExclamation)
                        snpMaterialLote.Close()
                        supVoltaCampo(mskLote)
                        Exit Sub
                    End If
                End If
                snpMaterialLote.Close()

                Me.txtsldQuantidade.Text = funBuscaSaldoLote(Me.loccdAlmoxarifado, Me.loccdMaterial, Me.mskLote.Text, CDate(Me.mskdtValidade.Text), lbldtMovimento.Caption)
                ' Only a balance of exactly 0 is refused here; cmdAddGrid_Click caps the quantity
                ' itself against the balance.
                If CDec(Me.txtsldQuantidade.Text) = 0 Then
                    supSMsgBox("Não há saldo suficiente para realizar a saída.", vbExclamation)
                    supVoltaCampo(mskdtValidade)
                    Exit Sub
                End If
            ElseIf Me.txtTipo.Text = "ENTRADA" Then
                ' Incoming: an expiry before the movement date is refused, while an equal date
                ' passes.
                If CDate6(mskdtValidade.FormattedText) < CDate6(lbldtMovimento.Caption) Then
                    supSMsgBox("Data de Validade não pode ser menor que a data do movimento.", vbExclamation)
                    supVoltaCampo(mskdtValidade)
                    Exit Sub
                End If
            End If
teste:
            ' locDuplicidade starts at -1 and becomes 0 only when a grid row has this lot number
            ' with a different expiry. Example: a grid row for lot A with expiry d1 and a typed
            ' lot A with d2 give 0, which leads to the expiry-change prompt below.
            locDuplicidade = -1
            For Me.locIndice = 1 To UBound6(tabMaterial, 1)
                If tabMaterial(locIndice).lote = mskLote.Text Then
                    If tabMaterial(locIndice).dtValidade <> mskdtValidade.FormattedText Then
                        locDuplicidade = 0
                        Exit For
                    End If
                End If
            Next locIndice

            If locDuplicidade <> 0 Then
                ' With no such conflict, when lblTipo reads "Implantação" after trimming, a lot
                ' that already exists in MaterialVencimento with this expiry is refused and the
                ' form is cleared.
                If Trim$(Me.lblTipo.Caption) = "Implantação" Then
                    glbSQL = "SELECT cdAlmoxarifado FROM MaterialVencimento WHERE cdMaterial = " & Me.loccdMaterial
                    glbSQL = glbSQL & " AND cdAlmoxarifado = " & Me.loccdAlmoxarifado
                    glbSQL = glbSQL & " AND nrLote = '" & Replace(Me.mskLote.Text, "'", "''") & "' "
                    glbSQL = glbSQL & " AND dtValidade = #" & Format6(mskdtValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpMaterialLote) Then
                        supVoltaCampo(txtqtdeMaterial)
                        Exit Sub
                    Else
                        If Not snpMaterialLote.EOF Then
                            supSMsgBox("Esse Lote foi implantado por uma Nota de Compra. Não pode ser alterado ou criado.", vbExclamation)
                            supVoltaCampo(mskLote)
                            snpMaterialLote.Close()
                            supLimpaForm(Me.Form)
                            Exit Sub
                        End If
                    End If
                    snpMaterialLote.Close()
                End If
            Else
                ' The user must confirm, and No is the default button. Declining clears the form.
                If supFMsgBox("Esta alteração influênciará em todas as movimentação já cadastradas para este lote." & _
                              Chr(13) & "Confirma a alteração da data de validade para este lote?", _
                              vbQuestion + vbYesNo + vbDefaultButton2, _
                              0) = vbYes Then

                    ' All updates run in one transaction, after locking a name built from
                    ' CTRLMULTIUSUARIO plus the warehouse code. Any failure rolls everything back,
                    ' so the tables are left agreeing on the lot's expiry.
                    supBeginTrans()
                    If supBloqueiaTabela(glbDataBaseODBC, "CTRLMULTIUSUARIO" & CStr(Me.loccdAlmoxarifado), glbPlataforma) = False Then
                        supRollback()
                        Exit Sub
                    End If
                    ' AtualizaDataValidade updates the lot for the material. The three UPDATEs
                    ' below then rewrite the expiry in the movement, inventory movement and
                    ' location tables. They match on lot and material only, so rows of every
                    ' warehouse change.
                    If Not lotFaturado.AtualizaDataValidade(Me.mskLote.Text, Me.loccdMaterial, CDate(Me.mskdtValidade.Text)) Then
                        supRollback()
                        Exit Sub
                    End If

                    glbSQL = "UPDATE MOVIMENTOVENCIMENTO SET "
                    glbSQL = glbSQL & " DTVALIDADE= #" & Format6(mskdtValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " WHERE NRLOTE ='" & Replace(Me.mskLote.Text, "'", "''") & "' "
                    glbSQL = glbSQL & " AND CDMATERIAL =" & Me.loccdMaterial
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    glbSQL = "UPDATE MOVIMENTOVENCIMENTOINVENTARIO SET "
                    glbSQL = glbSQL & " DTVALIDADE= #" & Format6(mskdtValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " WHERE NRLOTE ='" & Replace(Me.mskLote.Text, "'", "''") & "' "
                    glbSQL = glbSQL & " AND CDMATERIAL =" & Me.loccdMaterial
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    glbSQL = "UPDATE MOVIMENTOLOTELOCAL SET "
                    glbSQL = glbSQL & " DTVALIDADE= #" & Format6(mskdtValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " WHERE NRLOTE ='" & Replace(Me.mskLote.Text, "'", "''") & "' "
                    glbSQL = glbSQL & " AND CDMATERIAL =" & Me.loccdMaterial
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supCommitTrans()
                Else
                    supLimpaForm(Me.Form)
                End If
            End If

            ' Brings the grid in line with the typed expiry: rows of this lot with a different
            ' expiry take the typed expiry and manufacture date, and such a row's quantity is
            ' shown in the edit field.
            For Me.locIndice = 1 To UBound6(tabMaterial, 1)
                If tabMaterial(locIndice).lote = mskLote.Text Then
                    If tabMaterial(locIndice).dtValidade <> mskdtValidade.FormattedText Then
                        Me.txtqtdeMaterial.Text = tabMaterial(locIndice).qtdeMaterial
                        tabMaterial(locIndice).dtValidade = mskdtValidade.FormattedText
                        tabMaterial(locIndice).dtFabricacao = mskdtFabricacao.FormattedText
                    End If
                End If
            Next locIndice

            Me.trgMaterial.Refresh(0)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Checks a typed lot number and prepares the date fields. A lot already in the grid is loaded
    ''' for editing, and transfer and devolution lots must be in the allowed list. Outgoing lots
    ''' can't move before their first inflow. For other incoming lots the dates are read from
    ''' MaterialVencimento and locked, or unlocked when the lot is new.
    ''' </summary>
    Public Sub mskLote_Leave()
        Dim snpMaterialLote As DAORecordset
        Dim snpMovimento As DAORecordset
        Dim locMaterialExistente As Short

        Try
            If Not supValidaCampo(Me.mskLote) Then Exit Sub
            ' Leaving toward the grid skips all checks, so a row can be picked there.
            If Me.Form.ActiveControl6 Is trgMaterial Then Exit Sub
            If Not supValidaCampo(Me.mskLote) Then Exit Sub
            ' Lot numbers are kept upper-case, matching what Grava writes into glbLoteMaterial.
            mskLote.Text = UCase(Me.mskLote.Text)
            ' An empty lot when the grid already has rows means the user has finished, so focus
            ' moves to the button bar.
            If String.IsNullOrEmpty(Me.mskLote.Text) And UBound6(tabMaterial, 1) > 0 Then
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If

            If Not supCampoPreenchido(mskLote) Then Exit Sub

            locMaterialExistente = 0

            mskdtValidade.Clear()
            mskdtFabricacao.Clear()

            ' Uses the shared glbInd counter. A match loads that row into the edit fields and sets
            ' locMaterialExistente to -1.
            For glbInd = 1 To UBound6(tabMaterial, 1)
                If mskLote.Text = tabMaterial(glbInd).lote Then
                    locMaterialExistente = -1
                    mskdtValidade.Text = tabMaterial(glbInd).dtValidade
                    mskdtFabricacao.Text = tabMaterial(glbInd).dtFabricacao
                    Me.txtqtdeMaterial.Text = tabMaterial(glbInd).qtdeMaterial
                    Me.txtsldQuantidade.Text = tabMaterial(glbInd).sldMaterial
                    supVoltaCampo(txtqtdeMaterial)
                    Exit For
                End If
            Next glbInd

            If Me.lblTipo.Caption = "TRANSFERENCIA" Then
                ' Transfers: the lot must exist in MaterialVencimento for this material, in any
                ' warehouse, and must also be one of the lots in glbLoteMaterial.
                glbSQL = " SELECT * FROM MATERIALVENCIMENTO "
                glbSQL = glbSQL & " WHERE nrLote = '" & Replace(mskLote.Text, "'", "''") & "'"
                glbSQL = glbSQL & "   AND cdMaterial = " & CStr(Me.loccdMaterial)
                If Not supCreateRecordset(glbSQL, 0, _
                                glbDatabase, _
                                glbDataBaseODBC, _
                                CType(2, TipoRecordset), glbPlataforma, snpMaterialLote) Then
                    Exit Sub
                Else
                    If snpMaterialLote.EOF Then
                        supSMsgBox("Lote não cadastrado.", vbExclamation)
                        supVoltaCampo(mskLote)
                        Exit Sub
                    End If
                    If funLotePermitido(glbLoteMaterial, CInt(Me.loccdMaterial), Me.mskLote.Text) = False Then
                        supSMsgBox("Lote não cadastrado para o movimento de recebimento de transferência.", vbExclamation)
                        supVoltaCampo(mskLote)
                        Exit Sub
                    End If
                End If
            End If

            If Me.txtTipo.Text = "SAIDA" Then
                ' Finds the lot's first positive inflow with the listed operation codes, for any
                ' expiry. DateDiff6 from that date to the movement date is negative when the
                ' movement would come before it. Example: an inflow on day 10 and a movement on
                ' day 8 give -2, which is refused.
                glbSQL = "select top 1 dtMovimento"
                glbSQL = glbSQL & " from MovimentoVencimento"
                glbSQL = glbSQL & " where cdAlmoxarifado = " & Me.loccdAlmoxarifado
                glbSQL = glbSQL & "   and cdMaterial = " & Me.loccdMaterial
                glbSQL = glbSQL & "   and nrLote = '" & Replace(mskLote.Text, "'", "''") & "'"
                glbSQL = glbSQL & "   and cdoperacao in(0, 3, 6, 7, 8, 98)"
                glbSQL = glbSQL & "   and qtdeMovimentada > 0"
                glbSQL = glbSQL & " order by dtMovimento, nrLancamento"
                If Not supCreateRecordset(glbSQL, 0, _
                                                glbDatabase, _
                                                glbDataBaseODBC, _
                                                CType(2, TipoRecordset), glbPlataforma, snpMovimento) Then
                    supVoltaCampo(mskLote)
                    Exit Sub
                Else
                    If Not snpMovimento.EOF Then
                        If DateDiff6("d", snpMovimento![dtMovimento].Value, Me.lbldtMovimento.Caption, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                            supSMsgBox("O Lote informado não poderá ser movimentado na data de movimento " & lbldtMovimento.Caption & ".", vbInformation)
                            supVoltaCampo(mskLote)
                            snpMovimento.Close()
                            Exit Sub
                        End If
                    End If
                End If
                snpMovimento.Close()
                ' Purchase-note devolutions may use only lots already in tabMaterial, which
                ' sbbButtonBar_Limpa loaded from the note.
                If Me.lblTipo.Caption = "DEVOLUCAO NOTA" Then
                    If funLotePermitido(tabMaterial, CInt(Me.loccdMaterial), Me.mskLote.Text) = False Then
                        supSMsgBox("Lote não utilizado na Nota de Compra. Utilização não permitida.", vbExclamation)
                        mskLote.Clear()
                        supVoltaCampo(mskLote)
                        Exit Sub
                    End If
                End If
            Else
                If Me.lblTipo.Caption = "DEVOLUCAO REQUISICAO" Then
                    If funLotePermitido(tabMaterial, CInt(Me.loccdMaterial), Me.mskLote.Text) = False Then
                        supSMsgBox("Lote não utilizado na Requisição. Utilização não permitida.", vbExclamation)
                        mskLote.Clear()
                        supVoltaCampo(mskLote)
                        Exit Sub
                    End If
                End If
                ' locMaterialExistente is a Short holding 0 or -1, so Not gives -1 (True) for 0
                ' and 0 (False) for -1. The lookup runs only for lots not yet in the grid.
                If Not locMaterialExistente Then
                    glbSQL = " SELECT dtValidade, DATA_FABRICACAO FROM MATERIALVENCIMENTO "
                    glbSQL = glbSQL & " WHERE NRLOTE = '" & Replace(mskLote.Text, "'", "''") & "'"
                    glbSQL = glbSQL & " AND cdMaterial = " & Me.loccdMaterial

                    If Not supCreateRecordset(glbSQL, 0, _
                                glbDatabase, _
                                glbDataBaseODBC, _
                                CType(2, TipoRecordset), glbPlataforma, snpMaterialLote) Then
                        supVoltaCampo(mskLote)
                        Exit Sub
                    Else
                        ' A known lot keeps its registered dates, so the date fields are disabled
                        ' and focus jumps to the quantity. An unknown lot is new and needs its
                        ' dates typed.
                        If Not snpMaterialLote.EOF Then
                            mskdtValidade.Enabled = False
                            mskdtFabricacao.Enabled = False
                            Me.mskdtValidade.Text = snpMaterialLote![dtValidade].Value
                            Me.mskdtFabricacao.Text = snpMaterialLote![DATA_FABRICACAO].Value
                            supSMsgBox("Lote já cadastrado para este material.", vbInformation)
                            supVoltaCampo(txtqtdeMaterial)
                        Else
                            mskdtValidade.Enabled = True
                            mskdtFabricacao.Enabled = True
                            supVoltaCampo(mskdtValidade)
                        End If
                    End If
                    snpMaterialLote.Close()
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the body of an SQL IN list from the lots of parMatriz for one material, quoting each
    ''' one and doubling any embedded quotes. The last two characters are cut, removing the final
    ''' comma and the last closing quote, so callers must append "')". Example: lots A and B give
    ''' 'A','B', after the cut 'A','B, which the caller closes as 'A','B').
    ''' </summary>
    Private Function funRetornaLotesPermitidos(ByRef parMatriz() As glbTabMaterial, ByVal parcdMaterial As Integer) As String
        '    Função: funRetornaLotesPermitidos
        '      Tipo: String
        ' Objetivo:  myFuncao retorna um array com valores permitidos

        Dim locIndice As Integer
        Dim loclote As String = ""

        Try
            funRetornaLotesPermitidos = ""
            loclote = ""

            For locIndice = 1 To UBound6(parMatriz, 1)
                If parMatriz(locIndice).cdMaterial = parcdMaterial Then
                    loclote = loclote & "'" & Replace(parMatriz(locIndice).lote, "'", "''") & "',"
                End If
            Next locIndice

            If loclote <> "" Then
                loclote = Left(loclote, Len6(loclote) - 2)
            End If

            funRetornaLotesPermitidos = loclote
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Returns True when parMatriz has a row for the material whose lot equals parnrLote exactly.
    ''' An empty array or no match returns False.
    ''' </summary>
    Private Function funLotePermitido(ByRef parMatriz() As glbTabMaterial, ByVal parcdMaterial As Integer, ByVal parnrLote As String) As Boolean
        '    Função: funLotePermitdo
        '      Tipo: Boolean

        Dim locIndice As Integer

        Try
            Dim locPermite As Boolean = False

            For locIndice = 1 To UBound6(parMatriz, 1)
                If parMatriz(locIndice).cdMaterial = parcdMaterial Then
                    If parMatriz(locIndice).lote = parnrLote Then
                        locPermite = True
                        Exit For
                    End If
                End If
            Next locIndice
            funLotePermitido = locPermite
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Sums the quantities of all grid rows and shows the total in lblTotQuantidade with the
    ''' display mask. Blank quantities are written back as "0" in tabMaterial, so CDec never gets an
    ''' empty string, here or in Grava.
    ''' </summary>
    Private Sub TotalizaQuantidade()
        Try
            Dim locTotal As Decimal = 0
            Dim locIndice As Short

            For locIndice = 1 To UBound6(tabMaterial, 1)
                If Trim$(tabMaterial(locIndice).qtdeMaterial) = "" Then
                    tabMaterial(locIndice).qtdeMaterial = "0"
                End If
                locTotal = locTotal + CDec(tabMaterial(locIndice).qtdeMaterial)
            Next locIndice
            Me.lblTotQuantidade.Caption = Format6(locTotal, glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto), 0, 0)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the double-clicked row into the edit fields and moves focus to its quantity. RowIndex
    ''' 0 is no data row, since tabMaterial rows start at 1.
    ''' </summary>
    Public Sub trgMaterial_DblClick()
        Try
            If Me.trgMaterial.RowIndex = 0 Then Exit Sub
            Me.mskLote.Text = tabMaterial(trgMaterial.RowIndex).lote
            Me.mskdtValidade.Text = tabMaterial(trgMaterial.RowIndex).dtValidade
            mskdtFabricacao.Text = tabMaterial(trgMaterial.RowIndex).dtFabricacao
            Me.txtqtdeMaterial.Text = tabMaterial(trgMaterial.RowIndex).qtdeMaterial
            Me.txtsldQuantidade.Text = tabMaterial(trgMaterial.RowIndex).sldMaterial
            supVoltaCampo(Me.txtqtdeMaterial)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies cell text on demand to the grid. Row numbers index tabMaterial directly, and
    ''' columns 1 to 5 are lot, manufacture date, expiry, quantity and balance.
    ''' </summary>
    Public Sub trgMaterial_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMaterial.Fetch
        Try
            Select Case col
                Case 1
                    Value = tabMaterial(Row).lote
                Case 2
                    ' A missing manufacture date is looked up once and stored in the row, so later
                    ' repaints don't run the query again.
                    If String.IsNullOrEmpty(tabMaterial(Row).dtFabricacao) Then
                        tabMaterial(Row).dtFabricacao = funRetornaDataFabricacaoLote(tabMaterial(Row).cdMaterial, tabMaterial(Row).lote)
                    End If
                    Value = tabMaterial(Row).dtFabricacao
                Case 3
                    Value = Format6(tabMaterial(Row).dtValidade, "dd/mm/yyyy", 0, 0)
                Case 4
                    Value = Format6(tabMaterial(Row).qtdeMaterial, glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto), 0, 0)
                Case 5
                    Value = Format6(tabMaterial(Row).sldMaterial, glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto), 0, 0)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Sends the grid's row-delete event to the Delete-key branch of trgMaterial_KeyDown, key code
    ''' 46.
    ''' </summary>
    Public Sub trgMaterial_OnRowDelete()   ' Deleta com a tecla Delete
        Call trgMaterial_KeyDown(46, 0)
    End Sub
    ''' <summary>
    ''' Delete (46) removes the selected lot row unless the lot has movements with operation codes
    ''' 1, 2, 4, 5 or 9. Enter (13) loads the selected row into the edit fields and moves focus to
    ''' the lot.
    ''' </summary>
    Public Sub trgMaterial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 46 And UBound6(tabMaterial, 1) > 0 Then
                ' Looks for any MovimentoVencimento row of this lot and expiry whose Movimento has
                ' one of those operation codes; finding one blocks the delete.
                glbSQL = "SELECT MovimentoVencimento.* FROM MovimentoVencimento, Movimento"
                glbSQL = glbSQL & " WHERE MovimentoVencimento.nrLancamento = Movimento.nrLancamento"
                glbSQL = glbSQL & " AND MovimentoVencimento.cdMaterial = " & Me.loccdMaterial
                glbSQL = glbSQL & " AND MovimentoVencimento.cdAlmoxarifado = " & Me.loccdAlmoxarifado
                glbSQL = glbSQL & " AND MovimentoVencimento.nrLote = '" & Replace(tabMaterial(trgMaterial.RowIndex).lote, "'", "''") & "'"
                glbSQL = glbSQL & " AND MovimentoVencimento.dtValidade = #"
                glbSQL = glbSQL & Format6(tabMaterial(trgMaterial.RowIndex).dtValidade, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND Movimento.cdOperacao IN (1, 2, 4, 5, 9)"
                If Not supCreateRecordset(glbSQL, 0, _
                                                glbDatabase, _
                                                glbDataBaseODBC, _
                                                CType(2, TipoRecordset), glbPlataforma, snpMovimentoVencimento) Then
                    Exit Sub
                End If
                If Not snpMovimentoVencimento.EOF Then
                    supSMsgBox("Lote possui movimentações, não pode ser eliminado!", vbExclamation)
                    snpMovimentoVencimento.Close()
                    Exit Sub
                End If
                snpMovimentoVencimento.Close()

                ' The row is blanked, later rows move up one place and the array shrinks by one,
                ' so grid row numbers stay equal to array indexes. Example: deleting row 2 of 4
                ' moves rows 3 and 4 into 2 and 3, leaving 3 rows.
                tabMaterial(trgMaterial.RowIndex).lote = ""
                tabMaterial(trgMaterial.RowIndex).dtValidade = ""
                tabMaterial(trgMaterial.RowIndex).dtFabricacao = ""
                tabMaterial(trgMaterial.RowIndex).qtdeMaterial = ""
                tabMaterial(trgMaterial.RowIndex).sldMaterial = ""

                For Me.locIndice = Me.trgMaterial.RowIndex To UBound6(tabMaterial, 1) - 1
                    tabMaterial(locIndice) = tabMaterial(locIndice + 1)
                Next

                'Redim para limpar a última e retirar a última linha do grid.
                ReDim Preserve tabMaterial(UBound6(tabMaterial, 1) - 1)

                trgMaterial.Rows = UBound6(tabMaterial, 1)
                Me.trgMaterial.Refresh(0)
                ' Selection moves to the new last row, and the edit fields are cleared.
                Me.trgMaterial.RowIndex = trgMaterial.Rows

                Me.mskLote.Clear()
                Me.mskdtValidade.Clear()
                Me.mskdtFabricacao.Clear()
                Me.txtqtdeMaterial.Clear()
                Me.txtsldQuantidade.Clear()

            ElseIf KeyCode = 13 Then
                mskLote.Text = tabMaterial(trgMaterial.RowIndex).lote
                mskdtValidade.Text = tabMaterial(trgMaterial.RowIndex).dtValidade
                mskdtFabricacao.Text = tabMaterial(trgMaterial.RowIndex).dtFabricacao
                Me.txtqtdeMaterial.Text = tabMaterial(trgMaterial.RowIndex).qtdeMaterial
                supVoltaCampo(mskLote)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the checks a row needs before it can be added: a valid quantity, a lot and expiry
    ''' present, a valid expiry, and a manufacture date no later than the expiry. In the desktop
    ''' environment it then adds the row at once through cmdAddGrid_Click.
    ''' </summary>
    Public Sub txtqtdeMaterial_Leave()
        Try
            If Not supValidaCampo(Me.txtqtdeMaterial) Then Exit Sub
            If Not supNumericoPreenchido(Me.txtqtdeMaterial, True) Then Exit Sub
            If Not supCampoPreenchido(Me.mskLote) Then Exit Sub
            If Not supCampoPreenchido(Me.mskdtValidade) Then Exit Sub
            If Not supValidaData(Me.mskdtValidade, Me.locData) Then Exit Sub
            If IsDate(Me.mskdtFabricacao.Text) AndAlso (CDate(Me.mskdtFabricacao.Text) > CDate(Me.mskdtValidade.Text)) Then
                supSMsgBox($"A data de Fabricação do Lote: {Me.mskLote.Text}, é maior que a Data de Validade.{vbCr}Altere está informação antes de continuar com a gravação dos dados.", vbExclamation)
                supVoltaCampo(Me.mskdtFabricacao)
                Exit Sub
            End If
            If supAmbienteDesktop() Then
                Call cmdAddGrid_Click()
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the quantity in the edit field against the limits of the current mode. It then
    ''' updates the grid row with the same lot and expiry, or appends a new one, and clears the edit
    ''' fields for the next lot.
    ''' </summary>
    Public Sub cmdAddGrid_Click()
        Dim snpMovimento As DAORecordset
        Dim snpMaterialLote As DAORecordset
        Dim locInclui As Boolean
        Dim loclancamento As String = ""
        Dim locdtMovimento As String = ""

        Try
            If String.IsNullOrEmpty(txtqtdeMaterial.Text) Then
                Exit Sub
            End If

            ' For transfer and requisition-devolution entries, and for purchase-note-devolution
            ' exits, the quantity may not exceed the one loaded for the lot in
            ' tabMaterialOriginal. Example: with 10 loaded, typing 12 shows the message and resets
            ' the field to 10. Lots missing from the copy get no limit here.
            If ((Me.lblTipo.Caption = "TRANSFERENCIA" Or Me.lblTipo.Caption = "DEVOLUCAO REQUISICAO") And _
                    Me.txtTipo.Text = "ENTRADA") Or _
                (Me.lblTipo.Caption = "DEVOLUCAO NOTA" And Me.txtTipo.Text = "SAIDA") Then
                For locIndice = 1 To UBound6(tabMaterialOriginal, 1)
                    'Verificar se a Quantidade Digitada é Maior que Quantidade da Entrada
                    If tabMaterialOriginal(locIndice).lote = Trim$(Me.mskLote.Text) Then
                        If CDbl(CDec(Me.txtqtdeMaterial.Text)) > CDbl(tabMaterialOriginal(locIndice).qtdeMaterial) Then
                            If Me.lblTipo.Caption = "DEVOLUCAO NOTA" Then
                                supSMsgBox("A quantidade informada não pode ser maior que a quantidade informada na Nota de Compra (" & tabMaterialOriginal(locIndice).qtdeMaterial & ").", vbExclamation)
                            ElseIf Me.lblTipo.Caption = "DEVOLUCAO REQUISICAO" Then
                                supSMsgBox("A quantidade informada não pode ser maior que a quantidade informada na Requisição (" & tabMaterialOriginal(locIndice).qtdeMaterial & ").", vbExclamation)
                            Else
                                supSMsgBox("A quantidade informada não pode ser maior que a quantidade pendente de recebimento.", vbExclamation)
                            End If
                            Me.txtqtdeMaterial.Text = tabMaterialOriginal(locIndice).qtdeMaterial
                            supVoltaCampo(txtqtdeMaterial)
                            Exit Sub
                        End If
                    End If
                Next locIndice
            End If

            If Me.txtTipo.Text = "SAIDA" Then
                ' On an integrated system with glfinControlaVencimento set, an expired lot can't
                ' leave. DateDiff6 from the movement date to the expiry is negative when the lot
                ' expired earlier, and equal dates pass. glbSQL is borrowed for the message text
                ' and is rebuilt as a query below.
                If Me.txtTipo.Text = "SAIDA" And glbSistema.IntegracaoCM.Integrado Then
                    locdtMovimento = Me.lbldtMovimento.Caption
                    If glfinControlaVencimento = True Then
                        If Trim(locdtMovimento) <> "" Then
                            If DateDiff6("d", locdtMovimento, Me.mskdtValidade.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                                glbSQL = "Lote << " & Me.mskLote.Text & ">> Vencido! Utilização desse Lote não permitida." & Chr(13) + Chr(13)
                                glbSQL = glbSQL & "Data de Movimento: " & CStr(locdtMovimento) & Chr(13) + Chr(13)
                                glbSQL = glbSQL & "Vencimento: " & Format6(Me.mskdtValidade.FormattedText, "dd/mm/yyyy", 0, 0) & Chr(13) + Chr(13)
                                supSMsgBox(glbSQL, vbExclamation)
                                supVoltaCampo(mskLote)
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ' The lot must exist with this expiry in the warehouse, and the quantity may not
                ' exceed its balance on the movement date, as returned by funBuscaSaldoLote.
                glbSQL = "SELECT cdAlmoxarifado FROM MaterialVencimento WHERE cdMaterial = " & Me.loccdMaterial
                glbSQL = glbSQL & " AND cdAlmoxarifado = " & Me.loccdAlmoxarifado
                glbSQL = glbSQL & " AND nrLote = '" & Replace(Me.mskLote.Text, "'", "''") & "' "
                glbSQL = glbSQL & " AND dtValidade = #" & Format6(mskdtValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpMaterialLote) Then
                    supVoltaCampo(txtqtdeMaterial)
                    Exit Sub
                Else
                    If snpMaterialLote.EOF Then
                        supSMsgBox("Lote não cadastrado.", vbExclamation)
                        supVoltaCampo(mskLote)
                        Exit Sub
                    End If
                    'Verificando o saldo em estoque do Lote que está sendo baixado.
                    If CDec(Me.txtqtdeMaterial.Text) > funBuscaSaldoLote(Me.loccdAlmoxarifado, Me.loccdMaterial, Me.mskLote.Text, CDate(mskdtValidade.FormattedText), lbldtMovimento.Caption) Then
                        supSMsgBox("Quantidade digitada maior que saldo.", vbExclamation)
                        supVoltaCampo(txtqtdeMaterial)
                        Exit Sub
                    End If
                End If
                snpMaterialLote.Close()
            End If

            trgMaterial.Enabled = True

            ' For form codes 3 and 4, except purchase-note devolutions, the quantity may not
            ' exceed what the movement with document locnrRecibo moved for this lot and operation.
            ' If no movement is found, the lookup uses launch 0. If no lot row is found, no limit
            ' applies.
            If Me.locForm = 3 Or Me.locForm = 4 Then
                If Me.lblTipo.Caption <> "DEVOLUCAO NOTA" Then
                    loclancamento = "0"
                    glbSQL = "SELECT nrLancamento FROM Movimento"
                    glbSQL = glbSQL & " WHERE cdMaterial = " & Me.loccdMaterial
                    glbSQL = glbSQL & " AND cdAlmoxarifado = " & Me.loccdAlmoxarifado
                    glbSQL = glbSQL & " AND nrDocumento = '" & Replace(Trim$(Me.locnrRecibo), "'", "''") & "'"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpMovimento) Then
                        Exit Sub
                    Else
                        If snpMovimento.EOF = False Then
                            loclancamento = snpMovimento![nrLancamento].Value
                        End If
                    End If

                    glbSQL = "SELECT * FROM MovimentoVencimento WHERE cdMaterial = " & Me.loccdMaterial
                    glbSQL = glbSQL & " AND cdAlmoxarifado = " & Me.loccdAlmoxarifado
                    glbSQL = glbSQL & " AND cdOperacao = " & Me.loccdOperacao
                    glbSQL = glbSQL & " AND nrLote = '" & Replace(Trim$(Me.mskLote.Text), "'", "''") & "'"
                    glbSQL = glbSQL & " AND nrLancamento = " & CStr(loclancamento)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpMovimento) Then
                        Exit Sub
                    Else
                        If snpMovimento.EOF = False Then
                            If snpMovimento![qtdeMovimentada].Value < CDec(Me.txtqtdeMaterial.Text) Then
                                supSMsgBox("Valor digitado para este lote não corresponde com o valor digitado na requisição.", vbExclamation)
                                supVoltaCampo(txtqtdeMaterial)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            ' Update or insert: a row with the same lot and the same expiry text gets the new
            ' quantity and manufacture date. Otherwise a new row is appended with the balance
            ' shown in the edit field, so the same lot with another expiry becomes a separate row.
            locInclui = True
            For Me.locIndice = 1 To UBound6(tabMaterial, 1)
                If tabMaterial(locIndice).lote = Me.mskLote.Text Then
                    If tabMaterial(locIndice).dtValidade = Me.mskdtValidade.FormattedText Then
                        tabMaterial(locIndice).qtdeMaterial = Me.txtqtdeMaterial.Text
                        tabMaterial(locIndice).dtFabricacao = mskdtFabricacao.FormattedText
                        Me.trgMaterial.RowIndex = locIndice
                        Me.trgMaterial.Refresh(locIndice)
                        locInclui = False
                        Exit For
                    End If
                End If
            Next locIndice

            If locInclui Then
                ReDim Preserve tabMaterial(UBound6(tabMaterial, 1) + 1)
                tabMaterial(UBound6(tabMaterial, 1)).lote = Me.mskLote.Text
                tabMaterial(UBound6(tabMaterial, 1)).dtValidade = Me.mskdtValidade.FormattedText
                tabMaterial(UBound6(tabMaterial, 1)).dtFabricacao = Me.mskdtFabricacao.FormattedText
                tabMaterial(UBound6(tabMaterial, 1)).qtdeMaterial = Me.txtqtdeMaterial.Text
                tabMaterial(UBound6(tabMaterial, 1)).sldMaterial = Me.txtsldQuantidade.Text
                ' Rows is set from the new upper bound so the grid shows the appended row, which
                ' is then selected.
                Me.trgMaterial.Rows = UBound6(tabMaterial, 1)
                Me.trgMaterial.Refresh(0)
                Me.trgMaterial.RowIndex = UBound6(tabMaterial, 1)
            End If

            Call mskLote.Clear()
            Call mskdtValidade.Clear()
            Call mskdtFabricacao.Clear()
            Call txtqtdeMaterial.Clear()
            Call txtsldQuantidade.Clear()

            ' After any row change, Grava is enabled, the total is recomputed, the date fields are
            ' unlocked and focus returns to the lot field.
            Me.sbbButtonBar.Buttons("Grava").Enabled = True
            TotalizaQuantidade()
            Me.mskdtValidade.Enabled = True
            Me.mskdtFabricacao.Enabled = True
            supVoltaCampo(mskLote)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the form title from the movement type; anything other than SAIDA or ENTRADA is titled
    ''' as an alteration.
    ''' </summary>
    Public Sub txtTipo_Change()
        Try
            If Me.txtTipo.Text = "SAIDA" Then
                Me.Form.Text = "Saída de Materiais com Vencimento "
            ElseIf Me.txtTipo.Text = "ENTRADA" Then
                Me.Form.Text = "Entrada de Materiais com Vencimento "
            Else
                Me.Form.Text = "Alteração de Materiais com Vencimento "
            End If

            funMudaHelp(Me.Form)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the balance of one lot and expiry in a warehouse. With glbDtAnterior it is the
    ''' balance as of pardtMovimento, taken from the latest MovimentoVencimento row on or before
    ''' that date, and only when the lot's first inflow isn't later. Otherwise it is the current
    ''' value from MaterialVencimento. No row, a null balance or a failed query returns 0, the
    ''' Decimal default.
    ''' </summary>
    Private Function funBuscaSaldoLote(ByVal parcdAlmoxarifado As Short, ByVal parcdMaterial As Integer, ByVal parnrLote As String, ByVal pardtValidade As Date, ByVal pardtMovimento As String) As Decimal
        '    Função: funBuscaSaldoLote
        '      Tipo: Decimal
        ' Objetivo: Buscar o saldo do lote.
        '    Output: funBuscaSaldoLote - saldo do lote.
        Dim snpMaterialLote As DAORecordset

        Try
            If glbDtAnterior Then
                glbSQL = "select M1.sldQuantidade"
                glbSQL = glbSQL & " from MovimentoVencimento M1"
                glbSQL = glbSQL & " where M1.cdAlmoxarifado = " & parcdAlmoxarifado
                glbSQL = glbSQL & "   and M1.cdMaterial = " & parcdMaterial
                glbSQL = glbSQL & "   and M1.nrLote = '" & Replace(parnrLote, "'", "''") & "' "
                glbSQL = glbSQL & "   and M1.dtValidade = #" & Format6(pardtValidade, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and (select top 1 M2.dtMovimento"
                glbSQL = glbSQL & "        from MovimentoVencimento M2"
                glbSQL = glbSQL & "        where m2.cdAlmoxarifado = M1.cdAlmoxarifado"
                glbSQL = glbSQL & "          and M2.cdMaterial = M1.cdMaterial"
                glbSQL = glbSQL & "          and M2.nrLote = M1.nrLote"
                glbSQL = glbSQL & "          and M2.dtValidade = M1.dtValidade"
                glbSQL = glbSQL & "          and M2.cdoperacao in(0, 3, 6, 7, 8, 98)"
                glbSQL = glbSQL & "          and M2.qtdeMovimentada > 0"
                glbSQL = glbSQL & "          order by m2.dtMovimento, M2.nrLancamento) <= #" & Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and M1.nrLancamento = (select top 1 (M3.nrLancamento)"
                glbSQL = glbSQL & "                          from MovimentoVencimento M3"
                glbSQL = glbSQL & "                          where M3.cdAlmoxarifado = M1.cdAlmoxarifado"
                glbSQL = glbSQL & "                            and M3.cdMaterial = M1.cdMaterial"
                glbSQL = glbSQL & "                            and M3.nrLote = M1.nrLote"
                glbSQL = glbSQL & "                            and M3.dtValidade = M1.dtValidade"
                glbSQL = glbSQL & "                            and M3.dtMovimento <= #" & Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "                          order by M3.dtMovimento desc, M3.nrLancamento desc)"
                glbSQL = glbSQL & " order by M1.dtValidade, M1.nrLote"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpMaterialLote) Then
                    Exit Function
                End If
            Else
                glbSQL = "select M1.sldQuantidade"
                glbSQL = glbSQL & " from MaterialVencimento M1"
                glbSQL = glbSQL & " where M1.cdAlmoxarifado = " & parcdAlmoxarifado
                glbSQL = glbSQL & "   and M1.cdMaterial = " & parcdMaterial
                glbSQL = glbSQL & "   and M1.nrLote = '" & Replace(parnrLote, "'", "''") & "' "
                glbSQL = glbSQL & "   and M1.dtValidade = #" & Format6(pardtValidade, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpMaterialLote) Then
                    Exit Function
                End If
            End If

            If Not snpMaterialLote.EOF Then
                If Not IsNull(snpMaterialLote![sldQuantidade]) Then
                    funBuscaSaldoLote = snpMaterialLote![sldQuantidade].Value
                End If
            End If
            snpMaterialLote.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function


    ''' <summary>
    ''' Checks the manufacture date only when one is typed and focus isn't going back to the lot
    ''' field, and the expiry must be valid first. DateDiff in days from manufacture to expiry is
    ''' negative when manufacture is later. Example: manufacture on day 12 and expiry on day 10 give
    ''' -2, which is refused; equal dates pass.
    ''' </summary>
    Public Sub mskdtFabricacao_Leave()
        If Not supValidaCampo(Me.mskdtFabricacao) Then Exit Sub
        If Not supValidaData(Me.mskdtValidade, Me.locData) Then Exit Sub
        If Me.Form.ActiveControl6 Is mskLote Then Exit Sub
        If String.IsNullOrEmpty(Me.mskdtFabricacao.Text) Then Exit Sub
        If Not supValidaData(Me.mskdtFabricacao, Me.locData) Then Exit Sub
        If DateDiff(DateInterval.Day, DateTime.Parse(mskdtFabricacao.Text), DateTime.Parse(mskdtValidade.Text)) < 0 Then
            supSMsgBox("Data de Fabricação não pode ser maior que Data de Validade", vbExclamation)
            supVoltaCampo(mskdtFabricacao)
        End If
    End Sub

End Class
