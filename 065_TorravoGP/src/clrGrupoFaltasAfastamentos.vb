' Maintains a group of absences (Falta), leaves (Afastamento) and events (Evento), together with a
' table of day bands, stored in GRUPOFALTAAFAST, GRUPOFALTAAFASTITEM and GRUPOFALTAAFASTITEMDIA.
' Form_Load creates the clsGrupoFaltAfastEv helper and proposes a free code. Reaching a code runs
' subLeitura, which loads the helper and calls MontaGrid to fill two arrays that the virtual grids
' read through their Fetch handlers. Validation handlers edit those arrays in place.
' sbbButtonBar_Grava rewrites the whole group in one transaction by deleting and re-inserting rows
' in all three tables.
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

Public Class clrGrupoFaltasAfastamentos

    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Item kinds held in tpItem. The numbers are written unchanged to GRUPOFALTAAFASTITEM and are
    ''' also matched as the literal lists "1,3" and 1 to 3 in other methods, so renumbering them
    ''' would break those checks.
    ''' </summary>
    Enum enumTipoItem As Integer
        enuTipoItem_Falta = 1
        enuTipoItem_Afastamento = 2
        enuTipoItem_Evento = 3
    End Enum

    ''' <summary>
    ''' Column numbers of trgGrupoFaltaAfas. Column 6, the weight per day, has no member here and is
    ''' used as the literal 6 in the Fetch, CellValidate and ColumnChange handlers and in
    ''' subPosicionaProximaCelulaEditavel.
    ''' </summary>
    Friend Enum ColunaGridTipo

        Tipo = 1
        Codigo = 2
        Intervalo = 3
        Descricao = 4
        PeriodosFerias = 5
    End Enum

    ''' <summary>
    ''' One row of the items grid. cdItem and sqIntervalo are kept as the text typed in the grid.
    ''' dsItem is looked up and never saved. inNaoAltera holds the grid value 0, 1 or 2, which
    ''' MontaGrid and sbbButtonBar_Grava translate to and from the inNaoAlteraPeriodoFerias column.
    ''' </summary>
    Friend Structure tyfGrupoFaltaAfas
        '________________________________________
        Dim tpItem As Short
        Dim cdGrupo As Short
        Dim cdItem As String
        Dim sqIntervalo As String
        Dim dsItem As String
        Dim inNaoAltera As Short
        Dim nrPesoDia As Short
    End Structure

    ''' <summary>
    ''' One day band of the lower grid: days De to Ate map to NrDias. nrSeq numbers the bands from
    ''' 1, and a band whose nrSeq is still 0 is skipped when saving. cdCodigo is filled during
    ''' validation but is not written by sbbButtonBar_Grava.
    ''' </summary>
    Friend Structure tyfGrupoDeAte
        '________________________________________
        Dim cdCodigo As Int32
        Dim nrSeq As Short
        Dim De As Short
        Dim Ate As Short
        Dim NrDias As String
    End Structure

    ''' <summary>
    ''' Becomes True once a band ending at 9999 has been validated, and while it is True
    ''' trgGrupoDeAte_RowInsert adds no further band. Form_Load and sbbButtonBar_Limpa set it back
    ''' to False.
    ''' </summary>
    Dim locVerificaLinha As Boolean

    ''' <summary>
    ''' Both arrays are used from index 1 and index 0 is a spare slot, so UBound6 gives the row
    ''' count and a grid row number is also the array index. Each grid's Rows is kept equal to its
    ''' array's upper bound.
    ''' </summary>
    Dim glfArrayDeAte() As tyfGrupoDeAte
    Dim glfArrayFaltaAfas() As tyfGrupoFaltaAfas
    ''' <summary>
    ''' True until the first Form_Paint, which clears the form once.
    ''' </summary>
    Dim glfIdPrimeiraVez As Boolean
    ''' <summary>
    ''' Business object for the current group, created in Form_Load and released in Form_Unload.
    ''' subLeitura, subCarregaUtilizacao, subConfiguraTamanhoCelula and sbbButtonBar_Exclui all use
    ''' it, so they only work between those two events.
    ''' </summary>
    Dim glfGrupo As clsGrupoFaltAfastEv

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskcdGrupo As SUControls.ISUMask
    Public WithEvents mskDescricao As SUControls.ISUMask
    Public WithEvents trgGrupoFaltaAfas As SUControls.ISUGrid
    Public WithEvents trgGrupoDeAte As SUControls.ISUGrid
    Public WithEvents lstUtilizacao As SUControls.ISUListBox
    Public WithEvents lblUtilizacao As SUControls.ISULabel
    Public WithEvents cmdAnteriorCodigo As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroCodigo As SUControls.ISUCommandButton
    Public WithEvents cmdProximoCodigo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoCodigo As SUControls.ISUCommandButton

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Reloads the header, items and day bands for the code in mskcdGrupo into the arrays and
    ''' grids, then sets the save and delete buttons from the user's permissions. It expects
    ''' glfGrupo to be loaded for the same code already, because subCarregaUtilizacao reads it
    ''' before anything else.
    ''' </summary>
    Public Sub MontaGrid()
        '___________________________________________________
        Dim rdcFas As DAORecordset = Nothing
        Dim rdcItFalta As DAORecordset = Nothing
        Dim rdc_De_Ate As DAORecordset = Nothing

        ' The pointer is also reset in Finally, so the early Exit Sub paths still restore it.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Try

            'Habilita o botão Limpar
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True


            subCarregaUtilizacao()

            'Checagem do Grupo
            If Not supCreateRecordset("SELECT * from GRUPOFALTAAFAST WHERE cdGrupo = " & CDbl(Val(mskcdGrupo.Text)), 0,
                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                               rdcFas) Then

                Exit Sub

            End If

            ' Only an existing group refills the grids. For an unknown code the Else branch just
            ' appends a blank item row, so a new group can be typed in.
            If Not rdcFas.EOF Then
                mskDescricao.Text = rdcFas!NmGrupo.Value

                'Carrega item do Grupo
                If Not supCreateRecordset("SELECT * from GRUPOFALTAAFASTITEM WHERE cdGrupo = " & CDbl(Val(mskcdGrupo.Text)), 0,
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                                   rdcItFalta) Then
                    Exit Sub
                End If


                ' Resetting to upper bound 0 discards the previous group's items before the new
                ' ones are filled from index 1.
                ReDim glfArrayFaltaAfas(0)
                trgGrupoFaltaAfas.Rows = 0
                trgGrupoFaltaAfas.Refresh(0)

                If Not rdcItFalta.EOF Then
                    Dim Index As Short
                    ' Sized to the record count so the loop can fill indexes 1 to RecordCount. The
                    ' new elements start zeroed, so inNaoAltera stays 0 when the stored flag
                    ' matches none of the three values tested below.
                    ReDim Preserve glfArrayFaltaAfas(rdcItFalta.RecordCount)

                    Index = 0
                    Do While Not rdcItFalta.EOF
                        Index = Index + 1
                        glfArrayFaltaAfas(Index).cdGrupo = rdcItFalta!cdGrupo.Value
                        glfArrayFaltaAfas(Index).tpItem = rdcItFalta!tpItem.Value
                        glfArrayFaltaAfas(Index).cdItem = rdcItFalta!cdItem.Value
                        glfArrayFaltaAfas(Index).sqIntervalo = rdcItFalta!sqIntervalo.Value
                        ' The description costs one query per item, and for events the lookup also
                        ' overwrites glbItemSelect.
                        glfArrayFaltaAfas(Index).dsItem = ProcuraDescricaoItem(rdcItFalta!tpItem.Value, rdcItFalta!cdItem.Value)

                        ' Falta and Evento rows never carry a vacation flag. For Afastamento the
                        ' stored value becomes the grid value: 2 becomes 0, 0 becomes 1 and -1
                        ' becomes 2.
                        If InLng(rdcItFalta!tpItem.Value, "1,3") = True Then
                            glfArrayFaltaAfas(Index).inNaoAltera = 0
                        Else
                            If rdcItFalta!inNaoAlteraPeriodoFerias.Value = 2 Then
                                glfArrayFaltaAfas(Index).inNaoAltera = 0
                            End If

                            If rdcItFalta!inNaoAlteraPeriodoFerias.Value = 0 Then
                                glfArrayFaltaAfas(Index).inNaoAltera = 1
                            End If

                            If rdcItFalta!inNaoAlteraPeriodoFerias.Value = -1 Then
                                glfArrayFaltaAfas(Index).inNaoAltera = 2
                            End If
                        End If

                        glfArrayFaltaAfas(Index).nrPesoDia = rdcItFalta!nr_Peso_Dia.Value
                        rdcItFalta.MoveNext()

                    Loop
                End If

                ' Appends one blank row after the loaded items and puts the cursor in its Tipo
                ' column, so a new item can be typed at once. The handler ignores its argument.
                ' Example: 3 loaded items give 4 rows, with the cursor on row 4.
                trgGrupoFaltaAfas_RowInsert(UBound6(glfArrayFaltaAfas, 1) + 1)
                trgGrupoFaltaAfas.Refresh(0)
                trgGrupoFaltaAfas.ColumnIndex = ColunaGridTipo.Tipo
                trgGrupoFaltaAfas.RowIndex = UBound6(glfArrayFaltaAfas, 1)

                rdcItFalta.Close()
                'Carrega item do Grupo

                'CARGA DO GRID DE ATÉ
                If Not supCreateRecordset("SELECT * from GRUPOFALTAAFASTITEMDIA WHERE cdGrupo = " & CDbl(Val(mskcdGrupo.Text)) & " Order By cdGrupo, nrsequencia", 0,
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                                   rdc_De_Ate) Then
                    Exit Sub
                End If

                ReDim glfArrayDeAte(0)

                trgGrupoDeAte.Clear()

                ' Para cada código (todos, se não houver filtro) monta a tabela
                Do While Not rdc_De_Ate.EOF
                    ' Grows the array by one for each band read. Because the query orders by
                    ' nrsequencia, band k lands at index k.
                    ReDim Preserve glfArrayDeAte(UBound6(glfArrayDeAte, 1) + 1)

                    With glfArrayDeAte(UBound6(glfArrayDeAte, 1))
                        .cdCodigo = rdc_De_Ate!cdGrupo.Value
                        .nrSeq = rdc_De_Ate!nrSequencia.Value
                        .De = rdc_De_Ate!NrDiasDe.Value
                        .Ate = rdc_De_Ate!NrDiasAte.Value
                        .NrDias = rdc_De_Ate!NrDiasTabela.Value
                    End With

                    rdc_De_Ate.MoveNext()
                Loop

                'CRIAR UM REGISTRO PARA GRUPO NÃO CADASTRADO CASO ESTEJA VAZIA
                If UBound6(glfArrayDeAte, 1) = 0 Then
                    ' A group with no bands still gets one starting band from day 1, so the lower
                    ' grid is never empty.
                    IncluiNovaLinhaDeAte()
                End If

                'ATUALIZA FLAG REFRESH GRID
                trgGrupoDeAte.Rows = UBound6(glfArrayDeAte, 1)
                trgGrupoDeAte.Refresh(0)

                rdc_De_Ate.Close()

                ' Deletion only applies to a group that exists, so the button is set here and not
                ' in the Else branch.
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, True, False)
            Else
                trgGrupoFaltaAfas_RowInsert(UBound6(glfArrayFaltaAfas, 1) + 1)
            End If

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, True, False)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Focus goes to the description, because subLeitura disables the code field after a
            ' successful read.
            supVoltaCampo(mskDescricao)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Appends one empty band and grows the grid to match. Element 1 always gets De = 1, whichever
    ''' row was added, so the first band starts at day 1. Later rows get De and nrSeq from
    ''' trgGrupoDeAte_RowInsert, trgGrupoDeAte_Click or the Ate validation.
    ''' </summary>
    Public Sub IncluiNovaLinhaDeAte()

        ReDim Preserve glfArrayDeAte(UBound6(glfArrayDeAte, 1) + 1)

        trgGrupoDeAte.Rows = UBound6(glfArrayDeAte, 1)

        glfArrayDeAte(1).De = 1

        trgGrupoDeAte.Refresh(trgGrupoDeAte.RowIndex)

    End Sub

    Public Sub IncluiNovaLinhaFaltaAfas()

        Try

            ' Rows are only ever added at the end; no caller's position is used. inNaoAltera
            ' starts at 0 in the new row.
            ReDim Preserve glfArrayFaltaAfas(UBound6(glfArrayFaltaAfas, 1) + 1)

            glfArrayFaltaAfas(UBound6(glfArrayFaltaAfas, 1)).inNaoAltera = 0

            trgGrupoFaltaAfas.Rows = UBound6(glfArrayFaltaAfas, 1)

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    ''' <summary>
    ''' Lists the tables that still reference the group. The names come from
    ''' glfGrupo.TabelasIntegridade when VerificaExclusaoIntegridade returns False. The list and its
    ''' label stay disabled, so the list is for reading only.
    ''' </summary>
    Private Sub subCarregaUtilizacao()
        'DESCRIÇÃO: Carrega a lstUtilização de acordo com o objeto Grupo.

        Try

            'Limpo o lstUtilização para não dar duplicidade de registros com o From_Click.
            lstUtilizacao.Clear()

            'Desabilitando a Lista de Utilização.
            lstUtilizacao.Enabled = False
            lblUtilizacao.Enabled = False

            If Not glfGrupo.VerificaExclusaoIntegridade(mskcdGrupo.Text, "") Then

                With glfGrupo.TabelasIntegridade

                    .MoveFirst()
                    Do While Not .EOF

                        lstUtilizacao.AddItem(.FieldByName("nmTabela").AsString, -1)
                        .MoveNext()
                    Loop

                End With

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    ''' <summary>
    ''' Sets the edit mask of the Code column from the row's type, and only for rows 1 to the upper
    ''' bound. The mask is assigned only when it differs, so moving between rows of the same type
    ''' does not reset the column.
    ''' </summary>
    Private Sub subConfiguraTamanhoCelula(parNrLinhaAtual As Integer, parNrColuna As Short)
        Dim locMascara As String = ""

        If parNrColuna = ColunaGridTipo.Codigo Then
            If (parNrLinhaAtual <> 0) AndAlso (parNrLinhaAtual <= UBound6(glfArrayFaltaAfas, 1)) Then

                locMascara = glfGrupo.dsMascaraEdicao(glfArrayFaltaAfas(parNrLinhaAtual).tpItem)

                If locMascara <> trgGrupoFaltaAfas.Column(ColunaGridTipo.Codigo).Mask Then
                    trgGrupoFaltaAfas.Column(ColunaGridTipo.Codigo).Mask = locMascara
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Reads the group named by mskcdGrupo: shows its name, loads glfGrupo and rebuilds both grids
    ''' through MontaGrid. If glfGrupo.Carrega fails, nothing below runs. The code field is disabled
    ''' only after a successful load, so the key cannot change while its data is on screen.
    ''' </summary>
    Private Sub subLeitura()
        'DESCRIÇÃO:Realiza a consulta de acordo com o que foi digitado no objeto

        Dim snpDado As DAORecordset = Nothing

        Try
            'Efetua a busca dos dados da tabela (GRUPOFALTAAFAST)

            If Not supCreateRecordset("Select NmGrupo from GRUPOFALTAAFAST" _
                               & " where cdGrupo = " & CDbl(Val(mskcdGrupo.Text)),
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                               snpDado) Then

                Exit Sub

            End If

            If Not snpDado.EOF Then
                mskDescricao.Text = snpDado!NmGrupo.Value
            End If

            If Not glfGrupo.Carrega(mskcdGrupo.Text) Then
                Exit Sub
            End If

            MontaGrid()

            'efetua a desabilitação do campo que foi clicado
            mskcdGrupo.Enabled = False

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    ''' <summary>
    ''' Decides where the cursor goes when it is about to enter the Interval or Vacation column of a
    ''' Falta or Evento row, where those columns do not apply. Moves back to an earlier column are
    ''' left alone. A move to another row lands on that row's Code column. The new position is
    ''' returned through the ByRef destination arguments.
    ''' </summary>
    Private Sub subPosicionaProximaCelulaEditavel(parNrLinhaAtual As Integer, parNrColunaAtual As Short, ByRef parNrLinhaDestino As Integer, ByRef parNrColunaDestino As Short)
        '____________________________________________________________________________________________________________________________________________________________________

        'efetua a chamada para tratamento de erros

        Try

            'VERIFICA SE ULTIMA COLUNA PARA QUE A PROXIMA COLUNA DEVE SER A PRIMEIRA E DESCE NA LINHA

            If parNrColunaDestino < parNrColunaAtual Then
                Exit Sub
            End If

            If parNrColunaDestino = ColunaGridTipo.Intervalo Or parNrColunaDestino = ColunaGridTipo.PeriodosFerias Then
                If parNrLinhaAtual = parNrLinhaDestino Then
                    ' Within the same row, an Evento row jumps to the Tipo column of the next row,
                    ' and a row is appended first when it is the last one. A Falta row jumps to
                    ' column 6, its weight per day. Example: an Evento on row 2 of 2 tabbing into
                    ' column 3 creates row 3 and moves to row 3, column 1.
                    If parNrLinhaDestino + 1 > UBound6(glfArrayFaltaAfas, 1) And glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).tpItem <> enumTipoItem.enuTipoItem_Falta Then
                        trgGrupoFaltaAfas_RowInsert(parNrLinhaDestino + 1)
                    End If

                    If glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).tpItem <> enumTipoItem.enuTipoItem_Falta Then
                        parNrLinhaDestino = parNrLinhaDestino + 1
                        parNrColunaDestino = ColunaGridTipo.Tipo
                    Else
                        parNrColunaDestino = 6
                    End If
                Else
                    parNrColunaDestino = ColunaGridTipo.Codigo
                End If
            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    ''' <summary>
    ''' Loads the group with the highest code below the current one. Example: with codes 3, 5 and 9
    ''' and 7 in the field, the subquery gives 5. When no lower code exists, the screen is left
    ''' unchanged.
    ''' </summary>
    Public Sub cmdAnteriorCodigo_Click()
        '___________________________________________________
        'DESCRIÇÃO:Permite que o usuário navegue pelos cadastros existentes à
        'procura do código (Anterior).

        Try

            'Desabilitando o botão Anterior.
            cmdAnteriorCodigo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'SQL

            If (Not supCreateRecordset("Select cdGrupo, NmGrupo from GRUPOFALTAAFAST where cdGrupo in" _
                               & " (Select max(cdGrupo) from GRUPOFALTAAFAST" _
                               & " where cdGrupo < " & CDbl(Val(mskcdGrupo.Text)) & ")",
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then

                ' Not applied to a successful call gives False, which equals 0, so this block runs
                ' only when the query worked. The result is read from glbSnapShot because no
                ' recordset variable was passed.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                Else
                    ' The code must be set before subLeitura, because subLeitura and MontaGrid
                    ' both read mskcdGrupo.Text.
                    mskcdGrupo.Text = glbSnapShot!cdGrupo.Value
                    glbSnapShot.Close()

                    subLeitura()

                End If

            End If

            'Habilitando o botão Anterior.
            cmdAnteriorCodigo.Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Loads the lowest code. The ascending order puts it on the first record, and that is the only
    ''' record read.
    ''' </summary>
    Public Sub cmdPrimeiroCodigo_Click()
        '_______________________________________________________
        'DESCRIÇÃO:Posiciona no primeiro cadastro existente quando se pressionar
        'o botão(Primeiro).

        Try

            'Desabilitando o botão primeiro.
            cmdPrimeiroCodigo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'SQL.
            If (Not supCreateRecordset("Select cdGrupo, NmGrupo from GRUPOFALTAAFAST Order by cdGrupo Asc",
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then

                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                Else

                    mskcdGrupo.Text = glbSnapShot!cdGrupo.Value
                    glbSnapShot.Close()

                    subLeitura()

                End If

            End If

            'Habilitando o botão Primeiro
            cmdPrimeiroCodigo.Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Loads the lowest code above the current one. Example: with codes 3, 5 and 9 and 5 shown, the
    ''' subquery gives 9. From 9 the result is empty, so the screen stays as it is.
    ''' </summary>
    Public Sub cmdProximoCodigo_Click()
        '____________________________________________________
        'DESCRIÇÃO:Permite que o usuário navegue pelos cadastros existentes à
        'procura do código (Próximo).

        Try

            'Desabilitando o botão cmdProximo .
            cmdProximoCodigo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If (Not supCreateRecordset("Select cdGrupo, NmGrupo from GRUPOFALTAAFAST where cdGrupo in" _
                               & " (Select min(cdGrupo) from GRUPOFALTAAFAST" _
                               & " where cdGrupo > " & CDbl(Val(mskcdGrupo.Text)) & ")",
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then

                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                Else
                    mskcdGrupo.Text = glbSnapShot!cdGrupo.Value
                    glbSnapShot.Close()

                    subLeitura()

                End If

            End If

            'Habilitando o botão Próximo novamente.
            cmdProximoCodigo.Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same pattern as the first-code button but with descending order, so the first
    ''' record holds the highest code.
    ''' </summary>
    Public Sub cmdUltimoCodigo_Click()
        '___________________________________________________
        'DESCRIÇÃO:Permite que o usuário vá para o último código no banco de dados.

        Try

            'Desabilitando o botão cmdUltimo.
            cmdUltimoCodigo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            If (Not supCreateRecordset("Select cdGrupo, NmGrupo from GRUPOFALTAAFAST Order by cdGrupo Desc",
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then

                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                Else
                    mskcdGrupo.Text = glbSnapShot!cdGrupo.Value
                    glbSnapShot.Close()

                    subLeitura()
                End If

            End If


            'Habilitando o botão Último
            cmdUltimoCodigo.Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Proposes a code for a new group. It is 1 when no row uses code 1; otherwise it is the
    ''' smallest code whose successor is missing, plus one. Example: codes 1, 2, 3 and 5 give 4,
    ''' filling the first gap. With an empty table the MIN is NULL, and the check below turns that
    ''' into 1.
    ''' </summary>
    Private Sub sequencia()
        '________________________________________________
        'DESCRIÇÃO:Mostra a Sequência para o campo Grupo

        If Not supCreateRecordset("Select 1 AS UltimoFaltaAfast FROM GRUPOFALTAAFAST WHERE NOT EXISTS " _
                           & " (SELECT 1 FROM GRUPOFALTAAFAST WHERE cdGrupo = 1) UNION" _
                           & " Select MIN(cdGrupo)+1 as UltimoFaltaAfast" _
                           & " From GRUPOFALTAAFAST H1" _
                           & " Where Not Exists (Select 1 From GRUPOFALTAAFAST H2 Where (H1.cdGrupo+1) = H2.cdGrupo)",
                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If

        ' Only the first row of the union is read. For codes 2 and 3, the first branch contributes
        ' the value 1.
        If Not IsNull(glbSnapShot!UltimoFaltaAfast.Value) Then
            mskcdGrupo.Text = CStr(glbSnapShot!UltimoFaltaAfast.Value)
        Else
            mskcdGrupo.Text = "1"
        End If

        glbSnapShot.Close()

    End Sub
    ''' <summary>
    ''' Order matters here. The form is cleared and both arrays emptied before glfGrupo is created,
    ''' and sequencia runs last so the code it proposes is not wiped by the clearing.
    ''' </summary>
    Public Sub Form_Load()
        'DEScriÇÃO:Quando a tela é carregada, esta rotina trata das
        'configurações necessárias para a tela e para os campos e objetos
        'contidos nela.

        Try

            locVerificaLinha = False

            'Verifica o Estado dos Controles-Propriedade Enabled.
            ajustaPropriedadesPadrao(CType(Me.Form, VB6Form))

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Limpa_Form()
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            ReDim glfArrayFaltaAfas(0)
            ReDim glfArrayDeAte(0)
            glfIdPrimeiraVez = True

            glfGrupo = New clsGrupoFaltAfastEv

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            sequencia()

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    Public Sub Limpa_Form()
        'DESCRIÇÃO:Limpa os componentes da tela.
        Dim Linha() As Object

        Try

            ReDim Linha(0)

            trgGrupoDeAte.Rows = 0
            trgGrupoFaltaAfas.Rows = 0
            mskcdGrupo.Clear()
            mskDescricao.Clear()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub Form_Paint()
        'DESCRIÇÃO:'Garante que será feito somente uma vez a limpeza do form na
        'rotina paint

        Try

            ' The flag limits the clearing to the first paint, so later repaints do not wipe what
            ' the user has typed.
            If glfIdPrimeiraVez = True Then
                glfIdPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            ' After this, any handler that uses glfGrupo would fail.
            glfGrupo = Nothing

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub lstUtilizacao_Leave()
        'DESCRIÇÃO:Valida o campo da Lista.

        Try

            supValidaCampo(lstUtilizacao)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Opens the generic lookup on GRUPOFALTAAFAST by filling the glb lookup globals that
    ''' supConsultaTabela reads. Platform 1 passes the database name; any other platform passes the
    ''' ODBC connect string.
    ''' </summary>
    Public Sub mskcdGrupo_ButtonClick()
        Try

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Grupo de Faltas e Afastamentos"
            glbNomeTabela = "GRUPOFALTAAFAST"
            glbCampo = "[cdGrupo]" & "[NmGrupo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGrupo"
            glbSQL = "Select cdGrupo, NmGrupo from GRUPOFALTAAFAST"
            supConsultaTabela("", Nothing)
            supVoltaCampo(mskcdGrupo)

            ' A chosen code is written to the field and TAB is sent to leave it, which fires
            ' mskcdGrupo_Leave and loads the group. The selection is then reset to Null so a later
            ' lookup does not see this value.
            If glbItemSelect <> "" Then
                mskcdGrupo.Text = CStr(glbItemSelect)
                modRotinas.SendKeys("{TAB}", True)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Reads the typed code when the field loses focus. Moves to the four navigation buttons are
    ''' skipped, because each of those buttons sets the code and calls subLeitura itself. An invalid
    ''' or empty field also stops the read.
    ''' </summary>
    Public Sub mskcdGrupo_Leave()
        'DESCRIÇÃO:Valida o campo antes de perder o foco.

        'efetua a chamada para tratamento de erros

        Try

            'Verifica se o ultimo objeto clicado é o botao cmdUltimoCodigo; caso for
            'não faz verificação de campos vazios e não executa a rotina de leitura.
            If Me.Form.ActiveControl6 Is cmdUltimoCodigo Then
                Exit Sub
            End If

            'Verifica se o ultimo objeto clicado é o botao cmdPrimeiroCodigo; caso for
            'não faz verificação de campos vazios e não executa a rotina de leitura.
            If Me.Form.ActiveControl6 Is cmdPrimeiroCodigo Then
                Exit Sub
            End If

            'Verifica se o ultimo objeto clicado é o botao cmdProximoCodigo; caso for
            'não faz verificação de campos vazios e não executa a rotina de leitura.
            If Me.Form.ActiveControl6 Is cmdProximoCodigo Then
                Exit Sub
            End If

            'Verifica se o ultimo objeto clicado é o botao cmdAnteriorCodigo; caso for
            'não faz verificação de campos vazios e não executa a rotina de leitura.
            If Me.Form.ActiveControl6 Is cmdAnteriorCodigo Then
                Exit Sub
            End If

            'Valida campos.
            If Not supValidaCampo(mskcdGrupo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdGrupo) Then
                Exit Sub
            End If

            subLeitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub mskDescricao_Leave()
        'DESCRIÇÃO:Verifica o preenchimento dos campos anterior a perda de foco.
        'efetua a chamada para tratamento de erros

        Try


            'Valida campos.
            If Not supValidaCampo(mskDescricao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDescricao) Then
                Exit Sub
            End If


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Deletes the current group. The checks run in this order: references in other tables, with
    ''' the message returned in locErroGravacao; the user's confirmation; then menu authorization.
    ''' Only after all three does glfGrupo.Exclui run, inside a transaction that is rolled back if
    ''' it reports failure.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        'DEscriÇÃO:Realiza a exclusão do Registros nas tabelas, e trata também
        'de exibir a pergunta caso o usuário tenha certeza de que deseja realmente
        'excluir o registro que será excluído do Banco de Dados

        Dim locErroGravacao As String = ""

        'Detecta erro de gravação.
        On Error GoTo TrataErro

        If Not glfGrupo.VerificaExclusaoIntegridade(mskcdGrupo.Text, locErroGravacao) Then
            supSMsgBox(locErroGravacao, 48)
            supVoltaCampo(mskcdGrupo)
            Exit Sub
        End If

        If Not supConfirmaExclusao() Then
            supVoltaCampo(mskcdGrupo)
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

        supBeginTrans()

        If Not glfGrupo.Exclui(locErroGravacao) Then
            supRollback()
            Exit Sub
        End If

        supCommitTrans()
        supLimpaForm(Me.Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Errors from any step land here. A result of 1 retries the failing statement with Resume, 2
' clears the form and restores the pointer, and any other result leaves the form as it is.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub
    ''' <summary>
    ''' Validates the group on screen and saves it. The header, item and band rows for the code are
    ''' deleted and then inserted again from the arrays, all in one transaction. Each failed delete
    ''' or insert rolls back before jumping to TrataErro, so a partial group is never committed. On
    ''' success the form is cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim locMostraMsg As Boolean
        Dim locNrIndice As Short
        Dim locSQL As String = ""

        'efetua a chamada para tratamento de erros

        On Error GoTo TrataErro


        'AO GRAVAR, VERIFICAR E EXCLUIR TODOS OS ITENS NECESSARIOS
        'Existe ao menos um item informado.

        locMostraMsg = False

        ' At least one row must have both a nonzero type and a nonzero code. Example: a single row
        ' with type 1 and code "0" fails, because Val("0") is 0.
        For locNrIndice = 1 To UBound6(glfArrayFaltaAfas, 1)

            If Val(glfArrayFaltaAfas(locNrIndice).tpItem) <> 0 And Val(glfArrayFaltaAfas(locNrIndice).cdItem) <> 0 Then
                locMostraMsg = True
                Exit For
            End If

        Next

        If locMostraMsg = False Then

            supSMsgBox("Itens não informados.", 48)
            supVoltaCampo(trgGrupoFaltaAfas)
            Exit Sub

        End If

        'Verifica se o intervalo está preenchido.
        If glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).tpItem = enumTipoItem.enuTipoItem_Afastamento Then

            ' Only the row under the cursor is checked here. If it lacks an interval, the cursor
            ' goes to column 3, the Interval column.
            If glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).sqIntervalo = "" Then

                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(trgGrupoFaltaAfas)
                trgGrupoFaltaAfas.ColumnIndex = 3
                Exit Sub

            End If

        End If


        For locNrIndice = 1 To UBound6(glfArrayFaltaAfas, 1)
            If Trim$(glfArrayFaltaAfas(locNrIndice).cdItem) = "" Or glfArrayFaltaAfas(locNrIndice).tpItem = 0 Then
                excluilinhaFaltaAfas()
            End If
        Next

        If Trim$(mskDescricao.Text) = "" Then
            supSMsgBox("Falta informar a descrição do Grupo.", 48)
            supVoltaCampo(mskDescricao)
            Exit Sub
        End If

        ' An empty band table gets one starting band, so the loop below reports it as incomplete
        ' rather than saving a group with no bands.
        If UBound6(glfArrayDeAte, 1) = 0 Then
            IncluiNovaLinhaDeAte()
        End If

        ' Each band needs an Ate and a day count. The cursor goes to column 2 when Ate is missing
        ' and to column 3 when the count is missing.
        For locNrIndice = 1 To UBound6(glfArrayDeAte, 1)
            If (glfArrayDeAte(locNrIndice).Ate = 0) Or (glfArrayDeAte(locNrIndice).NrDias = "") Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(trgGrupoDeAte)
                trgGrupoDeAte.RowIndex = locNrIndice
                If (glfArrayDeAte(locNrIndice).Ate = 0) Then
                    trgGrupoDeAte.ColumnIndex = 2
                Else
                    trgGrupoDeAte.ColumnIndex = 3
                End If
                trgGrupoDeAte.Refresh(locNrIndice)
                Exit Sub
            End If
        Next

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Verifica Autorização para Inclusão/Alteração
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub


        ' Everything from here to supCommitTrans is one transaction.
        supBeginTrans()

        'Monta o comando SQL.
        locSQL = "DELETE FROM GRUPOFALTAAFAST WHERE "
        locSQL = locSQL & "cdGrupo = " & CDbl(Val(mskcdGrupo.Text))

        'Cria o objeto Recordset.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                           glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            supRollback()
            GoTo TrataErro

        End If

        ' The header is inserted again rather than updated, so new and existing groups follow the
        ' same path. The description goes through supDuplicaAspas and is then wrapped in double
        ' quotes.
        locSQL = "INSERT INTO GRUPOFALTAAFAST ("
        locSQL = locSQL & "cdGrupo, "
        locSQL = locSQL & "NmGrupo )"

        locSQL = locSQL & "VALUES ("
        locSQL = locSQL & CDbl(Val(mskcdGrupo.Text))
        locSQL = locSQL & ", " & Chr(34) & supDuplicaAspas(mskDescricao.Text) & Chr(34)
        locSQL = locSQL & ")"

        'Cria o objeto Recordset.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            supRollback()
            GoTo TrataErro
        End If

        locSQL = "DELETE FROM GRUPOFALTAAFASTITEM WHERE "
        locSQL = locSQL & "cdGrupo = " & CDbl(Val(mskcdGrupo.Text))

        'Cria o objeto Recordset.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            supRollback()
            GoTo TrataErro

        End If

        ' Rows with type 0 are not written.
        For locNrIndice = 1 To UBound6(glfArrayFaltaAfas, 1)

            If glfArrayFaltaAfas(locNrIndice).tpItem <> 0 Then

                ' The grid value is turned back into the stored flag: 1 is stored as 0 and 2 as
                ' -1, which are the stored values MontaGrid reads as 1 and 2.
                If glfArrayFaltaAfas(locNrIndice).inNaoAltera = 0 Then
                    glfArrayFaltaAfas(locNrIndice).inNaoAltera = 2
                End If

                If glfArrayFaltaAfas(locNrIndice).inNaoAltera = 1 Then
                    glfArrayFaltaAfas(locNrIndice).inNaoAltera = 0
                End If

                If glfArrayFaltaAfas(locNrIndice).inNaoAltera = 2 Then
                    glfArrayFaltaAfas(locNrIndice).inNaoAltera = -1
                End If

                locSQL = "INSERT INTO GRUPOFALTAAFASTITEM ("
                locSQL = locSQL & "cdGrupo, "
                locSQL = locSQL & "tpItem, "
                locSQL = locSQL & "cdItem, "
                locSQL = locSQL & "sqIntervalo, "
                locSQL = locSQL & "inNaoAlteraPeriodoFerias, "
                locSQL = locSQL & "NR_PESO_DIA)"

                locSQL = locSQL & "VALUES ("
                locSQL = locSQL & CDbl(Val(mskcdGrupo.Text))
                locSQL = locSQL & ", " & CDbl(Val(CStr(glfArrayFaltaAfas(locNrIndice).tpItem)))
                locSQL = locSQL & ", " & CDbl(Val(glfArrayFaltaAfas(locNrIndice).cdItem))
                locSQL = locSQL & ", " & CDbl(Val(glfArrayFaltaAfas(locNrIndice).sqIntervalo))
                locSQL = locSQL & ", " & CDbl(Val(CStr(glfArrayFaltaAfas(locNrIndice).inNaoAltera)))
                locSQL = locSQL & ", " & CDbl(Val(CStr(glfArrayFaltaAfas(locNrIndice).nrPesoDia)))
                locSQL = locSQL & ")"

                'Cria o objeto Recordset.
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                   glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                    supRollback()

                    GoTo TrataErro

                End If

            End If

        Next

        ' Bands are replaced the same way. Only bands with a nonzero nrSeq are written, and NrDias
        ' goes through Val, so "30" is written as 30.
        locSQL = "DELETE FROM GRUPOFALTAAFASTITEMDIA WHERE "
        locSQL = locSQL & "cdGrupo = " & CDbl(Val(mskcdGrupo.Text))

        'Cria o objeto Recordset.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                           glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            supRollback()
            GoTo TrataErro

        End If

        For locNrIndice = 1 To UBound6(glfArrayDeAte, 1)

            If glfArrayDeAte(locNrIndice).nrSeq <> 0 Then

                locSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA ("
                locSQL = locSQL & "cdGrupo, "
                locSQL = locSQL & "nrSequencia, "
                locSQL = locSQL & "nrDiasDe, "
                locSQL = locSQL & "nrDiasAte, "
                locSQL = locSQL & "nrDiasTabela) "
                locSQL = locSQL & "VALUES ("
                locSQL = locSQL & CDbl(Val(mskcdGrupo.Text))
                locSQL = locSQL & ", " & CStr(glfArrayDeAte(locNrIndice).nrSeq)
                locSQL = locSQL & ", " & CStr(glfArrayDeAte(locNrIndice).De)
                locSQL = locSQL & ", " & CStr(glfArrayDeAte(locNrIndice).Ate)
                locSQL = locSQL & ", " & Val(glfArrayDeAte(locNrIndice).NrDias)
                locSQL = locSQL & ")"

                'Cria o objeto Recordset.
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                   glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    supRollback()

                    GoTo TrataErro

                End If

            End If

        Next

        supCommitTrans()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(Me.Form)

        Exit Sub

TrataErro:

        ' Same handling as in sbbButtonBar_Exclui: 1 retries with Resume, and 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub
    ''' <summary>
    ''' Resets the screen for a new entry: both arrays become empty and both grids drop to zero
    ''' rows. When the code field is enabled, sequencia proposes a free code; otherwise focus
    ''' returns to the description. locVerificaLinha is reset so bands can be added again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        '______________________________________________
        'DEscriÇÃO:limpa os objetos contidos no formulário.

        'efetua a chamada para tratamento de erros

        Try

            LimpaFormNovo(CType(Me.Form, VB6Form))

            'Limpanco objeto de Utilização.
            lstUtilizacao.Clear()

            'Desabilitando o objeto Utilização.
            lstUtilizacao.Enabled = False
            lblUtilizacao.Enabled = False

            'Limpando grid de faltas e afastamentos...
            ReDim glfArrayFaltaAfas(0)
            trgGrupoFaltaAfas.Rows = 0

            'Limpando grid de de/ate...
            ReDim glfArrayDeAte(0)
            trgGrupoDeAte.Rows = 0

            'Habilitando o campo Código
            If mskcdGrupo.Enabled Then
                supVoltaCampo(mskcdGrupo)
                sequencia()
            Else
                supVoltaCampo(mskDescricao)
            End If

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            locVerificaLinha = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' On a click, it first refuses a band whose Ate is not below the next band's Ate. It then
    ''' fills De and nrSeq of the last band from the band before it. Example: a previous band of 1
    ''' to 30 with nrSeq 1 gives the last band De 31 and nrSeq 2; with a single band, it gets De 1
    ''' and nrSeq 1.
    ''' </summary>
    Public Sub trgGrupoDeAte_Click()

        Try

            ' Se houver próximo periodo e o par é > 0
            If trgGrupoDeAte.RowIndex < UBound6(glfArrayDeAte, 1) And Trim$(glfArrayDeAte(trgGrupoDeAte.RowIndex).Ate) <> "" Then
                If Not glfArrayDeAte(trgGrupoDeAte.RowIndex + 1).Ate = 0 Then
                    ' e o Até é maior ou igual ao Até do prox período...
                    If glfArrayDeAte(trgGrupoDeAte.RowIndex).Ate >= glfArrayDeAte(trgGrupoDeAte.RowIndex + 1).Ate Then

                        supSMsgBox("Valor Até deve ser menor que o valor Até da faixa seguinte.", 48)
                        supVoltaCampo(trgGrupoDeAte)
                        trgGrupoDeAte.ColumnIndex = 2
                        Exit Sub
                    End If
                End If
            End If

            If trgGrupoDeAte.Rows = 1 Then
                glfArrayDeAte(trgGrupoDeAte.Rows).De = 1
                glfArrayDeAte(trgGrupoDeAte.Rows).nrSeq = 1
            Else
                glfArrayDeAte(trgGrupoDeAte.Rows).De = glfArrayDeAte(trgGrupoDeAte.Rows - 1).Ate + 1
                glfArrayDeAte(trgGrupoDeAte.Rows).nrSeq = glfArrayDeAte(trgGrupoDeAte.Rows - 1).nrSeq + 1
            End If

            trgGrupoDeAte.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The Row argument is not used; excluilinhaDeAte removes the band under the cursor.
    ''' </summary>
    Public Sub trgGrupoDeAte_RowDelete(ByVal Row As Integer)

        Try

            excluilinhaDeAte()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Supplies cell text for the virtual band grid straight from the array: column 1 is De, column
    ''' 2 is Ate and column 3 is NrDias.
    ''' </summary>
    Public Sub trgGrupoDeAte_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try

            If Row < 0 Then Exit Sub
            Select Case Col
                Case 1
                    Value = glfArrayDeAte(Row).De
                Case 2
                    Value = glfArrayDeAte(Row).Ate
                Case 3
                    Value = glfArrayDeAte(Row).NrDias
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Adds a band unless the last validated band ended at 9999. Its De follows the previous band's
    ''' Ate and its nrSeq the previous nrSeq. Example: a previous band of 31 to 60 with nrSeq 2
    ''' gives De 61 and nrSeq 3. The grid is refreshed in both cases.
    ''' </summary>
    Public Sub trgGrupoDeAte_RowInsert(ByVal Row As Integer)

        Try

            If Not locVerificaLinha Then

                IncluiNovaLinhaDeAte()

                If Row = 1 Then
                    glfArrayDeAte(Row).De = 1
                    glfArrayDeAte(Row).nrSeq = 1
                Else
                    glfArrayDeAte(Row).De = glfArrayDeAte(Row - 1).Ate + 1
                    glfArrayDeAte(Row).nrSeq = glfArrayDeAte(Row - 1).nrSeq + 1
                End If

            End If

            trgGrupoDeAte.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgGrupoDeAte_keyPress(ByRef KeyAscii As Short)

        Try

            ' Backspace (8) always passes; in the day-count column the other keys are filtered.
            If KeyAscii = 8 Then Exit Sub

            If trgGrupoDeAte.ColumnIndex = 3 Then
                If KeyAscii < Asc(0) Or KeyAscii > Asc(9) Then
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Validates an edited band cell and writes it into the array. Leaving through the button bar
    ''' skips every check. Column 2 (Ate) is checked against the previous and next bands and
    ''' recomputes De and nrSeq; column 3 stores the day count.
    ''' </summary>
    Public Sub trgGrupoDeAte_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Dim locNrIndice As Short
        Dim locPesoMaiorUm As Short

        Try

            If Not supValidaCampo(trgGrupoDeAte) Then Exit Sub
            If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            Select Case Col

                Case 2

                    If glfArrayDeAte(Row).De = 0 Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' If any item has a weight per day above 1, Ate must be 9999, which means a
                    ' single open band. Index 0 is included in the scan but is never filled.
                    For locNrIndice = 0 To UBound6(glfArrayFaltaAfas, 1)
                        If glfArrayFaltaAfas(locNrIndice).nrPesoDia > 1 Then
                            '   Tem peso por dia maior que 1
                            locPesoMaiorUm = True
                            Exit For
                        End If
                    Next

                    If (Value <> "9999") And locPesoMaiorUm Then
                        supSMsgBox("Existe peso por dia maior que 1, nesta opção o valor Até deve ser 9999.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    If Trim$(Value) <> "" Then

                        ' The band records the code of the row under the cursor in the items grid,
                        ' or 0 when that row has no code.
                        If Trim$(glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).cdItem) = "" Then
                            glfArrayDeAte(Row).cdCodigo = 0
                        Else
                            glfArrayDeAte(Row).cdCodigo = CShort(glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).cdItem)
                        End If

                        glfArrayDeAte(Row).Ate = Value

                        ' Bands may not go backwards: an Ate below the previous band's Ate is
                        ' refused before De is recomputed.
                        If Row <> 1 Then
                            If glfArrayDeAte(Row).Ate < glfArrayDeAte(Row - 1).Ate Then
                                supSMsgBox("Valor final (" & Value & ") não pode ser menor que valor inicial (" & glfArrayDeAte(Row).De & ") para o campo Até.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' When the next band already has an Ate, this band's Ate must be strictly
                        ' smaller. Example: if the next band ends at 60, any value of 60 or more
                        ' is refused.
                        If Row < UBound6(glfArrayDeAte, 1) Then
                            If Trim$(Value) <> "" Then

                                If glfArrayDeAte(Row + 1).Ate <> 0 Then

                                    If glfArrayDeAte(Row).Ate >= glfArrayDeAte(Row + 1).Ate Then
                                        supSMsgBox("Valor Até deve ser menor que o valor Até da faixa seguinte.", 48)
                                        Cancel = True
                                        Exit Sub
                                    End If

                                End If

                            End If
                        End If

                        ' De and nrSeq are always derived from the previous band and never typed:
                        ' row 1 starts at 1, and row k starts at the previous Ate plus 1.
                        If Row = 1 Then
                            glfArrayDeAte(Row).De = 1
                            glfArrayDeAte(Row).nrSeq = 1
                        Else
                            glfArrayDeAte(Row).De = glfArrayDeAte(Row - 1).Ate + 1
                            glfArrayDeAte(Row).nrSeq = glfArrayDeAte(Row - 1).nrSeq + 1
                        End If

                        ' Example: the previous band ends at 30, so De is 31 and an Ate of 25 is
                        ' refused.
                        If glfArrayDeAte(Row).Ate < glfArrayDeAte(Row).De Then
                            supSMsgBox("Valor final (" & Value & ") não pode ser menor que valor inicial (" & glfArrayDeAte(Row).De & ") para o campo Até.", 48)
                            Cancel = True
                            Exit Sub
                        End If


                        'CRIAR UMA NOVA LINHA CASO SEJA DIGITADO 9999
                        locVerificaLinha = False


                        ' 9999 marks the last band, and locVerificaLinha then stops
                        ' trgGrupoDeAte_RowInsert from appending more bands.
                        If glfArrayDeAte(Row).Ate = 9999 Then

                            locVerificaLinha = True


                        End If


                        trgGrupoDeAte.Refresh(trgGrupoDeAte.RowIndex)
                        glfArrayDeAte(Row).Ate = Value
                        ' When a band follows, its De moves to just after the new Ate. Example:
                        ' changing row 1's Ate from 30 to 40 makes row 2 start at 41.
                        If trgGrupoDeAte.Rows > Row Then
                            glfArrayDeAte(Row + 1).De = Value + 1
                            trgGrupoDeAte.Refresh(trgGrupoDeAte.RowIndex + 1)
                        End If

                    End If

                Case 3
                    If Value = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' As with Ate, a weight above 1 on any item forces the single day count 99999.
                    For locNrIndice = 0 To UBound6(glfArrayFaltaAfas, 1)
                        If glfArrayFaltaAfas(locNrIndice).nrPesoDia > 1 Then
                            '   Tem peso por dia maior que 1
                            locPesoMaiorUm = True
                            Exit For
                        End If
                    Next

                    If (Value <> "99999") And locPesoMaiorUm Then
                        supSMsgBox("Existe peso por dia maior que 1, nesta opção o valor Até deve ser 99999.", 48)
                        Cancel = True
                        Exit Sub
                    End If


                    glfArrayDeAte(Row).NrDias = Value
                    trgGrupoDeAte.Refresh(trgGrupoDeAte.RowIndex)

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgGrupoFaltaAfas_CellChange()

        Try

            ' Rows without a type keep the cursor in the Tipo column so the type is chosen first.
            ' Rows that have a type get the code mask for that type.
            If glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).tpItem = 0 Then
                If trgGrupoFaltaAfas.ColumnIndex <> ColunaGridTipo.Tipo Then
                    trgGrupoFaltaAfas.ColumnIndex = ColunaGridTipo.Tipo
                End If

            Else
                subConfiguraTamanhoCelula(trgGrupoFaltaAfas.RowIndex, trgGrupoFaltaAfas.ColumnIndex)
            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    ''' <summary>
    ''' Opens the lookup for the cell under the cursor by filling the glb lookup globals. In the
    ''' Code column the source table depends on the row type; in the Interval column only
    ''' Afastamento rows get a lookup, filtered by the row's code. A selection is put into the cell,
    ''' TAB moves on so the cell is validated, and glbItemSelect is reset to Null.
    ''' </summary>
    Public Sub trgGrupoFaltaAfas_ButtonClick()
        'DESCRIÇÃO:Chama o form de consulta

        Try

            'Cria a Consulta de Ausência.
            If trgGrupoFaltaAfas.ColumnIndex = ColunaGridTipo.Codigo Then


                Select Case glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).tpItem

                    Case enumTipoItem.enuTipoItem_Falta
                        glbNomeTabela = "Ausencia"
                        glbTituloConsulta = "Falta"
                        glbCampo = "cdAusencia dsAusencia"
                        glbNomeColunas = "[Código] [Descrição]"
                        glbRetorno = "cdAusencia"
                        glbSQL = "SELECT cdAusencia,dsAusencia FROM Ausencia "
                        glbSQL = glbSQL & " ORDER BY dsAusencia"
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect

                    Case enumTipoItem.enuTipoItem_Afastamento
                        glbNomeTabela = "MotivoAfastamento"
                        glbTituloConsulta = "Afastamento"
                        glbCampo = "cdafastamento dsafastamento"
                        glbNomeColunas = "[Código] [Descrição]"
                        glbRetorno = "cdafastamento"
                        glbSQL = "SELECT cdafastamento,dsafastamento FROM Motivoafastamento"
                        glbSQL = glbSQL & " ORDER BY dsAfastamento"

                        If glbPlataforma = 1 Then
                            glbConnect = ""
                            glbNomeDatabase = glbDataBaseEmpresa.Name
                        Else
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect
                        End If

                    ' Event items are chosen by pkid in GRUPO_EVENTO, the same key
                    ' ProcuraDescricaoItem uses for its description.
                    Case enumTipoItem.enuTipoItem_Evento
                        glbTituloConsulta = "Evento"
                        glbCampo = "@pkid cd_Evento cd_Ocorrencia cd_Nivel"
                        glbNomeColunas = "[Sequência] [Evento] [Ocorrência] [Nível]"
                        glbRetorno = "pkid"
                        glbSQL = "SELECT * FROM GRUPO_EVENTO "
                        glbSQL = glbSQL & " ORDER BY pkid"
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect

                End Select

                ' Para voltar para o textbox após consulta.
                supVoltaCampo(trgGrupoFaltaAfas)
                supConsultaTabela("", Nothing)
                If glbItemSelect <> "" Then
                    supTGItemSelect(trgGrupoFaltaAfas)
                    modRotinas.SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6

                End If

            ElseIf trgGrupoFaltaAfas.ColumnIndex = ColunaGridTipo.Intervalo Then

                If glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).tpItem = enumTipoItem.enuTipoItem_Afastamento Then


                    glbNomeTabela = "MotivoAfastamentoIntervalo"
                    glbTituloConsulta = "Intervalo"
                    glbCampo = "nrDiasDe nrDiasAte sqIntervalo"
                    glbNomeColunas = "[Período De] [Período Até] [Intervalo]"
                    glbRetorno = "cdafastamento"
                    glbRetorno = "sqIntervalo"
                    glbSQL = "SELECT nrDiasDe,nrDiasAte,sqIntervalo FROM MotivoAfastamentoIntervalo WHERE cdAfastamento = " & Val(glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).cdItem) & " ORDER BY sqIntervalo, nrDiasDe"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    supConsultaTabela("", Nothing)

                End If

                supVoltaCampo(trgGrupoFaltaAfas)

                If glbItemSelect <> "" Then
                    supTGItemSelect(trgGrupoFaltaAfas)
                    modRotinas.SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Blocks mouse entry into the Description column, which is only filled by lookup. It also
    ''' blocks the Interval and Vacation columns for Falta and Evento rows.
    ''' </summary>
    Public Sub trgGrupoFaltaAfas_ClickOnPoint(Row As Integer, Col As Short, Botao As Short, ByRef Cancel As Boolean)

        Try

            'Se clicou no botao e na coluna de afastamento
            If Col = ColunaGridTipo.Descricao Then
                Cancel = True
                Exit Sub

            ElseIf (InLng(Col, ColunaGridTipo.PeriodosFerias & "," & ColunaGridTipo.Intervalo)) And (InLng(glfArrayFaltaAfas(Row).tpItem, enumTipoItem.enuTipoItem_Falta & "," & enumTipoItem.enuTipoItem_Evento)) Then
                Cancel = True
                Exit Sub
            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub trgGrupoFaltaAfas_ColumnChange()

        Try

            ' Column 6, the weight per day, is editable by default. While the cursor is in the
            ' Vacation column, it is locked unless the row is a Falta and the first band is 9999
            ' with 99999 days, the only band setup that accepts a weight above 1.
            trgGrupoFaltaAfas.Column(6).Editable = True

            If trgGrupoFaltaAfas.ColumnIndex = ColunaGridTipo.PeriodosFerias Then
                If (glfArrayFaltaAfas(trgGrupoFaltaAfas.RowIndex).tpItem = enumTipoItem.enuTipoItem_Falta) And (UBound6(glfArrayDeAte, 1) > 0) Then
                    If (glfArrayDeAte(1).Ate <> 9999) Or (glfArrayDeAte(1).NrDias <> "99999") Then
                        trgGrupoFaltaAfas.Column(6).Editable = False
                    End If
                Else
                    trgGrupoFaltaAfas.Column(6).Editable = False
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is not used; the row under the cursor is removed.
    ''' </summary>
    Public Sub trgGrupoFaltaAfas_RowDelete(ByVal Row As Integer)

        Try

            excluilinhaFaltaAfas()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Supplies cell text from the item array. Column 5 shows the grid form of the vacation flag,
    ''' and column 6 shows the weight per day.
    ''' </summary>
    Public Sub trgGrupoFaltaAfas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try

            If Row < 0 Then Exit Sub

            Select Case Col
                Case ColunaGridTipo.Tipo
                    Value = glfArrayFaltaAfas(Row).tpItem 'TIPO
                Case ColunaGridTipo.Codigo
                    Value = glfArrayFaltaAfas(Row).cdItem 'CÓDIGO
                Case ColunaGridTipo.Intervalo
                    Value = glfArrayFaltaAfas(Row).sqIntervalo 'INTERVALO
                Case ColunaGridTipo.Descricao
                    Value = glfArrayFaltaAfas(Row).dsItem 'DESCRIÇÃO
                Case ColunaGridTipo.PeriodosFerias
                    Value = glfArrayFaltaAfas(Row).inNaoAltera 'NAO CONTROLA FERIAS
                Case 6
                    Value = glfArrayFaltaAfas(Row).nrPesoDia 'PESO POR DIA
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgGrupoFaltaAfas_RowInsert(ByVal Row As Integer)

        Try

            ' The blank row is appended at the end whatever Row the grid passes.
            IncluiNovaLinhaFaltaAfas()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Removes the band under the cursor by shifting the later bands down one slot and shrinking
    ''' the array. Example: with 4 bands, deleting band 2 copies band 3 to slot 2 and band 4 to slot
    ''' 3, leaving 3 bands. The bands keep their stored De and nrSeq. Deleting the only band adds a
    ''' new starting band, so the grid never has zero rows.
    ''' </summary>
    Private Sub excluilinhaDeAte()
        If trgGrupoDeAte.RowIndex <= 0 Then Exit Sub

        Dim I As Short

        For I = (trgGrupoDeAte.RowIndex + 1) To trgGrupoDeAte.Rows
            glfArrayDeAte(I - 1) = glfArrayDeAte(I)
        Next

        ReDim Preserve glfArrayDeAte(UBound6(glfArrayDeAte, 1) - 1)

        If UBound6(glfArrayDeAte, 1) = 0 Then
            IncluiNovaLinhaDeAte()
        Else
            trgGrupoDeAte.Rows = UBound6(glfArrayDeAte, 1)
            trgGrupoDeAte.Refresh(0)
        End If

    End Sub
    ''' <summary>
    ''' Removes the item row under the cursor in the same way. Deleting the only row appends a blank
    ''' one; otherwise the cursor returns to the Tipo column.
    ''' </summary>
    Private Sub excluilinhaFaltaAfas()

        Try

            If trgGrupoFaltaAfas.RowIndex <= 0 Then Exit Sub

            Dim I As Short

            For I = (trgGrupoFaltaAfas.RowIndex + 1) To trgGrupoFaltaAfas.Rows
                glfArrayFaltaAfas(I - 1).tpItem = glfArrayFaltaAfas(I).tpItem
                glfArrayFaltaAfas(I - 1).cdGrupo = glfArrayFaltaAfas(I).cdGrupo
                glfArrayFaltaAfas(I - 1).cdItem = glfArrayFaltaAfas(I).cdItem
                glfArrayFaltaAfas(I - 1).sqIntervalo = glfArrayFaltaAfas(I).sqIntervalo
                glfArrayFaltaAfas(I - 1).dsItem = glfArrayFaltaAfas(I).dsItem
                glfArrayFaltaAfas(I - 1).inNaoAltera = glfArrayFaltaAfas(I).inNaoAltera
                glfArrayFaltaAfas(I - 1).nrPesoDia = glfArrayFaltaAfas(I).nrPesoDia
            Next

            ReDim Preserve glfArrayFaltaAfas(UBound6(glfArrayFaltaAfas, 1) - 1)

            If UBound6(glfArrayFaltaAfas, 1) = 0 Then

                IncluiNovaLinhaFaltaAfas()

            Else
                trgGrupoFaltaAfas.Rows = UBound6(glfArrayFaltaAfas, 1)

                If trgGrupoFaltaAfas.ColumnIndex <> ColunaGridTipo.Tipo Then
                    trgGrupoFaltaAfas.ColumnIndex = ColunaGridTipo.Tipo
                End If

                trgGrupoFaltaAfas.Refresh(0)
            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    Public Sub trgGrupoFaltaAfas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

    End Sub
    Public Sub trgGrupoFaltaAfas_keyPress(ByRef KeyAscii As Short)

        Try


            ' In the Code column only digits and backspace pass; any other key is dropped by
            ' setting KeyAscii to 0.
            If (trgGrupoFaltaAfas.ColumnIndex = ColunaGridTipo.Codigo) Then
                If (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or (KeyAscii = 8) Then
                Else
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgGrupoFaltaAfas_Leave()

        Try

            supValidaCampo(trgGrupoFaltaAfas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Validates an edited item cell and stores the value in the array; setting Cancel keeps the
    ''' cursor in the cell. The row is refreshed in the grid only after a value has been stored.
    ''' </summary>
    Public Sub trgGrupoFaltaAfas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Dim locIndice As Short
        Dim rdcListaPeriodo As DAORecordset = Nothing

        'Passando seu conteudo para nova coluna validada
        If Not supValidaCampo(trgGrupoFaltaAfas) Then Exit Sub

        Try

            Select Case Col

                Case ColunaGridTipo.Tipo

                    ' An empty type is accepted only when focus is leaving for the button bar or
                    ' the band grid from a row that has no code. This way a trailing blank row
                    ' does not block saving or band edits.
                    If Value = "" Then
                        If ((Me.Form.ActiveControl6 Is sbbButtonBar) Or (Me.Form.ActiveControl6 Is trgGrupoDeAte)) And (glfArrayFaltaAfas(Row).cdItem = "") Then
                            Exit Sub
                        Else
                            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                            Cancel = True
                            supVoltaCampo(trgGrupoFaltaAfas)
                            Exit Sub
                        End If
                    End If

                    glfArrayFaltaAfas(Row).tpItem = Value

                    'Altera o intervalo para vazio, caso não seja Afastamento.

                    If glfArrayFaltaAfas(Row).tpItem <> enumTipoItem.enuTipoItem_Afastamento Then
                        ' Only Afastamento rows carry an interval and a vacation flag, so changing
                        ' the type to anything else clears both.
                        glfArrayFaltaAfas(Row).sqIntervalo = ""
                        glfArrayFaltaAfas(Row).inNaoAltera = 0
                    End If

                    ' A Falta gets a default weight of 1 when it has none; every other type gets
                    ' weight 0.
                    If glfArrayFaltaAfas(Row).tpItem = enumTipoItem.enuTipoItem_Falta Then
                        If glfArrayFaltaAfas(Row).nrPesoDia = 0 Then
                            glfArrayFaltaAfas(Row).nrPesoDia = 1
                        End If
                    Else
                        glfArrayFaltaAfas(Row).nrPesoDia = 0
                    End If

                Case ColunaGridTipo.Codigo

                    ' A Falta with code "0" is left unchanged and no message is shown. For an
                    ' Afastamento, 0 counts as missing.
                    If (Value = "0") And (glfArrayFaltaAfas(Row).tpItem = enumTipoItem.enuTipoItem_Falta) Then

                        Exit Sub

                    End If

                    If (Value = "") Or ((Value = "0") And (glfArrayFaltaAfas(Row).tpItem = enumTipoItem.enuTipoItem_Afastamento)) Then

                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)

                        Cancel = True

                        Exit Sub

                    End If

                    If Trim$(Value) <> "" Then

                        ' The "###0" format drops leading zeros, so "007" is compared and stored
                        ' as "7".
                        Value = Format6(Value, "###0", 0, 0)

                        'Verifica se o Item já foi informado
                        If InLng(glfArrayFaltaAfas(Row).tpItem, "1,3") Then

                            ' Falta and Evento codes may appear only once per type. Afastamento
                            ' codes may repeat, because each occurrence is told apart by its
                            ' interval.
                            For locIndice = 1 To UBound6(glfArrayFaltaAfas, 1)
                                If (glfArrayFaltaAfas(locIndice).cdItem = Value) And (glfArrayFaltaAfas(locIndice).tpItem = glfArrayFaltaAfas(Row).tpItem) And (locIndice <> Row) Then
                                    If glfArrayFaltaAfas(locIndice).tpItem = enumTipoItem.enuTipoItem_Falta Then
                                        glbSQL = "Falta já informada."
                                    ElseIf glfArrayFaltaAfas(locIndice).tpItem = enumTipoItem.enuTipoItem_Evento Then
                                        glbSQL = "Evento já informado."
                                    End If
                                    supSMsgBox(glbSQL, 48)
                                    modRotinas.SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub

                                End If
                            Next


                        End If

                        ' An empty description means the code does not exist in the table for that
                        ' type, so the edit is refused.
                        glfArrayFaltaAfas(Row).dsItem = ProcuraDescricaoItem(glfArrayFaltaAfas(Row).tpItem, CShort(Value))

                        If glfArrayFaltaAfas(Row).dsItem = "" Then

                            Select Case glfArrayFaltaAfas(Row).tpItem

                                Case enumTipoItem.enuTipoItem_Falta
                                    supSMsgBox("Falta não cadastrada.", 48)

                                Case enumTipoItem.enuTipoItem_Afastamento
                                    supSMsgBox("Afastamento não cadastrado.", 48)

                                Case enumTipoItem.enuTipoItem_Evento
                                    supSMsgBox("Evento não cadastrado.", 48)

                                Case Else
                                    supSMsgBox("Tipo de Item não cadastrado.", 48)

                            End Select

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    glfArrayFaltaAfas(Row).cdItem = Value


                Case ColunaGridTipo.Intervalo

                    'FOI INTEGRADO COM A TABELA MOTIVOAFASTAMENTOINTERVALO
                    'VALIDANDO SE O SQINTERVALO E O CDAFASTAMENTO ESTA CADAS

                    If glfArrayFaltaAfas(Row).tpItem = enumTipoItem.enuTipoItem_Afastamento Then
                        'Valida a Sequência do intervalo.

                        If Trim$(Value) <> "" Then

                            ' A nonzero interval may not repeat for the same code in another row,
                            ' and it must exist in MotivoAfastamentoIntervalo for that code. 0 is
                            ' treated as missing, and an empty interval is stored as it is.
                            If CDbl(Value) <> 0 Then

                                For locIndice = 1 To UBound6(glfArrayFaltaAfas, 1)
                                    If (glfArrayFaltaAfas(locIndice).sqIntervalo = Format6(Value, "0", 0, 0)) And (glfArrayFaltaAfas(locIndice).cdItem = glfArrayFaltaAfas(Row).cdItem) And (locIndice <> Row) Then
                                        supSMsgBox("Intervalo já informado.", 48)
                                        modRotinas.SendKeys("{HOME}", False)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                Next

                                glbSQL = "Select sqIntervalo from MotivoAfastamentoIntervalo"
                                glbSQL = glbSQL & " Where cdAfastamento = " & Val(glfArrayFaltaAfas(Row).cdItem)
                                glbSQL = glbSQL & " and sqIntervalo = " & Val(Value)

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rdcListaPeriodo) Then

                                    Exit Sub

                                End If

                                If rdcListaPeriodo.EOF Then
                                    supSMsgBox("Intervalo não cadastrado.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If

                            Else
                                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If

                        End If

                        glfArrayFaltaAfas(Row).sqIntervalo = Value

                    End If

                ' The Vacation cell holds the grid value, which sbbButtonBar_Grava translates when
                ' saving. An Afastamento may not keep 0.
                Case ColunaGridTipo.PeriodosFerias

                    'VALVULA FERIAS
                    '0 CONTROLA
                    '1 NÃO CONTROLA
                    '2 NÃO SUGERE

                    If (glfArrayFaltaAfas(Row).tpItem = enumTipoItem.enuTipoItem_Afastamento) And (Value = "0") Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    glfArrayFaltaAfas(Row).inNaoAltera = Value

                ' Weight per day: a Falta cannot have 0, and a weight above 1 is accepted only
                ' when the first band is 9999 with 99999 days. This matches the checks in
                ' trgGrupoDeAte_CellValidate.
                Case 6

                    If (glfArrayFaltaAfas(Row).tpItem = enumTipoItem.enuTipoItem_Falta) And (Value = "0") Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub

                    End If

                    If (Val(Value) > 1) And (UBound6(glfArrayDeAte, 1) > 0) Then

                        If (glfArrayDeAte(1).Ate <> 9999) Or (glfArrayDeAte(1).NrDias <> "99999") Then

                            supSMsgBox("O peso por dia é maior que 1, nesta opção o valor Até e Número de Dias deve ser 9999 e 99999 respectivamente.", 48)
                            Cancel = True
                            Exit Sub

                        End If

                    End If

                    glfArrayFaltaAfas(Row).nrPesoDia = Value

            End Select

            trgGrupoFaltaAfas.Refresh(Row)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    ''' <summary>
    ''' Looks up an item's description by type: Ausencia for 1, motivoAfastamento for 2 and
    ''' GRUPO_EVENTO for 3. Any other type, a failed query or a missing record returns an empty
    ''' string, which callers treat as not registered.
    ''' </summary>
    Private Function ProcuraDescricaoItem(parTipo As Short, parItem As Short) As String

        Dim rdcTipoSelecionado As DAORecordset = Nothing

        ProcuraDescricaoItem = ""
        Select Case parTipo

            Case 1 'FALTA

                If Not supCreateRecordset("SELECT dsAusencia from Ausencia where cdAusencia = " & parItem, 0,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                                    rdcTipoSelecionado) Then

                    Exit Function

                End If

                If Not rdcTipoSelecionado.EOF Then

                    ProcuraDescricaoItem = rdcTipoSelecionado!DsAusencia.Value

                End If

                rdcTipoSelecionado.Close()

            Case 2

                'AFASTAMENTOS
                If Not supCreateRecordset("SELECT dsAfastamento from motivoAfastamento where cdAfastamento = " & parItem, 0,
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                                   rdcTipoSelecionado) Then

                    Exit Function

                End If

                If Not rdcTipoSelecionado.EOF Then

                    ProcuraDescricaoItem = rdcTipoSelecionado!dsAfastamento.Value

                End If

                rdcTipoSelecionado.Close()

            Case 3

                'Evento
                If Not supCreateRecordset("SELECT TOP 1 CD_EVENTO as cdEvento, " _
                                   & "CD_OCORRENCIA as cdOcorrencia, " _
                                   & " CD_NIVEL as cdNivel from GRUPO_EVENTO where pkid = " & parItem, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   TipoRecordset.dbOpenSnapshot, glbPlataforma, rdcTipoSelecionado) Then

                    Exit Function

                End If

                If Not rdcTipoSelecionado.EOF Then

                    ' For events, the description comes from ProcuraEventoOcorrencia or
                    ' ProcuraEventoNivel, chosen by cdNivel. It passes through glbItemSelect
                    ' before supRetiraRetorno returns it, so this lookup overwrites glbItemSelect.
                    If rdcTipoSelecionado!cdNivel.Value = 0 Then ' se nao for Gera Folha...
                        glbItemSelect = ProcuraEventoOcorrencia(rdcTipoSelecionado!cdEvento.Value, rdcTipoSelecionado!cdOcorrencia.Value)
                    Else ' Gera Folha...
                        glbItemSelect = ProcuraEventoNivel(rdcTipoSelecionado!cdEvento.Value, rdcTipoSelecionado!cdOcorrencia.Value, rdcTipoSelecionado!cdNivel.Value)
                    End If

                    ProcuraDescricaoItem = supRetiraRetorno()
                End If

        End Select

    End Function

    ''' <summary>
    ''' Runs before the cursor moves. A move into the Interval or Vacation column of a Falta or
    ''' Evento row is redirected by subPosicionaProximaCelulaEditavel, which rewrites lin and Col
    ''' through ByRef. A move into Description is cancelled.
    ''' </summary>
    Public Sub trgGrupoFaltaAfas_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)

        Try

            If (InLng(Col, ColunaGridTipo.PeriodosFerias & "," & ColunaGridTipo.Intervalo)) And (InLng(glfArrayFaltaAfas(lin).tpItem, enumTipoItem.enuTipoItem_Falta & "," & enumTipoItem.enuTipoItem_Evento)) Then
                subPosicionaProximaCelulaEditavel(trgGrupoFaltaAfas.RowIndex, trgGrupoFaltaAfas.ColumnIndex, lin, Col)
            ElseIf (Col = ColunaGridTipo.Descricao) Then
                Cancel = True
            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
End Class
