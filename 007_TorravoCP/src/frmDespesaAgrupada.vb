' Maintains expense groups: each group has a numeric code, a description and a flag. The flag
' (idAgrupamento 'S') marks a group that takes every expense not yet placed in any group. Any
' other group ('N') keeps an explicit list of expenses in RelDespesaAgrupada. Leaving the code
' field loads the group into the form-level array locRelDespesaAgrupada, and the virtual grid
' reads that array through its Fetch event. The cell validation event fills rows of the array, the
' save button rewrites the header and all detail rows in one transaction, and the delete button
' removes both in one transaction. The print button joins both kinds of group into one report.
' Most methods pass SQL through the shared glbSQL and read results from the shared glbSnapShot, so
' each one closes glbSnapShot before another query reuses it.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio


Partial Public Class frmDespesaAgrupada
    Inherits SUForm

    ''' <summary>
    ''' One grid row. idDespesa is shown in column 2: it is 1 when secondary expenses are not in use
    ''' or the code exists in Despesa, and 2 otherwise. idTipoDespesa is 1 for a primary expense and
    ''' 2 for a code found as a secondary one. dsDespesa holds the text built by
    ''' funBuscaDsDespesaAgrupada.
    ''' </summary>
    Friend Structure typRelDespesaAgrupada
        Dim cdAgrupamento As Integer
        Dim cdDespesa As Integer
        Dim idDespesa As Short
        Dim dsDespesa As String
        Dim idTipoDespesa As Short
    End Structure

    ''' <summary>
    ''' Indexed from 1 and element 0 is never used, so UBound equals the grid row count and the
    ''' Fetch Row argument indexes it directly. ReDim (0) is the empty state.
    ''' </summary>
    Private locRelDespesaAgrupada() As typRelDespesaAgrupada
    ''' <summary>
    ''' Loop counter shared by several methods, so a loop using it must not call another method that
    ''' also loops with it.
    ''' </summary>
    Dim locContador As Short
    ''' <summary>
    ''' Opened by the print handler, walked by ImprimeRelatorio and closed again by the print
    ''' handler.
    ''' </summary>
    Dim snpRelatorio As DAORecordset
    ''' <summary>
    ''' Report code set in Form_Load and passed both to funParametrosRelatorio and to
    ''' supInicializaRelatorio, so the two calls refer to the same report setup.
    ''' </summary>
    Private loccdRelatorio As Short
    ''' <summary>
    ''' Line buffer that supMontaLinha fills at fixed columns and supImprimeLinha prints.
    ''' ImprimeRelatorio sets it to 132 spaces before the first use.
    ''' </summary>
    Private locLinha As String = ""

    ''' <summary>
    ''' Returns True only when the description is not blank and no other group code already uses the
    ''' same first 100 characters. Any failure shows a message and puts focus back on the
    ''' description. An exception leaves the result False, because False is assigned on entry.
    ''' </summary>
    Private Function funValidaDsAgrupamento() As Boolean
        Try

            funValidaDsAgrupamento = False
            If VB6Methods.Len6(Trim(mskdsAgrupamento.Text)) = 0 Then
                supSMsgBox("M1441 - Este campo tem conteúdo obrigatório", vbInformation)
                supVoltaCampo(mskdsAgrupamento)
                Exit Function
            End If

            glbSQL = "SELECT cdAgrupamento FROM RelAgrupamentoDespesa "
            ' The cut at 100 characters matches what the save handler stores, so the duplicate
            ' test compares the same text that would be written. Quotes are doubled because the
            ' value sits inside a quoted SQL literal.
            glbSQL = glbSQL & " WHERE dsAgrupamento = """ & supDuplicaAspas(Microsoft.VisualBasic.Left(mskdsAgrupamento.Text, 100)) & """"
            ' Excluding the current code lets a group be saved again with its own unchanged
            ' description.
            glbSQL = glbSQL & " AND cdAgrupamento <> " & Val(mskcdAgrupamento.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                mskdsAgrupamento.Enabled = True
                supSMsgBox("M1441 - Já existe um Agrupamento de Despesa cadastrado com esta descrição.", vbInformation)
                supVoltaCampo(mskdsAgrupamento)
                Exit Function
            End If
            glbSnapShot.Close()
            funValidaDsAgrupamento = True
        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Enables the "all not yet grouped" checkbox only when more than one group exists, or the
    ''' single group already carries 'S', or the first row read belongs to a different code. With an
    ''' empty table, or when the only group is the one being edited and it is 'N', the checkbox
    ''' stays disabled.
    ''' </summary>
    Private Sub subControlaIdAgrupamento()

        chkidAgrupamento.Enabled = False
        glbSQL = "SELECT cdAgrupamento, idAgrupamento FROM RelAgrupamentoDespesa"
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                If glbSnapShot.RecordCount > 1 Or _
                (glbSnapShot.RecordCount = 1 And glbSnapShot("idAgrupamento").Value = "S") Or _
                glbSnapShot("cdAgrupamento").Value <> Val(mskcdAgrupamento.Text) Then
                    chkidAgrupamento.Enabled = True
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Gets the plain description from funBuscaDsDespesa and prefixes the eight-level category code
    ''' read from QueryDespesaDespesaSecundaria. Levels 1 and 2 are written as they are and levels 3
    ''' to 8 are padded to two digits: levels 3,1,9,0,0,0,0,0 give "3.1.09.00.00.00.00.00 " followed
    ''' by the text. A blank description exits early and leaves the result Nothing, which callers
    ''' compare as an empty string. When no category row is found, the text is returned without a
    ''' prefix.
    ''' </summary>
    Private Function funBuscaDsDespesaAgrupada(ByVal paarCdDespesa As Integer, Optional ByVal parMensagem As Short = 0) As Object

        Dim strDescricao As String = ""

        Try

            strDescricao = funBuscaDsDespesa(paarCdDespesa, 9999, parMensagem)

            If Trim(strDescricao) = "" Then Exit Function

            'Monta Natureza de Despesa
            glbSQL = "SELECT cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3"
            glbSQL &= " , cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6"
            glbSQL &= " , cdCategoriaNivel7, cdCategoriaNivel8 "
            glbSQL &= " FROM QueryDespesaDespesaSecundaria"
            glbSQL &= " WHERE cdDespesa = " & paarCdDespesa

            Dim snp As DAORecordset
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma, snp) Then Exit Function

            If Not snp.EOF Then

                strDescricao = snp("cdCategoriaNivel1").Value & "." &
                    snp("cdCategoriaNivel2").Value & "." &
                    VB6Methods.Format6(snp("cdCategoriaNivel3").Value, "00", 0, 0) & "." &
                    VB6Methods.Format6(snp("cdCategoriaNivel4").Value, "00", 0, 0) & "." &
                    VB6Methods.Format6(snp("cdCategoriaNivel5").Value, "00", 0, 0) & "." &
                    VB6Methods.Format6(snp("cdCategoriaNivel6").Value, "00", 0, 0) & "." &
                    VB6Methods.Format6(snp("cdCategoriaNivel7").Value, "00", 0, 0) & "." &
                    VB6Methods.Format6(snp("cdCategoriaNivel8").Value, "00", 0, 0) & " " & strDescricao

            End If
            snp.Close()

            funBuscaDsDespesaAgrupada = strDescricao

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Fills the array with the current group's expenses, ordered by expense code. TipoDespesa is
    ''' computed in SQL as 1 when the code exists in Despesa and 2 otherwise. Each row also runs one
    ''' description lookup. When the group has no rows, the array and grid keep whatever the caller
    ''' left, so callers reset them first.
    ''' </summary>
    Private Sub subCarregaRelDespesaAgrupamento()

        Dim snp As DAORecordset = Nothing

        Try

            glbSQL = "SELECT * , "
            glbSQL &= " (IIF(EXISTS(SELECT Despesa.cdDespesa"
            glbSQL &= " FROM Despesa WHERE Despesa.cdDespesa = RelDespesaAgrupada.cdDespesa), 1, 2)) AS TipoDespesa FROM RelDespesaAgrupada "

            glbSQL = glbSQL & " WHERE cdAgrupamento = " & Val(mskcdAgrupamento.Text)
            glbSQL = glbSQL & " ORDER BY cdDespesa"

            If Not supCreateRecordset(glbSQL, 0,
                                  glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura,
                                  glbPlataforma, snp) Then

                Exit Sub

            End If

            If Not snp.EOF Then

                ' ReDim to N creates slots 0..N. The loop fills 1..N, which keeps slot 0 unused as
                ' the grid expects.
                ReDim locRelDespesaAgrupada(snp.RecordCount)

                For locContador = 1 To snp.RecordCount
                    locRelDespesaAgrupada(locContador).cdAgrupamento = snp("cdAgrupamento").Value
                    locRelDespesaAgrupada(locContador).cdDespesa = snp("cdDespesa").Value
                    locRelDespesaAgrupada(locContador).idDespesa = snp("idDespesa").Value
                    locRelDespesaAgrupada(locContador).dsDespesa = funBuscaDsDespesaAgrupada(snp("cdDespesa").Value)
                    locRelDespesaAgrupada(locContador).idTipoDespesa = snp("TipoDespesa").Value
                    snp.MoveNext()
                Next

                ' The grid row count follows the array bound and is not taken from RecordCount, so
                ' it matches exactly the slots the Fetch event may read.
                trgRelDespesaAgrupada.Rows = VB6ArrayMethods.UBound6(locRelDespesaAgrupada, 1)
                trgRelDespesaAgrupada.Refresh(0)

            End If

            snp.Close()

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the column headings. The third argument equals each caption's length, and the last
    ''' argument puts "Funcional Programática" at 25 and "Natureza de Despesa" at 55, the same
    ''' positions ImprimeRelatorio uses for those data columns.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        supMontaLinha(locLinha, "Despesa", 7, "E", 15)
        supMontaLinha(locLinha, "Funcional Programática", 22, "E", 25)
        supMontaLinha(locLinha, "Natureza de Despesa", 19, "D", 55)
        supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Expects snpRelatorio to be open, not at EOF and ordered by group code, so rows of one group
    ''' arrive together. A heading line for a group is printed whenever the code changes. The column
    ''' headings are printed again after each page break, and the loop stops early when the user
    ''' cancels the report.
    ''' </summary>
    Private Sub ImprimeRelatorio()

        Dim locPadrao As String = ""
        Dim locAgrupamentoAnt As Integer
        If Not supInicializaRelatorio(loccdRelatorio,
                    "<@ " & glbnmEstado & "@>" &
                    "<@ Tabela de Agrupamentos de Despesa @>" &
                    "<@ " & glbnmPrefeitura & "@>" &
                    "<MS:" & VB6Methods.Format6(1, "00", 0, 0) &
                    "><ME:" & VB6Methods.Format6(0, "00", 0, 0) & "><1/6><SR>", Nothing) Then
            Exit Sub
        End If

        locLinha = VB6Methods.String6(132, " ")
        Dim strLinhaBranco As String = ""
        supImprimeLinha(strLinhaBranco, "")
        ' Starting at 0 makes the first row print its group heading, because the code field
        ' rejects 0 as a group code.
        locAgrupamentoAnt = 0

        Call ImprimeCabecalho()
        Do While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then
                Exit Do
            End If
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If

            If locAgrupamentoAnt <> snpRelatorio("cdAgrupamento").Value Then
                ' A blank line separates groups. Then the code, right-aligned in 4 characters, and
                ' the description are written on one heading line.
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, snpRelatorio("cdAgrupamento").Value, 4, "D", 2)
                supMontaLinha(locLinha, snpRelatorio("dsAgrupamento").Value, 100, "E", 7)
                supImprimeLinha(locLinha, "")
                locAgrupamentoAnt = snpRelatorio("cdAgrupamento").Value
            End If

            supMontaLinha(locLinha, snpRelatorio("cdDespesa").Value, 5, "D", 17)

            'FUNCIONAL PROGRAMÁTICA
            locPadrao = VB6Methods.Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0) & "."
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdUnidade").Value, "000", 0, 0) & "."

            If glbUsaDepartamento Then
                locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdDepartamento").Value, "000", 0, 0) & "."
            End If
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdFuncao").Value, "00", 0, 0) & "."
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdPrograma").Value, "000", 0, 0) & "."
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdSubprograma").Value, "0000", 0, 0) & "."
            locPadrao = locPadrao & snpRelatorio("cdDestino").Value & "."
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdProjetoAtividade").Value, "000", 0, 0)
            supMontaLinha(locLinha, locPadrao, 28, "E", 25)

            ' Same category format as funBuscaDsDespesaAgrupada. With single-digit first levels it
            ' is 21 characters long, the width of the column.
            locPadrao = snpRelatorio("cdCategoriaNivel1").Value & "."
            locPadrao = locPadrao & snpRelatorio("cdCategoriaNivel2").Value & "."
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & "."
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & "."
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & "."
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & "."
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0) & "."
            locPadrao = locPadrao & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel8").Value, "00", 0, 0)
            supMontaLinha(locLinha, locPadrao, 21, "E", 55)

            'Descricao do Item
            supMontaLinha(locLinha, Microsoft.VisualBasic.Left(snpRelatorio("dsCatEconomica").Value, 54), 54, "E", 78)

            supImprimeLinha(locLinha, "")
            snpRelatorio.MoveNext()
        Loop

        ' The footer and report finalization run even after a cancel, so a partly printed report
        ' is still closed properly.
        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio(Nothing)
        SetFocus()

    End Sub

    ''' <summary>
    ''' Sends a click through the Leave logic so the check against other catch-all groups runs as
    ''' soon as the box changes.
    ''' </summary>
    Private Sub chkidAgrupamento_Click() Handles chkidAgrupamento.Click
        chkidAgrupamento_Leave()
    End Sub

    ''' <summary>
    ''' When the box is checked: if another group already carries 'S', it is unchecked with a
    ''' message. Otherwise the grid is emptied, because a catch-all group stores no explicit
    ''' expenses. When the box is unchecked and the grid is empty, one blank row is added so codes
    ''' can be typed again.
    ''' </summary>
    Private Sub chkidAgrupamento_Leave() Handles chkidAgrupamento.Leave

        Try
            If chkidAgrupamento.Value Then

                ''Valida existencia de outro Agrupamento com Todas...
                glbSQL = "SELECT dsAgrupamento, idAgrupamento FROM RelAgrupamentoDespesa "
                glbSQL &= " WHERE idAgrupamento = 'S'"
                ' A positive code excludes the group being edited, so re-checking its own stored
                ' flag does not count as a conflict.
                If Val(mskcdAgrupamento.Text) > 0 Then
                    glbSQL &= " AND not cdAgrupamento = " & Val(mskcdAgrupamento.Text)
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    supSMsgBox("M0033 - Já existe um agrupamento com a opção ""Todas as despesas ainda não agrupadas"" marcada.!", vbExclamation)
                    chkidAgrupamento.Value = VBRUN.CheckBoxConstants.vbUnchecked
                Else
                    ReDim locRelDespesaAgrupada(0)
                    trgRelDespesaAgrupada.Rows = 0
                    trgRelDespesaAgrupada.Refresh(0)
                End If
                glbSnapShot.Close()
            Else
                If VB6ArrayMethods.UBound6(locRelDespesaAgrupada, 1) = 0 Then
                    Call IncluiNovaLinha()
                End If
            End If

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The lookup writes its choice to glbItemSelect. The code is copied into the field and TAB
    ''' moves focus on, which runs the Leave handler that loads the group. Resetting glbItemSelect
    ''' keeps an old choice from being reused by the next lookup.
    ''' </summary>
    Private Sub mskcdAgrupamento_ButtonClick() Handles mskcdAgrupamento.ButtonClick
        Dim strCodigo As String = ""
        glbWhere = ""

        funConsultaTabela("RelAgrupamentoDespesa", True)

        If glbItemSelect <> "" Then
            strCodigo = glbItemSelect
            mskcdAgrupamento.Text = strCodigo
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
    End Sub

    ''' <summary>
    ''' Validates the code and rejects 0. It then clears the grid and reads the group. An existing
    ''' group fills the description, the flag and the expense rows and enables delete. An unknown
    ''' code starts a new group with one blank row. In both cases the code field is locked and save
    ''' is enabled, so every later edit applies to this one code until the form is cleared.
    ''' </summary>
    Private Sub mskcdAgrupamento_Leave() Handles mskcdAgrupamento.Leave
        Try

            If Not supValidaCampo(mskcdAgrupamento) Then Exit Sub

            If Val(mskcdAgrupamento.Text) = 0 Then
                supVoltaCampo(mskcdAgrupamento)
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdAgrupamento) Then
                supVoltaCampo(mskcdAgrupamento)
                Exit Sub
            End If

            ' Column 1 shows a lookup button that opens the expense query in
            ' trgRelDespesaAgrupada_ButtonClick.
            trgRelDespesaAgrupada.ColumnButton(1) = True
            ReDim locRelDespesaAgrupada(0)
            trgRelDespesaAgrupada.Rows = 0
            trgRelDespesaAgrupada.Refresh(0)

            glbSQL = "SELECT dsAgrupamento, idAgrupamento FROM RelAgrupamentoDespesa "
            glbSQL = glbSQL & " WHERE cdAgrupamento = " & Val(mskcdAgrupamento.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                mskdsAgrupamento.Text = glbSnapShot("dsAgrupamento").Value
                chkidAgrupamento.Value = If(glbSnapShot("idAgrupamento").Value = "S", VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
                Call subCarregaRelDespesaAgrupamento()
                sbbButtonBar.ButtonEnabled("Exclui") = True
            Else
                sbbButtonBar.ButtonEnabled("Exclui") = False
                Call IncluiNovaLinha()
            End If

            ' Runs after the flag is loaded and while the code field still holds the code, because
            ' both are read by the enabling rule.
            subControlaIdAgrupamento()
            mskcdAgrupamento.Enabled = False
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub mskdsAgrupamento_KeyPress(ByRef KeyAscii As Short) Handles mskdsAgrupamento.KeyPress
        ' Swallowing Enter and line feed keeps the description on a single line.
        If KeyAscii = 13 Or KeyAscii = 10 Then KeyAscii = 0
    End Sub

    Private Sub mskdsAgrupamento_Leave() Handles mskdsAgrupamento.Leave
        If supValidaCampo(mskdsAgrupamento) Then Exit Sub

        If not supCampoPreenchido(mskcdAgrupamento) Then Exit Sub
        If not supCampoPreenchido(mskdsAgrupamento) Then Exit Sub

        ' The save handler trims the description again before writing, so the stored text is
        ' trimmed either way.
        mskdsAgrupamento.Text = Trim(mskdsAgrupamento.Text)
    End Sub

    ''' <summary>
    ''' Refuses to delete when another catch-all group exists and no other 'N' group would remain.
    ''' With groups 1 ('S') and 2 ('N'), deleting 2 returns group 1 with TotSim = 0 and is refused.
    ''' Deleting 1 finds no other 'S' group and continues. Detail rows, the header and a log entry
    ''' are then written in one transaction. Any failed step rolls back and jumps to TrataErro,
    ''' which shows the message and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo TrataErro
        If supConfirmaExclusao() Then

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' TotSim counts the other groups marked 'N'. Only rows for other groups marked 'S' are
            ' returned, so EOF means no other catch-all group exists.
            glbSQL = "SELECT cdAgrupamento, (Select COUNT(cdAgrupamento) FROM RelAgrupamentoDespesa WHERE cdAgrupamento <> " & Val(mskcdAgrupamento.Text)
            glbSQL &= " AND idAgrupamento = 'N') AS TotSim FROM RelAgrupamentoDespesa "
            glbSQL &= " WHERE cdAgrupamento <> " & Val(mskcdAgrupamento.Text)
            glbSQL &= " AND idAgrupamento = 'S' "

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF AndAlso glbSnapShot("TotSim").Value <= 0 Then
                    supSMsgBox("M1441 - Operação não permitida! Existe um grupo cadastrado com o tipo ""Todas as despesas ainda não agrupadas"", por isso deve existir no mínimo um grupo cadastrado sem este tipo.", vbInformation)
                    glbSnapShot.Close()
                Else
                    glbSnapShot.Close()

                    glbSQL = "SELECT cdAgrupamento FROM RelAgrupamentoDespesa "
                    glbSQL = glbSQL & " WHERE cdAgrupamento = " & Val(mskcdAgrupamento.Text)
                    ' Reading the code again inside this step finds a group removed by another
                    ' user since it was loaded. That case clears the form instead of deleting.
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma)) = 0 Then
                        If Not glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            sugBeginTrans()
                            SugBloqueiaAcessoMultiUsuario()

                            ' Detail rows are deleted before their header, so a group is never
                            ' left without a header while its rows still exist.
                            glbSQL = "DELETE FROM RelDespesaAgrupada "
                            glbSQL = glbSQL & " WHERE cdAgrupamento = " & Val(mskcdAgrupamento.Text)
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Gravacao, glbPlataforma) Then
                                sugRollback()
                                GoTo TrataErro
                            End If

                            glbSQL = "DELETE FROM RelAgrupamentoDespesa "
                            glbSQL = glbSQL & " WHERE cdAgrupamento = " & Val(mskcdAgrupamento.Text)
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Gravacao, glbPlataforma) Then
                                sugRollback()
                                GoTo TrataErro
                            End If

                            ' The log entry is written inside the same transaction, so the
                            ' deletion and its log commit or roll back together.
                            glbFuncao = Me.Caption
                            glbServico = "Exclusão: Despesa Agrupada " & Val(mskcdAgrupamento.Text)
                            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                                sugRollback()
                                GoTo TrataErro
                            End If

                            sugCommitTrans()
                            supLimpaForm(Me)
                        Else
                            glbSnapShot.Close()
                            supSMsgBox("M1441 - Grupo não encontrado! O mesmo foi excluído por outro usuário.", vbInformation)
                            supLimpaForm(Me)
                        End If
                    End If
                End If
            End If
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Call sugRollback()
        Call sugTrataMensagensSistema()
        Call supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Checks the code, the description and that the description is unique. Then it writes the
    ''' header (insert or update) and replaces all detail rows of the group in one transaction. On
    ''' success it clears the form through sbbButtonBar_Limpa.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim snp As DAORecordset

        If Not supCampoPreenchido(mskcdAgrupamento) Then Exit Sub
        If not supCampoPreenchido(mskdsAgrupamento) Then Exit Sub
        If Not funValidaDsAgrupamento() Then Exit Sub

        If chkidAgrupamento.Value Then
            ' A catch-all group keeps no explicit expenses, so the grid and array are emptied
            ' before saving.
            trgRelDespesaAgrupada.Clear()
            ReDim locRelDespesaAgrupada(0)
        Else
            Dim locTotDespesa As Short = 0
            ' Only rows with a positive code count. Blank rows added by IncluiNovaLinha hold 0 and
            ' are not saved.
            For locContador = 1 To VB6ArrayMethods.UBound6(locRelDespesaAgrupada, 1)
                If Not locRelDespesaAgrupada(locContador).cdDespesa <= 0 Then
                    locTotDespesa += 1
                End If
            Next

            If locTotDespesa <= 0 Then
                supSMsgBox("M1441 - Nenhuma Despesa informada.", vbInformation)
                supVoltaCampo(trgRelDespesaAgrupada)
                Exit Sub
            End If
        End If

        ' The error handler is set only after validation, so validation exits never reach
        ' TrataErro.
        On Error GoTo TrataErro

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        sugBeginTrans()

        glbSQL = "SELECT * FROM RelAgrupamentoDespesa"
        glbSQL = glbSQL & " WHERE cdAgrupamento = " & Val(mskcdAgrupamento.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma, snp) Then
            Call sugRollback()
            GoTo TrataErro
        End If

        ' Insert or update is chosen by whether the code already exists. The flag is written as
        ' 'S' or 'N' from the checkbox.
        If snp.EOF Then
            glbSQL = "INSERT INTO RelAgrupamentoDespesa ("
            glbSQL = glbSQL & " cdAgrupamento"
            glbSQL = glbSQL & " , idAgrupamento"
            glbSQL = glbSQL & " , dsAgrupamento"
            glbSQL = glbSQL & " )VALUES( "
            glbSQL = glbSQL & " " & Val(mskcdAgrupamento.Text)
            glbSQL = glbSQL & ",  """ & supDuplicaAspas(If(chkidAgrupamento.Value, "S", "N")) & """"
            glbSQL = glbSQL & ",  """ & supDuplicaAspas(Microsoft.VisualBasic.Left(Trim(mskdsAgrupamento.Text), 100)) & """"
            glbSQL = glbSQL & ") "
        Else
            glbSQL = "UPDATE RelAgrupamentoDespesa SET "
            glbSQL = glbSQL & " idAgrupamento = """ & supDuplicaAspas(If(chkidAgrupamento.Value, "S", "N")) & """"
            glbSQL = glbSQL & " , dsAgrupamento = """ & supDuplicaAspas(Microsoft.VisualBasic.Left(Trim(mskdsAgrupamento.Text), 100)) & """"
            glbSQL = glbSQL & " WHERE cdAgrupamento = " & Val(mskcdAgrupamento.Text)

        End If
        snp.Close()

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Gravacao, glbPlataforma) Then
            Call sugRollback()
            GoTo TrataErro
        End If

        ''DELETA DESPESAS CASO TENHA//////////////////////////////////////////////////////////////////
        If Not supCreateRecordset("DELETE FROM RelDespesaAgrupada WHERE cdAgrupamento = " & Val(mskcdAgrupamento.Text), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Gravacao, glbPlataforma) Then
            Call sugRollback()
            GoTo TrataErro
        End If

        If Not chkidAgrupamento.Value Then

            For locContador = 1 To VB6ArrayMethods.UBound6(locRelDespesaAgrupada, 1)

                If locRelDespesaAgrupada(locContador).cdDespesa > 0 Then

                    glbSQL = "INSERT INTO RelDespesaAgrupada ("
                    glbSQL = glbSQL & " cdAgrupamento "
                    glbSQL = glbSQL & ", cdDespesa "
                    glbSQL = glbSQL & ", idDespesa"
                    glbSQL = glbSQL & ") VALUES ("
                    ' The group code comes from the row itself. CellValidate sets it from the code
                    ' field, which stays locked while a group is being edited.
                    glbSQL = glbSQL & locRelDespesaAgrupada(locContador).cdAgrupamento
                    glbSQL = glbSQL & ", " & locRelDespesaAgrupada(locContador).cdDespesa
                    glbSQL = glbSQL & ", " & locRelDespesaAgrupada(locContador).idDespesa
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Gravacao, glbPlataforma) Then
                        Call sugRollback()
                        GoTo TrataErro
                    End If

                End If

            Next

        End If

        sugCommitTrans()

        If glbPlataforma = 1 Then
            supSubLiberaGravacao()
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call sbbButtonBar_Limpa()

        Exit Sub

TrataErro:
        ' Result 1 resumes at the failing statement to retry it. Result 2 clears the form and
        ' restores the pointer. Any other result ends the handler without further action.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Prints every group with its expenses. The first SELECT lists the explicit rows of 'N'
    ''' groups. The second pairs each 'S' group with every expense that appears in no group's detail
    ''' rows. UNION ALL keeps both parts, and ORDER BY 1 sorts by group code so ImprimeRelatorio can
    ''' print one heading per group.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        On Error Resume Next
        ' The print button is disabled while the report runs. sbbButtonBar_Limpa enables it again
        ' at the end.
        sbbButtonBar.ButtonEnabled("Imprime") = False
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = " SELECT RelAgrupamentoDespesa.cdAgrupamento, RelAgrupamentoDespesa.dsAgrupamento, Despesa.cdDespesa "
        glbSQL &= " , QueryCatEconomica.dsCatEconomica "
        glbSQL &= " , Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2, Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4"
        glbSQL &= " , Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7, Despesa.cdCategoriaNivel8"
        glbSQL &= " , Despesa.cdOrgao, Despesa.cdunidade, Despesa.cdDepartamento, Despesa.cdFuncao, Despesa.cdPrograma, Despesa.cdSubprograma, Despesa.cdDestino, Despesa.cdProjetoAtividade"
        glbSQL &= " FROM RelAgrupamentoDespesa"
        glbSQL &= " INNER JOIN RelDespesaAgrupada ON RelDespesaAgrupada.cdAgrupamento = RelAgrupamentoDespesa.cdAgrupamento"
        glbSQL &= " INNER JOIN QueryDespesaDespesaSecundaria AS Despesa ON Despesa.cdDespesa = RelDespesaAgrupada.cdDespesa"
        ' The join to QueryCatEconomica on all eight category levels supplies the item description
        ' printed in the last column.
        glbSQL &= " INNER JOIN QueryCatEconomica ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1 AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2 AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3 AND QueryCatEconomica.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4 AND QueryCatEconomica.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5 AND QueryCatEconomica.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6 AND QueryCatEconomica.cdCategoriaNivel7 = Despesa.cdCategoriaNivel7 AND QueryCatEconomica.cdCategoriaNivel8 = Despesa.cdCategoriaNivel8"
        glbSQL &= " WHERE  idAgrupamento = 'N'"
        glbSQL &= " UNION ALL "
        glbSQL &= " SELECT RelAgrupamentoDespesa.cdAgrupamento, RelAgrupamentoDespesa.dsAgrupamento, Despesa.cdDespesa"
        glbSQL &= " , QueryCatEconomica.dsCatEconomica"
        glbSQL &= " , Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2, Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4"
        glbSQL &= " , Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7, Despesa.cdCategoriaNivel8"
        glbSQL &= " , Despesa.cdOrgao, Despesa.cdunidade, Despesa.cdDepartamento, Despesa.cdFuncao, Despesa.cdPrograma, Despesa.cdSubprograma, Despesa.cdDestino, Despesa.cdProjetoAtividade"
        glbSQL &= " FROM RelAgrupamentoDespesa, QueryDespesaDespesaSecundaria AS Despesa, QueryCatEconomica"
        glbSQL &= " WHERE idAgrupamento = 'S'"
        ' The NOT IN subquery covers the detail rows of every group, so an expense listed in any
        ' group is left out of the catch-all part.
        glbSQL &= " AND DESPESA.cdDespesa NOT IN (SELECT cdDespesa FROM RelDespesaAgrupada )"
        glbSQL &= " AND QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1 AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2 AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3 AND QueryCatEconomica.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4 AND QueryCatEconomica.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5 AND QueryCatEconomica.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6 AND QueryCatEconomica.cdCategoriaNivel7 = Despesa.cdCategoriaNivel7 AND QueryCatEconomica.cdCategoriaNivel8 = Despesa.cdCategoriaNivel8 "
        glbSQL &= " ORDER BY 1"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma, snpRelatorio)) = 0 Then

            If snpRelatorio.EOF Then
                supSMsgBox("M1950 - Não existem registros a serem impressos.", vbInformation)
            Else
                Call ImprimeRelatorio()
            End If

            snpRelatorio.Close()
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar_Limpa()

    End Sub

    ''' <summary>
    ''' Resets the form for a new code: empty array and grid, code "0", box unchecked, save and
    ''' delete disabled, print enabled. The code field is enabled again so the next code can be
    ''' typed.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ReDim locRelDespesaAgrupada(0)
        trgRelDespesaAgrupada.Rows = 0
        mskcdAgrupamento.Enabled = True
        trgRelDespesaAgrupada.Refresh(0)

        subVoltaCampo(mskcdAgrupamento)

        mskdsAgrupamento.Text = ""
        mskcdAgrupamento.Text = "0"

        chkidAgrupamento.Value = VBRUN.CheckBoxConstants.vbUnchecked

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Imprime") = True

        mskcdAgrupamento.Enabled = True

    End Sub

    ''' <summary>
    ''' Removes the current row by shifting later elements down one slot and shrinking the array by
    ''' one. Deleting row 2 of 3 copies element 3 into 2 and resizes to 2. When the last row is
    ''' removed a blank one is added, so the grid keeps at least one editable row. With no current
    ''' row, focus goes to the button bar.
    ''' </summary>
    Private Sub ExcluiLinha()

        If trgRelDespesaAgrupada.RowIndex > 0 Then

            For locContador = trgRelDespesaAgrupada.RowIndex + 1 To trgRelDespesaAgrupada.Rows

                locRelDespesaAgrupada(locContador - 1) = locRelDespesaAgrupada(locContador)

                locRelDespesaAgrupada(locContador - 1).dsDespesa = locRelDespesaAgrupada(locContador).dsDespesa
                locRelDespesaAgrupada(locContador - 1).idDespesa = locRelDespesaAgrupada(locContador).idDespesa

            Next

            ReDim Preserve locRelDespesaAgrupada(VB6ArrayMethods.UBound6(locRelDespesaAgrupada, 1) - 1)

            If VB6ArrayMethods.UBound6(locRelDespesaAgrupada, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                trgRelDespesaAgrupada.Rows = VB6ArrayMethods.UBound6(locRelDespesaAgrupada, 1)
                trgRelDespesaAgrupada.Refresh(0)
            End If

        Else
            supVoltaCampo(sbbButtonBar)
        End If

    End Sub

    ''' <summary>
    ''' Sets permissions, centering and help contexts, starts with an empty grid and registers the
    ''' report parameters. The page header template reserves space for the page number.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)

        ' Keeps the current global help context so it can be restored after
        ' subPoeHelpContexIdObjetos has assigned contexts under the form's own context.
        Dim orgContextID As Object = 0
        If orgContextID = 0 Then
            orgContextID = glbContextIDFuncao
        End If

        '3956 - Código de funcionalidade 
        glbContextIDFuncao = 3956

        Call subPoeHelpContexIdObjetos(Me)

        'volta contexid Orginal 
        glbContextIDFuncao = orgContextID

        trgRelDespesaAgrupada.ColumnButton(1) = True


        ReDim locRelDespesaAgrupada(0)
        trgRelDespesaAgrupada.Rows = 0
        trgRelDespesaAgrupada.Refresh(0)

        ' Report code shared with supInicializaRelatorio in ImprimeRelatorio.
        loccdRelatorio = 296

        funParametrosRelatorio(SISTEMA_ENTRADA, loccdRelatorio, 55, "I", "Relação de Tabelas",
                               "<@                                      @> <@                                                                     @>    Folha: " & ChrW(14) & "####",
                               "<@                                      @>", " ")
        '            1         2         3         4         5         1         2         3         4         5
        '  012345678901234567890123456789012345678901234567890123456789012345678012345678901234567890123456789012345679
        '                                                                                                           1

        Me.Tag = "#LIMPAR#"

    End Sub

    ''' <summary>
    ''' The marker set in Form_Load makes supLimpaForm run once, on the first paint. The tag is
    ''' cleared first so later repaints do not clear the form again.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint

        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' Adds one blank element (all codes 0) and sets the grid row count to the new bound. Blank
    ''' rows show nothing in column 2 and are skipped by the save handler.
    ''' </summary>
    Private Sub IncluiNovaLinha()


        ReDim Preserve locRelDespesaAgrupada(VB6ArrayMethods.UBound6(locRelDespesaAgrupada, 1) + 1)
        trgRelDespesaAgrupada.Rows = VB6ArrayMethods.UBound6(locRelDespesaAgrupada, 1)
        trgRelDespesaAgrupada.Refresh(0)

    End Sub

    Private Sub trgRelDespesaAgrupada_CellChange() Handles trgRelDespesaAgrupada.CellChange
        supTGCellChange(trgRelDespesaAgrupada)

        ' Columns 2 and 3 are filled by CellValidate, so the cursor is kept in column 1.
        If trgRelDespesaAgrupada.ColumnIndex = 2 Then
            trgRelDespesaAgrupada.ColumnIndex = 1
        End If

        ' The & operator joins the values as text, appending the digit 1: a form context of 500
        ' becomes 5001.
        trgRelDespesaAgrupada.HelpContextID = Me.HelpContextID & 1

    End Sub

    ''' <summary>
    ''' Opens the expense lookup. supTGItemSelect puts a chosen code into the current cell and TAB
    ''' moves on from it. glbWhere is cleared afterwards so the filter does not carry over to the
    ''' next lookup.
    ''' </summary>
    Private Sub trgRelDespesaAgrupada_ButtonClick() Handles trgRelDespesaAgrupada.ButtonClick

        Call sugMostraParametroConsultaDespesa(Me, "Todas", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(trgRelDespesaAgrupada)
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

        glbWhere = ""

    End Sub

    Private Sub trgRelDespesaAgrupada_ColumnChange() Handles trgRelDespesaAgrupada.ColumnChange
        ' Sets the help context for the column just entered and then returns the cursor to column
        ' 1, the only column the user edits.
        Select Case trgRelDespesaAgrupada.ColumnIndex
            Case 1
                trgRelDespesaAgrupada.HelpContextID = Me.HelpContextID & 1
            Case 2
                trgRelDespesaAgrupada.HelpContextID = 2
            Case 3
                trgRelDespesaAgrupada.HelpContextID = 3
        End Select
        trgRelDespesaAgrupada.ColumnIndex = 1
    End Sub

    ''' <summary>
    ''' Virtual grid callback that serves cell text straight from the array by row. Column 2 is
    ''' blank while idDespesa is 0, as in a new row.
    ''' </summary>
    Private Sub trgRelDespesaAgrupada_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgRelDespesaAgrupada.Fetch

        Select Case Col
            Case 1
                Value = Trim(CStr(locRelDespesaAgrupada(Row).cdDespesa))
            Case 2
                If locRelDespesaAgrupada(Row).idDespesa > 0 Then
                    Value = CStr(locRelDespesaAgrupada(Row).idDespesa)
                Else
                    Value = ""
                End If
            Case 3
                Value = Trim(locRelDespesaAgrupada(Row).dsDespesa)
        End Select

    End Sub

    Private Sub trgRelDespesaAgrupada_Enter() Handles trgRelDespesaAgrupada.Enter
        supTGGotFocus(trgRelDespesaAgrupada)
    End Sub

    Private Sub trgRelDespesaAgrupada_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgRelDespesaAgrupada.KeyDown
        ' supTGKeyDown returns an action code. 800 and 900 move focus to the button bar, 1000 adds
        ' a row, 1100 deletes the current row and 1200 opens the expense lookup.
        Select Case supTGKeyDown(trgRelDespesaAgrupada, KeyCode, Shift)
            Case 800
                supVoltaCampo(sbbButtonBar)
            Case 900
                supVoltaCampo(sbbButtonBar)
            Case 1000
                IncluiNovaLinha()
            Case 1100
                ExcluiLinha()
            Case 1200
                trgRelDespesaAgrupada_ButtonClick()
        End Select

    End Sub

    Private Sub trgRelDespesaAgrupada_RowInsert(ByVal Row As Integer) Handles trgRelDespesaAgrupada.RowInsert
        Call IncluiNovaLinha()
    End Sub

    Private Sub trgRelDespesaAgrupada_RowDelete(ByVal Row As Integer) Handles trgRelDespesaAgrupada.RowDelete
        Call ExcluiLinha()
    End Sub

    Private Sub trgRelDespesaAgrupada_KeyPress(ByRef KeyAscii As Short) Handles trgRelDespesaAgrupada.KeyPress
        supTGKeyPress(trgRelDespesaAgrupada, KeyAscii)
    End Sub

    Private Sub trgRelDespesaAgrupada_Leave() Handles trgRelDespesaAgrupada.Leave
        ' A result of 1 from supTGLostFocus keeps focus in the grid.
        If supTGLostFocus(trgRelDespesaAgrupada) = 1 Then
            supVoltaCampo(trgRelDespesaAgrupada)
        End If
    End Sub

    Private Sub trgRelDespesaAgrupada_RowChange() Handles trgRelDespesaAgrupada.RowChange
        supTGRowChange(trgRelDespesaAgrupada)
    End Sub

    ''' <summary>
    ''' Validates an expense code typed in column 1. The value must be numeric and have a
    ''' description. The new code's type is 2 when it appears as a secondary code in
    ''' DespesaSecundaria and 1 otherwise. Each other row is then checked: the same code is
    ''' rejected, and when the types differ the two codes must not be a primary and its own
    ''' secondary. An empty value skips these checks.
    ''' </summary>
    Private Sub trgRelDespesaAgrupada_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRelDespesaAgrupada.CellValidate

        Dim locDsDespesa As String = ""
        Dim locTipo As String = ""
        Dim snp As DAORecordset
        Try

            If Not supValidaCampo(trgRelDespesaAgrupada) Then Exit Sub

            Select Case Col
                Case 1 'Despesa
                    If Value <> "" Then
                        If VB6Methods.IsNumeric6(Value) Then
                            ' Passing -1 as the message argument changes how funBuscaDsDespesa
                            ' reports a missing code. An empty result cancels the edit.
                            locDsDespesa = funBuscaDsDespesaAgrupada(Val(Value), -1)
                            If locDsDespesa = "" Then
                                Cancel = True
                                Exit Sub
                            End If


                            locTipo = "1"
                            glbSQL = "SELECT cdDespesa FROM DespesaSecundaria "
                            glbSQL = glbSQL & " WHERE cdDespesaSecundaria = " & Value
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma) Then
                                Cancel = True
                                Exit Sub
                            End If
                            If Not glbSnapShot.EOF Then locTipo = "2"
                            glbSnapShot.Close()

                            locRelDespesaAgrupada(Row).idTipoDespesa = locTipo
                            For locContador = 1 To VB6ArrayMethods.UBound6(locRelDespesaAgrupada, 1)
                                ' For example, with row 1 holding primary 10, entering 25 (a
                                ' secondary of 10) sets the type to 2. The types differ, so the
                                ' query for cdDespesa 10 with cdDespesaSecundaria 25 finds a row
                                ' and the edit is rejected.
                                If Trim(CStr(locRelDespesaAgrupada(locContador).cdDespesa)) = Trim(Value) And locContador <> Row Then
                                    supSMsgBox("M0033 - Despesa já informada!", vbExclamation)
                                    Call SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                ElseIf locRelDespesaAgrupada(locContador).idTipoDespesa <> locTipo And locContador <> Row Then
                                    If locRelDespesaAgrupada(locContador).idTipoDespesa = 1 Then

                                        glbSQL = "SELECT cdDespesa FROM DespesaSecundaria "
                                        glbSQL = glbSQL & " WHERE cdDespesa = " & locRelDespesaAgrupada(locContador).cdDespesa
                                        glbSQL = glbSQL & " AND cdDespesaSecundaria = " & Value
                                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma) Then
                                            Cancel = True
                                            Exit Sub
                                        End If

                                        If Not glbSnapShot.EOF Then
                                            glbSnapShot.Close()
                                            supSMsgBox("M0033 - Despesa Inválida! já existe uma despesa principal(" & locRelDespesaAgrupada(locContador).cdDespesa & ") para esta despesa secundária.", vbExclamation)
                                            Call SendKeys("{HOME}", False)
                                            Cancel = True
                                            Exit Sub
                                        End If
                                    Else

                                        ' Here the other row is a secondary code, so the query
                                        ' checks whether the new code is its primary.
                                        glbSQL = "SELECT cdDespesa FROM DespesaSecundaria "
                                        glbSQL = glbSQL & " WHERE cdDespesa = " & Value
                                        glbSQL = glbSQL & " AND cdDespesaSecundaria = " & locRelDespesaAgrupada(locContador).cdDespesa
                                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma) Then
                                            Cancel = True
                                            Exit Sub
                                        End If

                                        If Not glbSnapShot.EOF Then
                                            glbSnapShot.Close()
                                            supSMsgBox("M0033 - Despesa Inválida! já existe uma despesa desdobrada(" & locRelDespesaAgrupada(locContador).cdDespesa & ") para esta despesa principal.", vbExclamation)
                                            Call SendKeys("{HOME}", False)
                                            Cancel = True
                                            Exit Sub
                                        End If
                                    End If
                                    glbSnapShot.Close()
                                End If
                            Next
                        Else
                            supSMsgBox("M0032 - Despesa não Numérica!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Description and code are stored in the array and written to the cell texts,
                    ' so Fetch and the visible grid match.
                    locRelDespesaAgrupada(Row).dsDespesa = locDsDespesa
                    trgRelDespesaAgrupada.ColumnText(3) = locDsDespesa

                    locRelDespesaAgrupada(Row).cdDespesa = Value
                    ' The group code is copied into each row because the save handler inserts
                    ' detail rows using the row's own cdAgrupamento.
                    locRelDespesaAgrupada(Row).cdAgrupamento = Val(mskcdAgrupamento.Text)
                    ' Without secondary expenses every row gets 1. Otherwise the row gets 1 when
                    ' the code exists in Despesa and 2 when it does not.
                    If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuNaoUsaSecundaria Then
                        locRelDespesaAgrupada(Row).idDespesa = 1
                        trgRelDespesaAgrupada.ColumnText(2) = "1"
                    Else
                        glbSQL = "SELECT cdDespesa FROM Despesa"
                        glbSQL = glbSQL & " WHERE cdDespesa = " & Val(Value)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma, snp) Then
                            Exit Sub
                        End If
                        If snp.EOF Then
                            locRelDespesaAgrupada(Row).idDespesa = 2
                            trgRelDespesaAgrupada.ColumnText(2) = "2"
                        Else
                            locRelDespesaAgrupada(Row).idDespesa = 1
                            trgRelDespesaAgrupada.ColumnText(2) = "1"
                        End If
                        snp.Close()

                    End If

            End Select

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
End Class
