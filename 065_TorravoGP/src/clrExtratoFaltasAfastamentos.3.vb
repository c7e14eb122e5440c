' Prints the "benefits by length of service" part of a report of absences and leaves, and handles
' the tab and grid events that go with it. For each marked service band, the listing sub checks
' whether the employee has absences or leaves in that band and walks the SnpAfastFaltas recordset.
' It then prints the group, code, loss and suspension flags and day range for each distinct
' reason. The lookup helpers build SQL in the shared glbSQL and fill class-level recordsets such
' as snpGrupoFaixaTempo, which the caller reads right after each helper call. Each lookup must run
' before its recordset is read.
Imports SULibrary
Imports VBLibrary


Partial Public Class clrExtratoFaltasAfastamentos
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Tab control whose indexes 0, 1 and 2 belong to the length-of-service, vacation and
    ''' thirteenth-salary period grids.
    ''' </summary>
    Public WithEvents SSTab1 As SUControls.ISUSSTab

#Region "Metodos do SSTAB1_CLICK"

    ''' <summary>
    ''' Returns focus to the period grid of the newly selected tab; any other tab index does
    ''' nothing. PreviousTab is not used.
    ''' </summary>
    Public Sub SSTab1_Click(ByRef PreviousTab As Short)
        Try

            Select Case SSTab1.Tab
                Case 0 : supVoltaCampo(trgPeriodosTempoServico)
                Case 1 : supVoltaCampo(trgPeriodosFerias)
                Case 2 : supVoltaCampo(trgPeriodosDecimo)

            End Select

        Catch ex As Exception
            ' Errors go to supTrataErro through the VB Err object rather than the caught
            ' exception.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Metodos do SSTAB1 - TRGPeriodosDecimo"
    ''' <summary>
    ''' Hands each cell edit in the thirteenth-salary grid to the shared grid handler
    ''' supTGCellChange.
    ''' </summary>
    Public Sub trgPeriodosDecimo_CellChange()
        Try

            supTGCellChange(trgPeriodosDecimo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Loads into snpGrupoFaixaTempo the group code and name plus the lose-period and
    ''' suspend-period flags of one group for one band. Returns True only when at least one row
    ''' matches, and False when the query cannot be created.
    ''' </summary>
    Private Function RetornaInformacoesFaixaTempoGrupo(PcdGrupo As Integer, parCdFaixaTempo As Int16) As Boolean
        'Le no BD a tabela de Falta Grupo FaixaTempoGrupo
        RetornaInformacoesFaixaTempoGrupo = False


        glbSQL = "SELECT f.cdGrupo, f.nmgrupo as dsGrupo, " & _
            "FaixaTempoGrupoFXA.inPerdePeriodo, " & _
            "FaixaTempoGrupoFXA.inSuspendePeriodo " & _
            "FROM grupofaltaafast F "

        ' The derived table keeps only FaixaTempoGrupoFXA rows of the requested band, so the inner
        ' join drops the group when it has no row for that band and the function returns False.
        glbSQL = glbSQL & "inner join (select * from FaixaTempoGrupoFXA WHERE CDFAIXA = " & parCdFaixaTempo & (") AS FaixaTempoGrupoFXA ON FaixaTempoGrupoFXA.CDgrupo = f.cdgrupo ")


        glbSQL = glbSQL & " WHERE F.CdGrupo = " & Val(PcdGrupo)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoUseODBC, glbPlataforma, snpGrupoFaixaTempo) Then
            Exit Function
        End If

        If snpGrupoFaixaTempo.RecordCount > 0 Then RetornaInformacoesFaixaTempoGrupo = True

    End Function

    ''' <summary>
    ''' Fills snpGrupoFaixaTempoItem with the items of a group of one item type and returns True
    ''' when any exist. The listing passes 1 for absences and 2 for leaves.
    ''' </summary>
    Private Function RetornaInformacoesFaixaTempoGrupoItem(PcdGrupo, PItem) As Boolean
        'Le no BD a tabela de Falta GrupoItem
        RetornaInformacoesFaixaTempoGrupoItem = False

        glbSQL = "SELECT * FROM GRUPOFALTAAFASTITEM f "

        glbSQL = glbSQL & " WHERE F.CdGrupo = " & Val(PcdGrupo)

        ' PItem is concatenated into the SQL as given, so it must already be a plain number.
        glbSQL = glbSQL & " AND f.TpItem = " & PItem

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoUseODBC, glbPlataforma, snpGrupoFaixaTempoItem) Then
            Exit Function
        End If

        If snpGrupoFaixaTempoItem.RecordCount > 0 Then RetornaInformacoesFaixaTempoGrupoItem = True

    End Function

    ''' <summary>
    ''' Prints the section heading: a full-width rule, the title and a shorter underline, then two
    ''' more line outputs. Each supMontaLinha places text in locLinha at the given width and column,
    ''' and supImprimeLinha writes the line built so far.
    ''' </summary>
    Private Sub SubListaCabecalhoParametrizacaoTempoServico()

        supMontaLinha(locLinha, "____________________________________________________________________________________________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Parametrização dos Benefícios por Tempo de Serviço", 50, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "___________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Same layout as the length-of-service heading, with the vacation title.
    ''' </summary>
    Private Sub SubListaCabecalhoParametrizacaoFerias()

        supMontaLinha(locLinha, "____________________________________________________________________________________________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Parametrização de Férias", 50, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "___________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Same layout again, with the thirteenth-salary title.
    ''' </summary>
    Private Sub SubListaCabecalhoParametrizacaoDecimoTerceiro()

        supMontaLinha(locLinha, "____________________________________________________________________________________________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Parametrização de Décimo Terceiro Salário", 50, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "___________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Returns dsTipoFerias of the first Instalacaoferias row for the given vacation type, or ""
    ''' when none exists. When the query cannot be created it exits without assigning a value.
    ''' </summary>
    Private Function RetornaTipoFerias(PCdTipoFerias) As String

        glbSQL = "SELECT * FROM Instalacaoferias F "

        glbSQL = glbSQL & " WHERE F.CdTipoFerias = " & PCdTipoFerias

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoUseODBC, glbPlataforma, SnpTipoFerias) Then
            Exit Function
        End If

        If SnpTipoFerias.RecordCount > 0 Then
            RetornaTipoFerias = SnpTipoFerias![dsTipoFerias].Value
        Else
            RetornaTipoFerias = ""
        End If

    End Function

    ''' <summary>
    ''' Works out the first day of a day interval of a group. Sequence 1 starts at day 1, and any
    ''' later sequence starts one day after the previous sequence ends. For example, sequence 3 of a
    ''' group whose sequence 2 has NrDiasAte 15 gives 16. If the previous sequence is missing, the
    ''' result is 0.
    ''' </summary>
    Private Function RetornaInformacoesFaixaTempoGrupoItemDia(PcdGrupo, PSequencia) As Int16
        'Le no BD a tabela de Falta GrupoItemDia

        RetornaInformacoesFaixaTempoGrupoItemDia = False

        If PSequencia = 1 Then
            RetornaInformacoesFaixaTempoGrupoItemDia = 1
        Else
            Dim Ordem As Int16
            ' With the default "0@0@0@0@0" split used by the listing, the sequence is "0", so this
            ' looks up sequence -1.
            Ordem = PSequencia - 1
            glbSQL = "SELECT NrDiasAte FROM GRUPOFALTAAFASTITEMDIA F "

            glbSQL = glbSQL & " WHERE F.CdGrupo = " & PcdGrupo

            glbSQL = glbSQL & " AND f.NrSequencia = " & Ordem

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoUseODBC, glbPlataforma, snpGrupoFaixaTempoItemDia) Then
                Exit Function
            End If

            If Not snpGrupoFaixaTempoItemDia.EOF Then

                RetornaInformacoesFaixaTempoGrupoItemDia = snpGrupoFaixaTempoItemDia![NrDiasAte].Value + 1
            Else

                RetornaInformacoesFaixaTempoGrupoItemDia = 0
            End If

        End If

    End Function

    ''' <summary>
    ''' Writes the length-of-service section. It loops over the first LocContadorTempSer entries of
    ''' LocMovimentoTempoServico and treats campo1 = "1" as selected. campo3 is the group-band
    ''' sequence and campo5 the band code. The heading, the "Faltas:" label and the "Afastamento:"
    ''' label are each printed only once, and the flags that control this stay set afterwards.
    ''' </summary>
    Private Sub SubListaParametrizacaoTempoServico()

        Dim MostrouCabecalho As Boolean
        Dim i As Short
        Dim Mostra As Boolean
        Dim LinhaFaltas() As String
        Dim SeqFaixaTempoGrupo As String
        Dim txtFaixaDesc As String
        Dim Descricao As String
        Dim SeqFaixaTempoGrupoItemDia As String
        Dim NumeroDiaAte As Int16
        Dim NumeroDiaAtePai As Integer
        Dim dsFaixaTempoGrupoItemdiaPai As String
        Dim DsFaixaTempoGruPai As String


        ' SeqFaixaTempoGrupoItemDia is cleared only here, before the loop. A value found for one
        ' band therefore stays in use for later bands whose rows supply none.
        SeqFaixaTempoGrupo = ""
        SeqFaixaTempoGrupoItemDia = ""
        LocPrimeiraFaixa = True

        For i = 1 To LocContadorTempSer
            If LocMovimentoTempoServico(i).campo1 = "1" Then
                SeqFaixaTempoGrupo = LocMovimentoTempoServico(i).campo3


                ' The check decides whether this band is printed. The loops below read
                ' SnpAfastFaltas right after this call.
                If VerificasePossuiFaltasAfastTempoServico(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, SeqFaixaTempoGrupo, LocMovimentoTempoServico(i).campo5) = True Then
                    Mostra = True
                Else
                    Mostra = False
                End If

                ' The first pass only collects day-interval strings; the last non-blank value seen
                ' wins. Rows whose situation is not "A" are absences, and rows with "A" are
                ' leaves. Only leave rows set SeqFaixaTempoGrupoItemDia, which the interval lines
                ' below print.
                While Not SnpAfastFaltas.EOF

                    If SnpAfastFaltas![dsSituacao].Value <> "A" Then  'FALTAS

                        If Trim(SnpAfastFaltas![dsFaixaTempoFaltaDia].Value) <> "" Then 'quando é um dia especifico
                            dsFaixaTempoGrupoItemdiaPai = SnpAfastFaltas![dsFaixaTempoFaltaDia].Value
                        End If
                        If Trim(SnpAfastFaltas![dsFaixaTempoGrupoItemDia].Value) <> "" Then 'quando é um dia especifico
                            dsFaixaTempoGrupoItemdiaPai = SnpAfastFaltas![dsFaixaTempoGrupoItemDia].Value
                        End If

                    Else

                        'Verifica se o dia é especifico

                        If Trim(SnpAfastFaltas![dsFaixaTempoAfastamentoDia].Value) <> "" Then 'quando é um dia especifico
                            dsFaixaTempoGrupoItemdiaPai = SnpAfastFaltas![dsFaixaTempoAfastamentoDia].Value
                        End If

                        If Trim(SnpAfastFaltas![dsFaixaTempoGrupoItemDia].Value) <> "" Then 'quando é um dia especifico
                            SeqFaixaTempoGrupoItemDia = SnpAfastFaltas![dsFaixaTempoGrupoItemDia].Value
                        End If

                    End If
                    SnpAfastFaltas.MoveNext()

                End While
                If Not SnpAfastFaltas.EOF Then SnpAfastFaltas.MoveFirst()

                'MontaCabecalho
                If MostrouCabecalho = False And Mostra = True Then

                    SubListaCabecalhoParametrizacaoTempoServico()
                    MostrouCabecalho = True

                End If

                If Mostra = True Then

                    txtFaixaDesc = FunRetornaDescricaoFaixa(LocMovimentoTempoServico(i).campo5)

                    ' Band line such as "0007 - description", with the code padded to four digits.
                    supMontaLinha(locLinha, VB6Methods.Format6(LocMovimentoTempoServico(i).campo5, "0000", 0, 0) & " - " & txtFaixaDesc, 25, "E", 1)
                    supImprimeLinha(locLinha, "")    'Mostra a Faixa

                    ' Every band after the first gets an extra line output after its title.
                    If LocPrimeiraFaixa = False Then

                        supImprimeLinha(locLinha, "")

                    End If


                    DsFaixaTempoGruPai = ""
                    LocPrimeiraFaixa = False
                    ' Rewinds, because the collecting pass above left the recordset at its end.
                    SnpAfastFaltas.MoveFirst()
                    While Not SnpAfastFaltas.EOF

                        ' The key CdMotivo & dsSituacao (for example motivo 5, situation "F" gives
                        ' "5F") skips a row that repeats the reason of the row just before it.
                        ' Only adjacent repeats are skipped; a reason seen earlier is printed
                        ' again.
                        If SnpAfastFaltas![CdMotivo].Value & SnpAfastFaltas![dsSituacao].Value = DsFaixaTempoGruPai Then
                        Else

                            DsFaixaTempoGruPai = SnpAfastFaltas![CdMotivo].Value & SnpAfastFaltas![dsSituacao].Value

                            If SnpAfastFaltas![dsSituacao].Value <> "A" Then
                                ' dsFaixaTempoGrupoItem is an "@"-separated record whose element 0
                                ' is the group code and element 2 the absence or leave code. The
                                ' leave branch also prints element 1 as the interval sequence.
                                LinhaFaltas = VB6Methods.Split6(SnpAfastFaltas![dsFaixaTempoGrupoItem].Value, "@", -1, CompareMethod.Binary)
                                ' Loads the group flags for this band into snpGrupoFaixaTempo,
                                ' which the lines below print. Unlike the leave branch, this
                                ' branch goes on whatever the function returns.
                                RetornaInformacoesFaixaTempoGrupo(Val(LinhaFaltas(0)), Val(LocMovimentoTempoServico(i).campo5))
                                If LocJaImpFaltasGru = False Then
                                    supImprimeLinha(locLinha, "")
                                    supMontaLinha(locLinha, "Faltas:", 10, "E", 1)
                                    supImprimeLinha(locLinha, "")
                                    LocJaImpFaltasGru = True
                                End If

                                Descricao = ""
                                ' Details are printed only when the group has absence items (type
                                ' 1).
                                If RetornaInformacoesFaixaTempoGrupoItem(LinhaFaltas(0), 1) Then
                                    Descricao = RetornaDescriçãoAusencia(LinhaFaltas(2))
                                    supImprimeLinha(locLinha, "")
                                    supMontaLinha(locLinha, "Grupo:", 9, "E", 18)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpGrupoFaixaTempo![cdGrupo].Value, "0000", 0, 0) & " - " & snpGrupoFaixaTempo![dsGrupo].Value, 50, "E", 25)
                                    supImprimeLinha(locLinha, "")
                                    supMontaLinha(locLinha, "Código:", 10, "E", 17)
                                    supMontaLinha(locLinha, VB6Methods.Format6(LinhaFaltas(2), "00", 0, 0) & " - " & Descricao, 50, "E", 25)
                                    supImprimeLinha(locLinha, "")
                                    supImprimeLinha(locLinha, "")
                                    supMontaLinha(locLinha, "Perde o Período:", 20, "D", 4)
                                    ' Flags are compared with -1, the VB True value, so any other
                                    ' stored value prints "Não".
                                    If snpGrupoFaixaTempo![inPerdePeriodo].Value = -1 Then
                                        supMontaLinha(locLinha, "Sim", 5, "E", 25)
                                    Else
                                        supMontaLinha(locLinha, "Não", 5, "E", 25)
                                    End If
                                    supImprimeLinha(locLinha, "")
                                    supMontaLinha(locLinha, "Suspende o Período:", 20, "D", 4)
                                    If snpGrupoFaixaTempo![inSuspendePeriodo].Value = -1 Then
                                        supMontaLinha(locLinha, "Sim", 5, "E", 25)
                                    Else
                                        supMontaLinha(locLinha, "Não", 5, "E", 25)
                                    End If

                                    'SubListaFaixaGrupoItemDia-------------------------
                                    If SeqFaixaTempoGrupoItemDia = "" Then
                                        ' Without a collected interval string, an all-zero record
                                        ' is used, so the "até" and day-count fields print as
                                        ' 0000.
                                        LinhaFaltas = VB6Methods.Split6("0@0@0@0@0", "@", -1, CompareMethod.Binary)
                                    Else
                                        ' The interval string holds the group in element 0, the
                                        ' sequence in 1, the end day in 2 and the number of days
                                        ' in 3. LinhaFaltas is overwritten here, and the next row
                                        ' splits it again.
                                        LinhaFaltas = VB6Methods.Split6(SeqFaixaTempoGrupoItemDia, "@", -1, CompareMethod.Binary)
                                    End If
                                    ' The "De:" value is derived from the end of the previous
                                    ' sequence, not stored in the interval string.
                                    NumeroDiaAtePai = RetornaInformacoesFaixaTempoGrupoItemDia(LinhaFaltas(0), LinhaFaltas(1))
                                    ' This output writes the pending "Suspende o Período" line
                                    ' before the interval line is built.
                                    supImprimeLinha(locLinha, "")
                                    supMontaLinha(locLinha, "De:", 4, "E", 21)
                                    supMontaLinha(locLinha, NumeroDiaAtePai & Space(1) & "até:", 10, "E", 25)
                                    supMontaLinha(locLinha, VB6Methods.Format6(LinhaFaltas(2), "0000", 0, 0), 8, "E", 33)
                                    supMontaLinha(locLinha, "Número de dias:" & Space(1) & VB6Methods.Format6(LinhaFaltas(3), "0000", 0, 0), 20, "E", 39)
                                    supImprimeLinha(locLinha, "")

                                    'fim----------------------
                                End If

                            Else

                                ' For a leave, the group must have a row for the band; otherwise
                                ' the reason is silently left out.
                                LinhaFaltas = VB6Methods.Split6(SnpAfastFaltas![dsFaixaTempoGrupoItem].Value, "@", -1, CompareMethod.Binary)

                                If RetornaInformacoesFaixaTempoGrupo(Val(LinhaFaltas(0)), Val(LocMovimentoTempoServico(i).campo5)) = True Then

                                    If LocJaImpAfastaGru = False Then
                                        supMontaLinha(locLinha, "Afastamento:", 15, "E", 1)
                                        supImprimeLinha(locLinha, "")
                                        LocJaImpAfastaGru = True
                                    End If

                                    Descricao = ""

                                    ' Details are printed only when the group has leave items
                                    ' (type 2).
                                    If RetornaInformacoesFaixaTempoGrupoItem(LinhaFaltas(0), 2) Then

                                        Descricao = RetornaDescriçãoMotivoAfastamento(LinhaFaltas(2))
                                        supImprimeLinha(locLinha, "")
                                        supMontaLinha(locLinha, "Grupo:", 9, "E", 18)
                                        supMontaLinha(locLinha, VB6Methods.Format6(snpGrupoFaixaTempo![cdGrupo].Value, "0000", 0, 0) & " - " & snpGrupoFaixaTempo![dsGrupo].Value, 50, "E", 25)
                                        supImprimeLinha(locLinha, "")
                                        supMontaLinha(locLinha, "Código:", 10, "E", 17)
                                        supMontaLinha(locLinha, VB6Methods.Format6(LinhaFaltas(2), "00", 0, 0) & " - " & Descricao, 50, "E", 25)
                                        supImprimeLinha(locLinha, "")
                                        supImprimeLinha(locLinha, "")
                                        supMontaLinha(locLinha, "Sequência do Intervalo:", 23, "D", 1)
                                        ' Element 1 of the item record is shown as the interval
                                        ' sequence, padded to four digits.
                                        supMontaLinha(locLinha, VB6Methods.Format6(LinhaFaltas(1), "0000", 0, 0), 4, "D", 25)
                                        supImprimeLinha(locLinha, "")
                                        supMontaLinha(locLinha, "Perde o Período:", 20, "D", 4)

                                        If snpGrupoFaixaTempo![inPerdePeriodo].Value = -1 Then
                                            supMontaLinha(locLinha, "Sim", 5, "E", 25)
                                        Else
                                            supMontaLinha(locLinha, "Não", 5, "E", 25)
                                        End If

                                        supImprimeLinha(locLinha, "")
                                        supMontaLinha(locLinha, "Suspende o Período:", 20, "D", 4)

                                        If snpGrupoFaixaTempo![inSuspendePeriodo].Value = -1 Then

                                            supMontaLinha(locLinha, "Sim", 5, "E", 25)
                                        Else

                                            supMontaLinha(locLinha, "Não", 5, "E", 25)
                                        End If
                                        supImprimeLinha(locLinha, "")


                                        'SubListaFaixaGrupoItemDia-------------------------
                                        If SeqFaixaTempoGrupoItemDia = "" Then
                                            LinhaFaltas = VB6Methods.Split6("0@0@0@0@0", "@", -1, CompareMethod.Binary)
                                        Else
                                            LinhaFaltas = VB6Methods.Split6(SeqFaixaTempoGrupoItemDia, "@", -1, CompareMethod.Binary)
                                        End If
                                        ' Same start-day rule as the absence branch.
                                        NumeroDiaAte = RetornaInformacoesFaixaTempoGrupoItemDia(LinhaFaltas(0), LinhaFaltas(1))

                                        supMontaLinha(locLinha, "De:", 4, "E", 21)
                                        supMontaLinha(locLinha, NumeroDiaAte & Space(1) & "até:", 10, "E", 25)
                                        supMontaLinha(locLinha, VB6Methods.Format6(LinhaFaltas(2), "0000", 0, 0), 8, "E", 33)
                                        supMontaLinha(locLinha, "Número de dias:" & Space(1) & VB6Methods.Format6(LinhaFaltas(3), "0000", 0, 0), 20, "E", 39)
                                        supImprimeLinha(locLinha, "")

                                    End If

                                End If

                            End If

                        End If
                        SnpAfastFaltas.MoveNext()

                    End While

                End If

            End If

            ' Every selected band ends with one line output, whether it was shown or not.
            If LocMovimentoTempoServico(i).campo1 = "1" Then
                supImprimeLinha(locLinha, "")
            End If

        Next

        supImprimeLinha(locLinha, "")
    End Sub

    ''' <summary>
    ''' Start day of a vacation absence range. Sequence 1 starts at 1. A later sequence starts at
    ''' the previous sequence's QtDiasAusencia + 1, so a previous limit of 10 gives 11. A missing
    ''' previous row gives 0, and a failed query leaves the default 0.
    ''' </summary>
    Private Function FunListaCampoDeInstalacaoFerias(PCdTipoFerias, PSqAusencia) As Int16

        Dim snp As DAORecordset
        Dim Ordem As Int16

        If PSqAusencia = 1 Then
            FunListaCampoDeInstalacaoFerias = 1
        Else

            Ordem = PSqAusencia - 1

            glbSQL = "SELECT QtDiasAusencia FROM InstalacaoAusenciaFerias "

            glbSQL = glbSQL & " WHERE CdTipoFerias = " & PCdTipoFerias

            glbSQL = glbSQL & " AND SqAusencia = " & Ordem

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoUseODBC, glbPlataforma, snp) Then
                Exit Function
            End If

            If Not snp.EOF Then
                FunListaCampoDeInstalacaoFerias = snp![QtDiasAusencia].Value + 1
            Else
                FunListaCampoDeInstalacaoFerias = 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Same rule as the absence version, using QtDiasAfastamento of the previous leave sequence of
    ''' InstalacaoAfastamentoFerias. For example, sequence 2 after a limit of 30 starts at 31, and a
    ''' missing previous row or a failed query gives 0.
    ''' </summary>
    Private Function FunListaCampoDeInstalacaoAfastFerias(PCdTipoFerias, PSqAfastamento) As Int16

        Dim snp As DAORecordset
        Dim Ordem As Int16

        If PSqAfastamento = 1 Then
            FunListaCampoDeInstalacaoAfastFerias = 1
        Else
            Ordem = PSqAfastamento - 1

            glbSQL = "SELECT QtDiasAfastamento FROM InstalacaoAfastamentoFerias "

            glbSQL = glbSQL & " WHERE CdTipoFerias = " & PCdTipoFerias

            glbSQL = glbSQL & " AND SqAfastamento = " & Ordem

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoUseODBC, glbPlataforma, snp) Then
                Exit Function
            End If

            If Not snp.EOF Then
                FunListaCampoDeInstalacaoAfastFerias = snp![QtDiasAfastamento].Value + 1
            Else
                FunListaCampoDeInstalacaoAfastFerias = 0
            End If
        End If
    End Function

End Class
