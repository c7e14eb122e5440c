' Maintains monthly rows of RelLRFBalancoOrcamentario for one key, made of entity, function, year,
' revenue or expense nature id and the cboTipoTransferencia value. Grava walks months 1 to 12
' inside one transaction: it looks up each month's row into snpRelTabela, then inserts, deletes or
' updates it. Exclui removes all months of the key with a single DELETE. cmbTabela.ListIndex
' switches every statement between the revenue (0) and expense (1) nature columns. Limpa restores
' defaults, and the nature-code field events keep that field as bare digits for the nature id
' lookups that build the key.
#Region "Option"
Option Explicit On
Option Strict Off
#End Region

#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Microsoft.Office.Interop
Imports System.Data.Odbc
Imports System.Windows.Forms
Imports VBLibrary
#End Region

Partial Public Class frmRelResultadoPrimarioLRF
    Inherits SUControls.SUForm

#Region "Declaração de Variáveis"
#End Region

#Region "Controles"

#End Region

#Region "Botões"
    ''' <summary>
    ''' Builds the same WHERE key that Grava uses, but with no dtMes filter, so one DELETE removes
    ''' the key's rows for every month of the year at once.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim lcsql As String

        ' Without a filled nature code there is no key, so the handler leaves before asking for
        ' confirmation or opening a transaction.
        If supNumericoPreenchido(Me.mskcdCatEconomica, False) = False Then
            Exit Sub
        End If

        ' From here on, errors jump to the Exclui label. A supVerificaErro result of 1 retries the
        ' failing statement with Resume, and 2 clears the form and restores the pointer.
        On Error GoTo Exclui
        If supConfirmaExclusao() = False Then
            Exit Sub
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Exit Sub
        End If
        ' The DELETE runs inside a transaction. It is rolled back if supExecutaSQL reports failure
        ' and committed only after it succeeds.
        sugBeginTrans()

        ' The mask is stripped using locNivelRetorno so that ByVal6 in the nature id lookups below
        ' receives the plain digits.
        Me.mskcdCatEconomica.Text = SULibrary.modSULIB.supTiraMascara(Me.mskcdCatEconomica.Text, locNivelRetorno)
        lcsql = "DELETE FROM RelLRFBalancoOrcamentario "

        ' When locIdPoder is 3, the entity is always 300, whatever mskcdEntidade shows. Grava
        ' forces that same value into the field, so both handlers address the same rows.
        If locIdPoder = 3 Then
            lcsql = lcsql & " WHERE cdEntidade = 300"
        Else
            lcsql = lcsql & " WHERE cdEntidade = " & Val(Me.mskcdEntidade.Text)
        End If

        ' cdFuncao takes mskcdFuncao only when locIdPoder is 3 and the expense table is chosen.
        ' For example, locIdPoder 2 with ListIndex 1 still matches cdFuncao = 0, which is the
        ' value Grava stores in that case.
        If locIdPoder = 3 AndAlso cmbTabela.ListIndex = 1 Then
            lcsql = lcsql & " AND cdFuncao = " & Val(Me.mskcdFuncao.Text)
        Else
            lcsql = lcsql & " AND cdFuncao = 0 "
        End If

        lcsql = lcsql & " AND dtAno =" & Val(Me.mskdtAno.Text)

        ' Only the nature column of the chosen table is filtered. Grava stores 0 in the other one,
        ' so filtering it is not needed.
        If cmbTabela.ListIndex = 0 Then
            lcsql = lcsql & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(Me.mskcdCatEconomica.Text), locidVigenciaReceita, 0)
        Else
            lcsql = lcsql & " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(Me.mskcdCatEconomica.Text), locidVigenciaDespesa, #12/30/1899#)
        End If
        lcsql = lcsql & " AND cdPrograma = 0 AND cdSubprograma = 0"
        ' The transfer-type combo value is part of the key, so rows that differ only in
        ' cboTipoTransferencia are kept and deleted separately.
        lcsql = lcsql & " AND ID_COMPLEMENTO_FONTE = " & fugRetornaValorCombo(cboTipoTransferencia)

        If supExecutaSQL(lcsql, False, glbDatabaseMvtoODBC) = False Then
            sugRollback()
            snpRelTabela.Close()
            Exit Sub
        End If

        sugCommitTrans()
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(Me)
        Exit Sub

Exclui:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Saves the twelve monthly revenue and committed values for the key. Each month is looked up
    ''' first, and the result of that lookup decides whether the month is inserted, deleted or
    ''' updated. All writes share one transaction, committed after the loop.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim lcsql As String

        If supNumericoPreenchido(Me.mskcdCatEconomica, False) = False Then
            Exit Sub
        End If

        ' Blank revenue boxes become "0" so that the skip test below and the CDbl conversions
        ' treat them as zero.
        For locContador = 1 To 12
            If Me.txtVlReceitaReal(locContador).Text = "" Then
                Me.txtVlReceitaReal(locContador).Text = "0"
            End If
        Next

        On Error GoTo Grava
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Exit Sub
        End If
        sugBeginTrans()

        Me.mskcdCatEconomica.Text = SULibrary.modSULIB.supTiraMascara(Me.mskcdCatEconomica.Text, locNivelRetorno)

        ' For locIdPoder 3, the entity field is set to 300 with a three-digit mask, so that each
        ' Val(mskcdEntidade.Text) below reads 300. Limpa puts back the two-digit mask.
        If locIdPoder = 3 Then
            Me.mskcdEntidade.MaxLength = 3
            Me.mskcdEntidade.Mask = "###"
            Me.mskcdEntidade.Text = "300"
        End If

        locContador = 0

        ' The loop index is both the control-array index of the monthly boxes and the dtMes value
        ' written and matched.
        For locContador = 1 To 12
            ' A month is skipped only when both trimmed texts are exactly "0", as Limpa and the
            ' blank-fill loop leave them. For example, "0" and "0" is skipped, while "0,00" and
            ' "0" goes on to the lookup.
            If Trim(Me.txtVlReceitaReal(locContador).Text) <> "0" OrElse Trim(Me.txtvlEmpenhado(locContador).Text) <> "0" Then
                lcsql = " SELECT * FROM RelLRFBalancoOrcamentario"
                lcsql = lcsql & " WHERE cdEntidade = " & Val(Me.mskcdEntidade.Text)

                If locIdPoder = 3 AndAlso cmbTabela.ListIndex = 1 Then
                    lcsql = lcsql & " AND cdFuncao = " & Val(Me.mskcdFuncao.Text)
                Else
                    lcsql = lcsql & " AND cdFuncao = 0 "
                End If
                lcsql = lcsql & " AND cdPrograma = 0 AND cdSubprograma = 0"
                If cmbTabela.ListIndex = 0 Then
                    lcsql = lcsql & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(Me.mskcdCatEconomica.Text), locidVigenciaReceita, 0)
                Else
                    lcsql = lcsql & " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(Me.mskcdCatEconomica.Text), locidVigenciaDespesa, #12/30/1899#)
                End If
                lcsql = lcsql & " AND dtMes = " & locContador
                lcsql = lcsql & " AND dtAno = " & Val(mskdtAno.Text)
                lcsql = lcsql & " AND ID_COMPLEMENTO_FONTE = " & fugRetornaValorCombo(cboTipoTransferencia)

                ' The SELECT fills snpRelTabela, and its EOF decides between insert and update or
                ' delete. If the query fails, the whole save is rolled back.
                If supConsultaSQL(lcsql, False, glbDatabaseMvtoODBC, snpRelTabela) = False Then
                    sugRollback()
                    Exit Sub
                End If

                If snpRelTabela.EOF Then
                    ' Column order here must match the VALUES list below: entity, function,
                    ' program 0, subprogram 0, category, year, month, vlInicial 0, VlAtualizado 0,
                    ' VlEmpenhado, VlRealizado, four zero columns, vlReducao, both nature ids and
                    ' the transfer type.
                    lcsql = "INSERT INTO RelLRFBalancoOrcamentario ("
                    lcsql = lcsql & " cdEntidade,"
                    lcsql = lcsql & " cdFuncao,"
                    lcsql = lcsql & " cdPrograma,"
                    lcsql = lcsql & " cdSubprograma,"
                    lcsql = lcsql & " cdCategoriaEconomica,"
                    lcsql = lcsql & " dtAno,"
                    lcsql = lcsql & " dtMes,"
                    lcsql = lcsql & " vlInicial,"
                    lcsql = lcsql & " VlAtualizado,"
                    lcsql = lcsql & " VlEmpenhado,"
                    lcsql = lcsql & " VlRealizado,"
                    lcsql = lcsql & " VlCota,"
                    lcsql = lcsql & " vlSuplementado,"
                    lcsql = lcsql & " vlCreditoEspecial,"
                    lcsql = lcsql & " vlCreditoExtra,"
                    lcsql = lcsql & " vlReducao,"
                    lcsql = lcsql & " idNaturezaReceita,"
                    lcsql = lcsql & " idNaturezaDespesa,"
                    lcsql = lcsql & " ID_COMPLEMENTO_FONTE"
                    lcsql = lcsql & ") "

                    lcsql = lcsql & "VALUES ("
                    lcsql = lcsql & Val(Me.mskcdEntidade.Text)
                    If locIdPoder = 3 AndAlso cmbTabela.ListIndex = 1 Then
                        lcsql = lcsql & ", " & Val(Me.mskcdFuncao.Text)
                    Else
                        lcsql = lcsql & ", 0 "
                    End If
                    lcsql = lcsql & ", 0 "
                    lcsql = lcsql & ", 0 "
                    ' cdCategoriaEconomica stores the numeric value of the unmasked nature code,
                    ' passed through supConverteNumeroFormatoAmericano like the money values.
                    lcsql = lcsql & ", " & supConverteNumeroFormatoAmericano(Val(Me.mskcdCatEconomica.Text))
                    lcsql = lcsql & ", " & Val(Me.mskdtAno.Text)
                    lcsql = lcsql & ", " & locContador
                    lcsql = lcsql & ", 0 "
                    lcsql = lcsql & ", 0 "
                    'Coluna VlEmpenhado
                    If cmbTabela.ListIndex = 1 Then
                        If lblSinalEmpenhado(locContador).Caption = "-" Then
                            lcsql = lcsql & ", " & supConverteNumeroFormatoAmericano(CDbl(Me.txtvlEmpenhado(locContador).Text) * -1)
                        Else
                            lcsql = lcsql & ", " & supConverteNumeroFormatoAmericano(Me.txtvlEmpenhado(locContador).Text)
                        End If
                    Else
                        lcsql = lcsql & ", 0 "
                    End If
                    'coluna vlrealizado
                    If lblSinalRecReal(locContador).Caption = "-" Then
                        lcsql = lcsql & ", " & supConverteNumeroFormatoAmericano(CDbl(Me.txtVlReceitaReal(locContador).Text) * -1)
                    Else
                        lcsql = lcsql & ", " & supConverteNumeroFormatoAmericano(Me.txtVlReceitaReal(locContador).Text)
                    End If
                    lcsql = lcsql & ", 0 "
                    lcsql = lcsql & ", 0 "
                    lcsql = lcsql & ", 0 "
                    lcsql = lcsql & ", 0 "
                    'coluna vlreducao
                    If cmbTabela.ListIndex = 0 Then
                        If lblSinalEmpenhado(locContador).Caption = "-" Then
                            lcsql = lcsql & ", " & supConverteNumeroFormatoAmericano(CDbl(Me.txtvlEmpenhado(locContador).Text) * -1)
                        Else
                            lcsql = lcsql & ", " & supConverteNumeroFormatoAmericano(Me.txtvlEmpenhado(locContador).Text)
                        End If
                    Else
                        lcsql = lcsql & ", 0 "
                    End If
                    'coluna idNaturezaReceita
                    lcsql = lcsql & ", " & If(cmbTabela.ListIndex <> 0, 0, fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(Me.mskcdCatEconomica.Text), locidVigenciaReceita, 0))
                    'coluna idNaturezaDespesa
                    lcsql = lcsql & ", " & If(cmbTabela.ListIndex <> 1, 0, fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(Me.mskcdCatEconomica.Text), locidVigenciaDespesa, #12/30/1899#))

                    lcsql = lcsql & ", " & fugRetornaValorCombo(cboTipoTransferencia)

                    lcsql = lcsql & ")"

                    ' On a failed insert, the recordset is closed before the rollback so the next
                    ' save starts with snpRelTabela closed.
                    If supExecutaSQL(lcsql, False, glbDatabaseMvtoODBC) = False Then
                        snpRelTabela.Close()
                        sugRollback()
                        Exit Sub
                    End If
                Else
                    ' An existing row is deleted only when both trimmed texts read exactly "0,00".
                    ' Any other text updates the row.
                    If Trim(Me.txtVlReceitaReal(locContador).Text) = "0,00" AndAlso Trim(Me.txtvlEmpenhado(locContador).Text) = "0,00" Then
                        lcsql = " DELETE FROM RelLRFBalancoOrcamentario"
                        lcsql = lcsql & " WHERE cdEntidade = " & Val(Me.mskcdEntidade.Text)
                        If locIdPoder = 3 AndAlso cmbTabela.ListIndex = 1 Then
                            lcsql = lcsql & " AND cdFuncao = " & Val(Me.mskcdFuncao.Text)
                        Else
                            lcsql = lcsql & " AND cdFuncao = 0 "
                        End If
                        lcsql = lcsql & " AND cdPrograma = 0 AND cdSubprograma = 0 "
                        If cmbTabela.ListIndex = 0 Then
                            lcsql = lcsql & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(Me.mskcdCatEconomica.Text), locidVigenciaReceita, 0)
                        Else
                            lcsql = lcsql & " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(Me.mskcdCatEconomica.Text), locidVigenciaDespesa, #12/30/1899#)
                        End If
                        lcsql = lcsql & " AND dtAno = " & Val(Me.mskdtAno.Text)
                        lcsql = lcsql & " AND dtMes = " & locContador
                        lcsql = lcsql & " AND ID_COMPLEMENTO_FONTE = " & fugRetornaValorCombo(cboTipoTransferencia)
                    Else
                        ' The UPDATE always writes VlRealizado, plus either VlEmpenhado or
                        ' vlReducao depending on the table; other columns keep their stored
                        ' values. The value assigned to ID_COMPLEMENTO_FONTE is the same one used
                        ' in the WHERE.
                        lcsql = "UPDATE RelLRFBalancoOrcamentario SET "
                        If lblSinalRecReal(locContador).Caption = "-" Then
                            lcsql = lcsql & "VlRealizado = " & supConverteNumeroFormatoAmericano(CDbl(Me.txtVlReceitaReal(locContador).Text) * -1)
                        Else
                            lcsql = lcsql & "VlRealizado = " & supConverteNumeroFormatoAmericano(Me.txtVlReceitaReal(locContador).Text)
                        End If
                        If cmbTabela.ListIndex = 1 Then
                            If lblSinalEmpenhado(locContador).Caption = "-" Then
                                lcsql = lcsql & ", VlEmpenhado = " & supConverteNumeroFormatoAmericano(CDbl(Me.txtvlEmpenhado(locContador).Text) * -1)
                            Else
                                lcsql = lcsql & ", VlEmpenhado = " & supConverteNumeroFormatoAmericano(Me.txtvlEmpenhado(locContador).Text)
                            End If
                        End If
                        If cmbTabela.ListIndex = 0 Then
                            If lblSinalEmpenhado(locContador).Caption = "-" Then
                                lcsql = lcsql & ", vlReducao = " & supConverteNumeroFormatoAmericano(CDbl(Me.txtvlEmpenhado(locContador).Text) * -1)
                            Else
                                lcsql = lcsql & ", vlReducao = " & supConverteNumeroFormatoAmericano(Me.txtvlEmpenhado(locContador).Text)
                            End If
                        End If
                        lcsql = lcsql & " , ID_COMPLEMENTO_FONTE = " & fugRetornaValorCombo(cboTipoTransferencia)
                        lcsql = lcsql & " WHERE cdEntidade = " & Val(Me.mskcdEntidade.Text)
                        If locIdPoder = 3 AndAlso cmbTabela.ListIndex = 1 Then
                            lcsql = lcsql & " AND cdFuncao = " & Val(Me.mskcdFuncao.Text)
                        Else
                            lcsql = lcsql & " AND cdFuncao = 0 "
                        End If
                        lcsql = lcsql & " AND cdPrograma = 0 AND cdSubprograma = 0 "
                        If cmbTabela.ListIndex = 0 Then
                            lcsql = lcsql & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(Me.mskcdCatEconomica.Text), locidVigenciaReceita, 0)
                        Else
                            lcsql = lcsql & " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(Me.mskcdCatEconomica.Text), locidVigenciaDespesa, #12/30/1899#)
                        End If
                        lcsql = lcsql & " AND dtAno = " & Val(Me.mskdtAno.Text)
                        lcsql = lcsql & " AND dtMes = " & locContador
                        lcsql = lcsql & " AND ID_COMPLEMENTO_FONTE = " & fugRetornaValorCombo(cboTipoTransferencia)
                    End If

                    ' The same failure path serves both the DELETE and the UPDATE built above:
                    ' close the recordset, roll back and stop. Months already written in this loop
                    ' are undone with the rest.
                    If supExecutaSQL(lcsql, False, glbDatabaseMvtoODBC) = False Then
                        snpRelTabela.Close()
                        sugRollback()
                        Exit Sub
                    End If
                End If
                ' The recordset is closed after each processed month so the next month's
                ' supConsultaSQL can fill it again.
                snpRelTabela.Close()
            End If
        Next locContador

        ' The commit comes only after all twelve months succeed, so a failure in any month leaves
        ' none of them saved.
        sugCommitTrans()
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(Me)
        Exit Sub

Grava:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' The global glbOpcaoTabelasLRFTipo is set before the options form opens; no other argument is
    ''' passed to that form here.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        glbOpcaoTabelasLRFTipo = 5

        supAbreFormModal(supInicializaFormModal(Of Torravo.CP.frmOpcoesTabelasLRF, Torravo.CP.clrOpcoesTabelasLRF)(), "", True)
        ' ImprimirModal is called after supAbreFormModal returns, then the pointer is reset and
        ' the form is cleared.
        ImprimirModal() ' IMPRIME A TELA ATUAL (MODAL)
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        supLimpaForm(Me)

    End Sub

    ''' <summary>
    ''' Resets the form for a new key. It re-enables the key fields, zeroes all months and disables
    ''' Grava and Exclui.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.mskdtAno.Enabled = True
        Me.mskcdCatEconomica.Enabled = True
        Me.mskcdCatEconomica.Text = ""
        ' The year is replaced when it is 0 or not earlier than Exercicio. For example, with
        ' Exercicio E, a year of 0 or E becomes E - 1, while E - 2 is kept.
        If Val(Me.mskdtAno.Text) = 0 OrElse Val(Me.mskdtAno.Text) >= GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio Then
            Me.mskdtAno.Text = GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio - 1
        End If

        Me.mskcdEntidade.Enabled = True
        ' The two-digit entity mask is restored here, undoing the three-digit "300" setup that
        ' Grava applies for locIdPoder 3.
        Me.mskcdEntidade.MaxLength = 2
        Me.mskcdEntidade.Mask = "##"
        Me.mskcdEntidade.Text = ""
        Me.lbldsEntidade.Caption = ""
        Me.mskcdFuncao.Text = ""
        Me.lbldsFuncao.Caption = ""
        Me.mskcdFuncao.Visible = False

        ' Every month gets the literal "0" and an empty sign, which is exactly what Grava's skip
        ' test treats as nothing to save.
        For locContador = 1 To 12
            Me.txtVlReceitaReal(locContador).Text = "0"
            Me.lblSinalRecReal(locContador).Caption = ""
            Me.txtvlEmpenhado(locContador).Text = "0"
            Me.lblSinalEmpenhado(locContador).Caption = ""
        Next locContador

        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui") = False
        subMostraCamposTipoTransferencia(True)

        ' When locInstituicao is not 1, cmbidPoder and its label are hidden and focus goes to the
        ' year. Otherwise the poder combo is reset to its first item and receives focus.
        If locInstituicao <> 1 Then
            Me.cmbTabela.ListIndex = 0
            Me.cmbTabela.Enabled = True
            Me.cmbidPoder.Visible = False
            Me.Label2.Visible = False
            supVoltaCampo(Me.mskdtAno)
        Else
            Me.cmbidPoder.Enabled = True
            Me.cmbTabela.Enabled = True
            Me.cmbidPoder.ListIndex = 0
            Me.cmbTabela.ListIndex = 0
            supVoltaCampo(Me.cmbidPoder)
        End If

    End Sub
#End Region

#Region "Componentes"
    ''' <summary>
    ''' Opens a single-selection lookup of revenue or expense natures, following cmbTabela, valid at
    ''' locDtVigencia. The chosen code is read from cdNaturezaReceita or cdNaturezaDespesa, unmasked
    ''' into the field, and TAB is sent to move focus to the next control.
    ''' </summary>
    Private Sub mskCdCatEconomica_ButtonClick() Handles mskcdCatEconomica.ButtonClick
        Dim cls As clsConsulta

        cls = New clsConsulta
        Try
            With cls
                .Tipo = If(cmbTabela.ListIndex <> 0, enuTipoConsulta.OutrasDespesas, enuTipoConsulta.OutrasReceitas)
                .DataVigencia = locDtVigencia
                .SelecaoMultipla = False
                If .Consultar(0) Then
                    Me.mskcdCatEconomica.Text = SULibrary.modSULIB.supTiraMascara(.Registros.FieldByName("cdNatureza" & If(cmbTabela.ListIndex <> 0, "Despesa", "Receita")).AsString, locNivelRetorno)
                    glbItemSelect = VB6VariantMethods.Null6
                    modRotinas.SendKeys("{TAB}", False)
                End If
            End With
            cls = Nothing
        Catch ex As Exception
            ' Any exception during the lookup is shown as a message built by
            ' supRetornaErroTraduzido from Err, with message box style 16.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' The field is unmasked on entry so the user always edits plain digits.
    ''' </summary>
    Private Sub mskCdCatEconomica_Enter() Handles mskcdCatEconomica.Enter
        Me.mskcdCatEconomica.Text = SULibrary.modSULIB.supTiraMascara(Me.mskcdCatEconomica.Text, locNivelRetorno)
    End Sub

    'Erros: Não estava deixando gravar números com 3 dígitos no campo Cod. Natureza e ainda não gravava o último número digitado

    Private Sub mskCdCatEconomica_KeyPress(ByRef KeyAscii As Short) Handles mskcdCatEconomica.KeyPress
        ' vNatureza takes the expense or revenue mask, following cmbTabela. Its unmasked length is
        ' the maximum number of digits the field accepts.
        Dim vNatureza As String

        If cmbTabela.ListIndex <> 0 Then
            vNatureza = glbMascaraDespesa
        Else
            vNatureza = glbMascaraReceita
        End If

        Me.mskcdCatEconomica.Text = SULibrary.modSULIB.supTiraMascara(Me.mskcdCatEconomica.Text, locNivelRetorno)
        ' Key codes outside 48 through 58 are cancelled, except backspace (8).
        If (KeyAscii < 48 Or KeyAscii > 58) And KeyAscii <> 8 Then
            KeyAscii = 0
        End If
        ' Once the text is as long as the unmasked mask, more keys are dropped unless they replace
        ' a selection or are backspace. For example, with an 8-digit mask and 8 digits typed, a
        ' ninth digit is ignored.
        If VB6Methods.Len6(Trim(Me.mskcdCatEconomica.Text)) = VB6Methods.Len6(SULibrary.modSULIB.supTiraMascara(vNatureza, locNivelRetorno)) And Me.mskcdCatEconomica.TextBox.SelLength = 0 And KeyAscii <> 8 Then
            KeyAscii = 0
        End If
    End Sub
#End Region

End Class
