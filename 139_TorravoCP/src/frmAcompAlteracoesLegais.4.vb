' Lists the plan versions (PPAVersao rows) that match a status chosen in a tree, with a history
' grid for the selected version and unbound totals grids. A node click passes its Tag to
' funCarregarDados, which builds SQL in the shared glbSQL, opens it into snpDadosAlteracoes, binds
' that recordset to trgDados and calls subCarregaDadosAlteracao. The same function can instead
' return only a row count. subBuscaDadosHistorico and the totals Fetch handler both read the
' current row of snpDadosAlteracoes, so that recordset must be loaded and positioned before they
' run. The totals grids draw their cells from module-level year variables and total arrays.
Imports SUControls
Imports SUControls.subSUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Receives snpDadosAlteracoes as its Recordset in funCarregarDados, with one row per version
    ''' that passes the status filter.
    ''' </summary>
    Public WithEvents trgDados As SUControls.SUGrid
    ''' <summary>
    ''' Bound to snpDadosHistoricoAlteracoes in subBuscaDadosHistorico and cleared each time that
    ''' routine runs, so it shows only the history of the current version.
    ''' </summary>
    Public WithEvents trgHistoricos As SUControls.SUGrid

#Region "Declaracoes de variaveis"

    '-- Totais

#End Region

#Region "Eventos Grid "
#Region "Totais de Alteração Legal"
    ''' <summary>
    ''' Unbound fetch handler shared by the totals grid array: Index picks the grid (0 and 1 PPA, 2
    ''' and 3 LDO), Row 1 to 4 are years and Row 5 is the total row. Value is only assigned in the
    ''' branches below, so any Index, Row or Col combination that matches no case keeps whatever
    ''' Value the grid passed in.
    ''' </summary>
    Private Sub trgTotaisAlteracaoLegal_Fetch(ByRef Index As Short, ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        '-- Apresenta o ano do grid
        If (Col = 1) And (Index = 0) Then

            ' Grid 0 labels its first column with the four year variables, then "Total" on row 5.
            Select Case Row
                Case 1
                    Value = CStr(glfdtAno1)
                Case 2
                    Value = CStr(glfdtAno2)
                Case 3
                    Value = CStr(glfdtAno3)
                Case 4
                    Value = CStr(glfdtAno4)
                Case 5
                    Value = "Total"
            End Select

        ElseIf (Col = 1) And (Index = 2) Then

            ' Grid 2 labels its first column from the current version row rather than from the
            ' year variables, so it changes whenever snpDadosAlteracoes moves.
            Select Case Row
                Case 1
                    ' "-" is the fallback when the recordset is past its end or the reference year
                    ' is 0 (the version does not change an LDO).
                    Value = "-"
                    If Not (snpDadosAlteracoes.EOF) _
                        AndAlso (snpDadosAlteracoes("DtAnoReferencia").Value > 0) Then

                        Value = snpDadosAlteracoes("DtAnoReferencia").Value

                    End If
                Case 2
                    Value = "-"

                    ' The following year is shown only in the PPA module. For example, a reference
                    ' year of 2015 displays 2016 on row 2.
                    If (glbModuloPPA = True) AndAlso Not (snpDadosAlteracoes.EOF) _
                        AndAlso (snpDadosAlteracoes("DtAnoReferencia").Value > 0) Then

                        Value = snpDadosAlteracoes("DtAnoReferencia").Value + 1

                    End If
            End Select

        Else

            ' Rows 1 to 4 read the total structure for that row. Grids 0 and 2 index vlValores
            ' with Col - 1, while grids 1 and 3 use Col as is. For example, Index 0, Row 3, Col 2
            ' reads glfvlTotalAlteracaoLegalPPA(3).vlValores(1), whereas Index 1 with the same
            ' cell reads glfvlTotalAcumuladoPPA(3).vlValores(2).
            If Row < 5 Then

                Select Case Index

                    Case 0 '-- PPA
                        Value = glfvlTotalAlteracaoLegalPPA(Row).vlValores(Col - 1)

                    Case 1

                        Value = glfvlTotalAcumuladoPPA(Row).vlValores(Col)

                    Case 2

                        Value = glfvlTotalAlteracaoLegalLDO(Row).vlValores(Col - 1)

                    Case 3

                        Value = glfvlTotalAcumuladoLDO(Row).vlValores(Col)
                End Select
            Else

                ' Row 5 sums rows 1 to 4 column by column, and only for the PPA grids 0 and 1. The
                ' LDO grids 2 and 3 match no case here, so their row 5 cells get no computed
                ' value.
                Select Case Index

                    Case 0
                        Value = glfvlTotalAlteracaoLegalPPA(1).vlValores(Col - 1) + glfvlTotalAlteracaoLegalPPA(2).vlValores(Col - 1) _
                            + glfvlTotalAlteracaoLegalPPA(3).vlValores(Col - 1) + glfvlTotalAlteracaoLegalPPA(4).vlValores(Col - 1)

                    Case 1
                        Value = glfvlTotalAcumuladoPPA(1).vlValores(Col) + glfvlTotalAcumuladoPPA(2).vlValores(Col) _
                            + glfvlTotalAcumuladoPPA(3).vlValores(Col) + glfvlTotalAcumuladoPPA(4).vlValores(Col)
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Styles the cells of the totals grids. Only row 5, the total row, is changed, and every other
    ''' row keeps the grid's default colours.
    ''' </summary>
    Private Sub trgTotaisAlteracaoLegal_FetchAttributes(ByRef Index As Short, ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        If (Row = 5) Then

            ' Sets ReferenceRow on the same grid that raised the event before the colours for the
            ' total row are returned.
            trgTotaisAlteracaoLegal(Index).ReferenceRow = Row

            BgColor = &H8000000F
            FgColor = System.Drawing.Color.Black.ToArgb

        End If
    End Sub
#End Region
#End Region

#Region "Eventos Tree "

    Private Sub tvwSituacoes_NodeClick(ByVal Node As VBLibrary.VB6Node) Handles tvwSituacoes.NodeClick
        ' Node.Tag carries an enuidPPAVersaoTipoTramitacao value. Passing False makes
        ' funCarregarDados load and display the rows rather than just count them.
        funCarregarDados(Node.Tag, False)
    End Sub

#End Region

#Region "Subrotinas e Procedimentos "
    ''' <summary>
    ''' Returns the number of matching versions when parSelQtde is True. When it is False, it
    ''' reloads snpDadosAlteracoes and the grid and returns 0. A parTag outside the handled cases
    ''' returns 0 before any query, leaving the previous recordset and grid untouched.
    ''' </summary>
    Private Function funCarregarDados(ByVal parTag As Short, ByVal parSelQtde As Boolean) As Short
        Dim vlQtde As Short = 0

        '-- Dados Gerais das Alterações
        glbSQL = "SELECT "

        ' The count query selects only count(*) As Qtde, so it shares the FROM, JOIN and WHERE
        ' parts below with the full query.
        If parSelQtde = True Then
            glbSQL &= " count(*) As Qtde"
        Else
            glbSQL &= " PPAVersao.nrVersao As nrVersao"
            glbSQL &= " , PPAVersao.ID_FUNDAMENTO_LDO"
            glbSQL &= " , PPAVersao.ID_FUNDAMENTO_LEI_LDO"
            glbSQL &= " , PPAVersao.ID_FUNDAMENTO_LEGAL"
            glbSQL &= " , PPAVersao.ID_FUNDAMENTO_LEI_PPA"
            glbSQL &= " , cast(PPAVersao.dsAlteracao as varchar(200)) As dsAlteracao"
            glbSQL &= " , PPAVersao.idStatusPPA idStatus"
            ' These two correlated subqueries take the history entry with the highest cdHistorico
            ' for the same key, reference year and version, which gives the status and process
            ' date of the latest processing step.
            glbSQL &= " , (select top 1 idStatus from PPAVersaoHistorico VH"
            glbSQL &= "     where VH.cdChavePrimaria = PPAVersao.cdChavePrimaria "
            glbSQL &= "       and VH.dtAnoReferencia = PPAVersao.dtAnoReferencia "
            glbSQL &= "       and VH.nrVersao = PPAVersao.nrVersao "
            glbSQL &= "     order by VH.cdHistorico desc ) As idStatusUltimoProcesso "
            glbSQL &= " , (select top 1 dtProcesso from PPAVersaoHistorico VH"
            glbSQL &= "     where VH.cdChavePrimaria = PPAVersao.cdChavePrimaria "
            glbSQL &= "       and VH.dtAnoReferencia = PPAVersao.dtAnoReferencia "
            glbSQL &= "       and VH.nrVersao = PPAVersao.nrVersao "
            glbSQL &= "     order by VH.cdHistorico desc ) As dtUltimoProcesso "
            glbSQL &= " , case "
            ' Converts the numeric status into display text. Aprovada is split by idComEmendas: 0
            ' gives "Aprovada na Íntegra" and any other value gives "Aprovada com Emendas".
            ' Unknown codes fall to "Não Definido".
            glbSQL &= "        when PPAVersao.idStatusPPA = " & Val(enuidPPAVersaoStatus.EmElaboracao) & " then 'Em Elaboração'"
            glbSQL &= "        when PPAVersao.idStatusPPA = " & Val(enuidPPAVersaoStatus.EmTramitacao) & " then 'Em Tramitação'"
            glbSQL &= "        when PPAVersao.idStatusPPA = " & Val(enuidPPAVersaoStatus.EmInclusaoEmenda) & " then 'Em Inclusão de Emendas'"
            glbSQL &= "        when PPAVersao.idStatusPPA = " & Val(enuidPPAVersaoStatus.EmRevisao) & " then 'Em Revisão'"
            glbSQL &= "        when PPAVersao.idStatusPPA = " & Val(enuidPPAVersaoStatus.Aprovada) & " AND PPAVERSAO.idComEmendas = 0 then 'Aprovada na Íntegra'"
            glbSQL &= "        when PPAVersao.idStatusPPA = " & Val(enuidPPAVersaoStatus.Aprovada) & " AND PPAVERSAO.idComEMendas <> 0 then 'Aprovada com Emendas'"
            glbSQL &= "        when PPAVersao.idStatusPPA = " & Val(enuidPPAVersaoStatus.ArquivadaLeg) & " then 'Arquivada Pelo Legislativo'"
            glbSQL &= "        when PPAVersao.idStatusPPA = " & Val(enuidPPAVersaoStatus.ArquivadaExe) & " then 'Arquivada Pelo Executivo'"
            glbSQL &= "        else 'Não Definido' end As dsStatus"
            ' A zero cdChavePrimaria means the version is not tied to a PPA. A zero
            ' dtAnoReferencia means it is not tied to an LDO year.
            glbSQL &= " , case PPAVersao.cdChavePrimaria when 0 then 'Não' else 'Sim' end As idAlteraPPA"
            glbSQL &= " , case PPAVersao.dtAnoReferencia when 0 then 'Não' else 'Sim' end As idAlteraLDO"

            ' Builds a period label from the PPA start and end years, for example 2014 and 2017
            ' give "2014-2017". It is NULL when the LEFT JOIN finds no PPA row.
            glbSQL &= " , cast(PPA.dtInicioPPA as varchar) + '-' + cast(PPA.dtFinalPPA as varchar) As idPPA"
            glbSQL &= " , PPAVersao.nrFundamentoLegal As nrFundamentoLegalPPA"
            glbSQL &= " , PPAVersao.idFundamentoLegal As idFundamentoLegalPPA"
            ' Each of the four legal-basis type columns joins TIPO_FUNDAMENTO_LEGAL under its own
            ' alias (below). COALESCE turns a missing match into "Não Definido".
            glbSQL &= " , COALESCE(TF.DESCRICAO,'Não Definido') dsidFundamentoLegalPPA"
            glbSQL &= " , PPAVersao.nrFundamentoLegalLeiPPA As nrFundamentoLegalLeiPPA"
            glbSQL &= " , PPAVersao.idFundamentoLegalLeiPPA"
            glbSQL &= " , COALESCE(TFLeiPPA.DESCRICAO,'Não Definido') dsidFundamentoLegalLeiPPA"
            glbSQL &= " , PPAVersao.dtAnoReferencia As dtAnoReferencia"
            glbSQL &= " , PPAVersao.nrFundamentoLegalLDO As nrFundamentoLegalLDO"
            glbSQL &= " , PPAVersao.idFundamentoLegalLDO As idFundamentoLegalLDO"
            glbSQL &= " , COALESCE(TFLDO.DESCRICAO,'Não Definido') dsidFundamentoLegalLDO"
            glbSQL &= " , PPAVersao.nrFundamentoLegalLeiLDO As nrFundamentoLegalLeiLDO"
            glbSQL &= " , PPAVersao.idFundamentoLegalLeiLDO"
            glbSQL &= " , COALESCE(TFLeiLDO.DESCRICAO,'Não Definido') dsidFundamentoLegalLeiLDO"
            glbSQL &= " , PPAVersao.cdChavePrimaria"
            glbSQL &= " , PPAVersao.dtAlteracao"
            glbSQL &= " , PPAVersao.idComEmendas"
            glbSQL &= " , PPAVersao.dtAnoReferencia"
            glbSQL &= " , PPAVersao.dtAnoVigencia"
            ' idDecreto is true when either the PPA or the LDO legal basis type equals the Decreto
            ' enumeration value.
            glbSQL &= " , case when PPAVersao.idFundamentoLegal = " & Val(enuidTipoFundamentoLegal.Decreto) & " or PPAVersao.idFundamentoLegalLDO = " & Val(enuidTipoFundamentoLegal.Decreto) & " then TRUE else FALSE end As idDecreto"
        End If

        glbSQL &= "  FROM PPAVersao"
        glbSQL &= "  LEFT JOIN PPA ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria  "

        glbSQL &= "  LEFT JOIN TIPO_FUNDAMENTO_LEGAL TF       ON (TF.ID       = PPAVersao.idFundamentoLegal)"
        glbSQL &= "  LEFT JOIN TIPO_FUNDAMENTO_LEGAL TFLeiPPA ON (TFLeiPPA.ID = PPAVersao.idFundamentoLegalLeiPPA)"
        glbSQL &= "  LEFT JOIN TIPO_FUNDAMENTO_LEGAL TFLDO    ON (TFLDO.ID    = PPAVersao.idFundamentoLegalLDO)"
        glbSQL &= "  LEFT JOIN TIPO_FUNDAMENTO_LEGAL TFLeiLDO ON (TFLeiLDO.ID = PPAVersao.idFundamentoLegalLeiLDO)"

        ' In the LDO module, versions are limited to the current LDO reference year and to rows
        ' with a non-empty LDO legal basis number.
        If (glbModuloLDO = True) Then
            glbSQL &= "  WHERE PPAVersao.dtAnoReferencia = " & glbDadosLDO.DtAnoReferencia
            glbSQL &= "    AND PPAVersao.nrFundamentoLegalLDO <> '' "
        Else
            ' In the PPA module, versions are limited to the current PPA, and only the row with
            ' the lowest reference year is kept for each version number. A version stored under
            ' several years therefore appears once.
            glbSQL &= "  WHERE PPA.dtInicioPPA >= 2010"
            glbSQL &= "    AND PPAVersao.cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL &= "    AND PPAVERSAO.dtAnoReferencia = (SELECT MIN(PPV1.dtAnoreferencia) "
            glbSQL &= "                                     FROM PPAVERSAO PPV1 "
            glbSQL &= "                                     WHERE  PPV1.cdChavePrimaria=PPAVERSAO.cdChavePrimaria"
            glbSQL &= "                                     AND PPV1.nrVersao = PPAVERSAO.nrVersao)"

        End If

        Select Case parTag
            Case enuidPPAVersaoTipoTramitacao.Todos
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.EmElaboracao) & "," & Val(enuidPPAVersaoStatus.EmTramitacao) & "," & Val(enuidPPAVersaoStatus.EmInclusaoEmenda) & "," & Val(enuidPPAVersaoStatus.EmRevisao) & ")"
            Case enuidPPAVersaoTipoTramitacao.EmElaboracao
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.EmElaboracao) & ")"
            Case enuidPPAVersaoTipoTramitacao.EmTramitacao
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.EmTramitacao) & ")"
            Case enuidPPAVersaoTipoTramitacao.EmIncluiEmenda
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.EmInclusaoEmenda) & ")"
            Case enuidPPAVersaoTipoTramitacao.EmRevisao
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.EmRevisao) & ")"
            Case enuidPPAVersaoTipoTramitacao.Aprovadas
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.Aprovada) & ")"
            Case enuidPPAVersaoTipoTramitacao.AprovadaIntegra
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.Aprovada) & ") AND PPAVersao.idComEmendas = 0"
            Case enuidPPAVersaoTipoTramitacao.AProvadaEmenda
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.Aprovada) & ") AND PPAVersao.idComEmendas <> 0"
            Case enuidPPAVersaoTipoTramitacao.Arquivadas
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.ArquivadaLeg) & "," & Val(enuidPPAVersaoStatus.ArquivadaExe) & ")"
            Case enuidPPAVersaoTipoTramitacao.ArquivadaLegi
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.ArquivadaLeg) & ")"
            Case enuidPPAVersaoTipoTramitacao.ArquivadaExecu
                glbSQL &= "    AND PPAVersao.idStatusPPA in (" & Val(enuidPPAVersaoStatus.ArquivadaExe) & ")"
            Case enuidPPAVersaoTipoTramitacao.SemFiltro
            ' Unhandled tags leave the function here, so the partly built glbSQL is never run.
            Case Else
                Return vlQtde
        End Select

        ' Ordering is added only to the full query, because the count query returns a single
        ' aggregate row and has no nrVersao column.
        If parSelQtde = False Then
            glbSQL &= "  ORDER BY nrVersao DESC"
        End If

        ' The block runs only when Not of the returned value equals 0, which is the case when the
        ' call returns True (-1).
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, snpDadosAlteracoes)) = 0 Then
            If snpDadosAlteracoes IsNot Nothing Then
                If parSelQtde = False Then
                    '-- Carrega os dados da grid
                    trgDados.Recordset = snpDadosAlteracoes

                    ' Moves to the first (highest nrVersao) row so the grid and
                    ' subCarregaDadosAlteracao start from the newest version. On an empty result
                    ' the recordset stays at EOF.
                    If Not snpDadosAlteracoes.EOF Then snpDadosAlteracoes.MoveFirst()

                    ' Points the grid's row index one past the recordset's AbsolutePosition,
                    ' keeping the grid selection in step with the recordset's current row.
                    trgDados.RowIndex = snpDadosAlteracoes.AbsolutePosition + 1

                    '-- Carrega as alterações no grid das alterações
                    subCarregaDadosAlteracao()
                Else
                    ' In count mode the single result row holds Qtde, converted to Short for the
                    ' return value.
                    vlQtde = CShort(snpDadosAlteracoes("Qtde").Value)
                End If
            End If
        End If
        Return vlQtde
    End Function

    ''' <summary>
    ''' Reloads the history grid for the current row of snpDadosAlteracoes. That recordset must
    ''' already be open, because its cdChavePrimaria, nrVersao and DtAnoReferencia form the WHERE
    ''' clause.
    ''' </summary>
    Private Sub subBuscaDadosHistorico()
        ' Clears the grid first so that, when the version recordset is at EOF, no history from a
        ' previously selected version remains.
        Call trgHistoricos.Clear()

        If Not (snpDadosAlteracoes.EOF) Then
            '-- Dados Gerais das Alterações
            glbSQL = "SELECT "
            glbSQL &= " cdHistorico"
            glbSQL &= " , dtHistorico"
            glbSQL &= " , dtProcesso"
            glbSQL &= " , dsHistorico"
            glbSQL &= " , case "
            glbSQL &= "        when PPAVersaoHistorico.idStatus = " & Val(enuidPPAVersaoStatus.EmElaboracao) & " then 'Em Elaboração'"
            glbSQL &= "        when PPAVersaoHistorico.idStatus = " & Val(enuidPPAVersaoStatus.EmTramitacao) & " then 'Em Tramitação'"
            glbSQL &= "        when PPAVersaoHistorico.idStatus = " & Val(enuidPPAVersaoStatus.EmInclusaoEmenda) & " then 'Em Inclusão de Emendas'"
            glbSQL &= "        when PPAVersaoHistorico.idStatus = " & Val(enuidPPAVersaoStatus.EmRevisao) & " then 'Em Revisão'"
            glbSQL &= "        when PPAVersaoHistorico.idStatus = " & Val(enuidPPAVersaoStatus.Aprovada) & " AND PPAVersaoHistorico.idComEmendas = 0 then 'Aprovada na Íntegra'"
            glbSQL &= "        when PPAVersaoHistorico.idStatus = " & Val(enuidPPAVersaoStatus.Aprovada) & " AND PPAVersaoHistorico.idComEMendas <> 0 then 'Aprovada com Emendas'"
            glbSQL &= "        when PPAVersaoHistorico.idStatus = " & Val(enuidPPAVersaoStatus.ArquivadaLeg) & " then 'Arquivada Pelo Legislativo'"
            glbSQL &= "        when PPAVersaoHistorico.idStatus = " & Val(enuidPPAVersaoStatus.ArquivadaExe) & " then 'Arquivada Pelo Executivo'"
            ' Besides the version statuses, history rows can carry the process-concluded and
            ' process-reopened codes, which get their own labels.
            glbSQL &= "        when PPAVersaoHistorico.idStatus = " & Val(enuidProcessos.ProcessoConcluido) & " then 'Processo Concluído'"
            glbSQL &= "        when PPAVersaoHistorico.idStatus = " & Val(enuidProcessos.ProcessoReaberto) & " then 'Processo Reaberto'"
            glbSQL &= "        else 'Não Definido' end As idStatus"
            glbSQL &= " , PPAVersaoHistorico.cdUsuario As cdUsuario"
            ' The user name comes from the Usuario table in a database whose name is formed from
            ' glbPrefixoSql. The LEFT JOIN keeps history rows whose user has no match, with a NULL
            ' name.
            glbSQL &= " , " & glbPrefixoSql & "CPO.dbo.Usuario.nmCompletoUsuario as nmUsuario"
            glbSQL &= " FROM PPAVersaoHistorico"
            glbSQL &= " LEFT JOIN " & glbPrefixoSql & "CPO.dbo.Usuario on " & glbPrefixoSql & "CPO.dbo.Usuario.cdUsuario = PPAVersaoHistorico.cdUsuario"
            glbSQL &= "  WHERE PPAVersaoHistorico.cdChavePrimaria = " & snpDadosAlteracoes("cdChavePrimaria").Value
            glbSQL &= "    AND PPAVersaoHistorico.nrVersao = " & snpDadosAlteracoes("nrVersao").Value
            glbSQL &= "    AND PPAVersaoHistorico.dtAnoReferencia = " & snpDadosAlteracoes("DtAnoReferencia").Value

            glbSQL &= " ORDER BY PPAVersaoHistorico.cdHistorico DESC"

            ' History is read newest first by cdHistorico. Nothing is loaded if the recordset
            ' cannot be created.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, snpDadosHistoricoAlteracoes)) = 0 Then
                trgHistoricos.Recordset = snpDadosHistoricoAlteracoes

                ' After binding, the cursor is moved to the last row, which under the descending
                ' order is the oldest entry, before subCarregaDadosHistorico runs.
                If Not snpDadosHistoricoAlteracoes.EOF Then snpDadosHistoricoAlteracoes.MoveLast(0)

                subCarregaDadosHistorico()
            End If
        End If
    End Sub

#End Region

End Class
