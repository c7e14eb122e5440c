' Prints the topic and subtopic lines of an income statement for one person and base year, and
' fills in values from health plan tables, a third-party total or the employee financial cursor.
' Imprime_Topicos_Restantes reads the DirfTopico rows from a given point onward. It builds each
' line in the shared locLinha through supMontaLinha and sends it out with ImprimeGravaLinha. It
' also records headers, subtopics and per-dependent items through the GeraComprovateRendimento
' helpers. Before it runs, glfCdPessoa, locAnoBase, locTipoRegime and the snpFuncionario cursor
' must already hold the current person, year, regime and financial rows.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrComprovante
    Inherits SUControlador
    Private dadosSelecaoFuncionario As Seleciona = New Seleciona()
    Friend locNmArquivo As String = ""
    Friend locNmDir As String = ""
    Private LocMascara As String = ""
    Private LocEmpresa As New VB6FixedString(133)
    Private locEndereco As New VB6FixedString(133)
    Private LocCidade As New VB6FixedString(133)
    Private LocNrInscricao As String = ""
    Private locStringCGC As String = ""
    ''' <summary>
    ''' Shared line buffer: supMontaLinha writes fields into it at fixed columns, and
    ''' ImprimeGravaLinha emits it.
    ''' </summary>
    Private locLinha As String = ""
    Private locResponsavel As New VB6FixedString(40)
    Private LocInTransfer As New VB6FixedString(1)
    Private locSQL As String = ""
    Private locTpCategoria As String = ""
    Private locdstexto As String = ""
    Private locSqlCadastro As String = ""
    Private locVerbaFolha As String = ""
    Private locVerbaDecimo As String = ""
    Private LocCGC As String = ""
    Private locCPF As String = ""
    Private locRegistro As String = ""
    Private locDados As String = ""
    Private locAviso As String = ""
    Private locNmDiretorio As String = ""
    Private locTxtNomeArq As String = ""
    Private locdsTopico47 As String = ""
    Private locdsTopico4x As String = ""
    Private locdsTopico61 As String = ""
    Private locdsTopico6x As String = ""
    Private locdsbeneficiario As String = ""
    Private locNaturezaRendimento As String = ""

    Private locnmIndicadorFuncionalFuncionario As String = ""
    Private LocDtInicioT As String = ""
    Private LocDtFimT As String = ""
    Private LocMatriculasTitular As String = ""
    ''' <summary>
    ''' Carries a topic description into TiraEnter, which takes no arguments, and is read back
    ''' afterwards.
    ''' </summary>
    Private LocEnter As String = ""

    ''' <summary>
    ''' Period rule for health plan sums: "M" keeps rows whose dtMesAno falls in the base year, "C"
    ''' keeps rows from December of the previous year through November of the base year, and any
    ''' other value adds no date filter.
    ''' </summary>
    Private locTipoRegime As String = ""
    Private resultTopico As String = ""
    Private descricaoSubTopico As String = ""
    Private cpfCnpjFontePagadora As String = ""
    ''' <summary>
    ''' Dashes that underline a topic header, three longer than its description to cover the "N. "
    ''' prefix.
    ''' </summary>
    Private locStringTraco As String = ""

    ''' <summary>
    ''' Sums vlDirfAcerto over every adjustment row matching the six keys. It returns -1 when no row
    ''' matches, so callers can tell "no adjustment" from a sum of zero. Example: rows of 10.50 and
    ''' -2.50 return 8.00.
    ''' </summary>
    Private Function buscaAcerto(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal parCdBeneficiario As Short, ByVal parTopico As Short, ByVal parSubTopico As Short, ByVal parMes As Short) As Double

        buscaAcerto = 0
        ' Disables any active error handler, so a failing filter or open raises to the caller.
        On Error GoTo 0

        snpFilterAcerto.Filter = "cdMatricula =" & parcdMatricula & " and sqContrato = " & parsqContrato & " and cdBeneficiario = " & parCdBeneficiario & " and cdMes = " & parMes & " and cdTopico = " & parTopico & " and cdSubTopico = " & parSubTopico
        snpAcerto = snpFilterAcerto.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        Dim vlAcerto As Double = 0

        If snpAcerto.EOF Then
            Return -1
        Else
            While Not snpAcerto.EOF
                vlAcerto = vlAcerto + snpAcerto("vlDirfAcerto").Value
                snpAcerto.MoveNext()
            End While

            Return vlAcerto
        End If

    End Function

    ''' <summary>
    ''' Walks the DirfTopico rows of locAnoBase from parTopicoAtual/parSubTopicoAtual to the end. It
    ''' prints topic headers, printable subtopics with their values and per-dependent health plan
    ''' lines, and keeps snpFuncionario moving past rows of topics that are not printed.
    ''' </summary>
    Private Sub Imprime_Topicos_Restantes(ByVal parIDComprovanteRendimento As Integer, ByVal parTopicoAtual As Short, ByVal parSubTopicoAtual As Short, ByVal parMaiorTopico As Short)

        Dim snpTopicos As DAORecordset
        Dim snpOperadora As DAORecordset
        Dim snpDependente As DAORecordset
        Dim cpValorString As String = ""
        Dim cpDescricaoGrau As String = ""

        glbSQL = "SELECT * FROM DirfTopico "
        glbSQL = glbSQL + " WHERE dtAnoBase = " & locAnoBase
        ' Only the topic is bounded in SQL; the loop below skips earlier subtopics within the
        ' starting topic.
        glbSQL = glbSQL + " AND   cdTopico >= " & parTopicoAtual

        ' On failure the mouse pointer is restored and nothing is printed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.snpFireHoseReadOnly, glbPlataforma, snpTopicos) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        snpTopicos.MoveFirst()
        LocSeq = 0

        While Not snpTopicos.EOF
            ' Topic and subtopic are joined as digits before comparing. Example: a start of 3/2
            ' gives 32, so row 3/1 (31) is skipped and row 3/4 (34) is kept.
            If Val(snpTopicos("cdTopico").Value & snpTopicos("cdSubTopico").Value) < Val(parTopicoAtual & parSubTopicoAtual) Then
                GoTo proximotopico
            End If
            ' Within topic 6, LocSeq restarts at the header (6 and 0 give 60) and counts each
            ' later subtopic row.
            If snpTopicos("cdTopico").Value = 6 Then
                If Val(snpTopicos("cdTopico").Value & snpTopicos("cdSubTopico").Value) = 60 Then
                    LocSeq = 0
                Else
                    LocSeq = LocSeq + 1
                End If
            End If
            ' Subtopic 0 is a topic header. It prints a blank line, the "N. " number, the
            ' description cut to 113 characters, the "VALORES EM REAIS" column title at column
            ' 117, and then dashes under both.
            If snpTopicos("cdSubTopico").Value = 0 Then
                ImprimeGravaLinha(" ", "")
                supMontaLinha(locLinha, Format6(snpTopicos("cdTopico").Value, "#", 0, 0) & ". ", 3, "E", 1)
                LocEnter = Trim(snpTopicos("DsTopico").Value)
                TiraEnter()
                supMontaLinha(locLinha, Mid(LocEnter, 1, 113), 113, "E", 4)
                supMontaLinha(locLinha, "VALORES EM REAIS", 16, "E", 117)
                ImprimeGravaLinha(locLinha, "")
                locStringTraco = String6(Len6(snpTopicos("DsTopico").Value) + 3, "-")
                supMontaLinha(locLinha, locStringTraco, 116, "E", 1)
                supMontaLinha(locLinha, "----------------", 16, "E", 117)
                ImprimeGravaLinha(locLinha, "")
                ' Records the header with the same "N. description" text and column title as the
                ' printed line.
                GeraComprovateRendimentoTopicos(parIDComprovanteRendimento, snpTopicos("cdTopico").Value, snpTopicos("cdTopico").Value & ". " & Trim(snpTopicos("DsTopico").Value), "Valores em Reais", "", "", "")
            Else
                ' Only subtopics flagged "S" print a line; others fall to the branch that advances
                ' snpFuncionario.
                If snpTopicos("inImpressao").Value = "S" Then
                    supMontaLinha(locLinha, Format6(snpTopicos("cdSubTopico").Value, "00", 0, 0) & "-", 3, "E", 1)
                    LocEnter = Trim(snpTopicos("DsTopico").Value)
                    TiraEnter()
                    supMontaLinha(locLinha, Mid(Trim(LocEnter), 1, 113), 113, "E", 4)

                    ' The third-party option takes its total from BuscaTotalTerceiros. Otherwise a
                    ' subtopic tied to an operator is summed from health plan charges, and any
                    ' other subtopic goes through BuscaTotal.
                    If chkTerceiros.Value Then
                        BuscaTotalTerceiros(snpTopicos("cdTopico").Value, snpTopicos("cdSubTopico").Value)
                    Else
                        If snpTopicos("cdOperadora").Value > 0 Then
                            ' Total charges (employee, enrolment, expense and INSS) of every
                            ' dependent of this person under the topic's operator.
                            glbSQL = "SELECT SUM(vlFuncionario)+SUM(vlInscricao)+SUM(vlDespesa) + Sum (VlINSS) vlTodos FROM FichaFinanceiraPlanoSaudeBenef FFPS"
                            glbSQL = glbSQL + " INNER JOIN planobeneficiariodep pbd ON (pbd.CDMATRICULA = FFPS.cdmatricula and pbd.sqcontrato = ffps.sqcontrato and pbd.cdOperadora = ffps.cdOperadora AND pbd.nrDependente = ffps.nrDependente )"
                            glbSQL = glbSQL & " WHERE pbd.cdpessoa = " & glfCdPessoa

                            glbSQL &= " and ffps.cdOperadora = " & snpTopicos("cdOperadora").Value

                            If locTipoRegime = "M" Then
                                glbSQL = glbSQL & " AND Year(dtMesAno) = " & locAnoBase
                            ElseIf locTipoRegime = "C" Then
                                ' Example with locAnoBase 2020 and regime "C": the bounds come
                                ' from "01/12/2019" and "01/11/2020" reformatted as MM/DD/YYYY
                                ' inside # date delimiters.
                                glbSQL = glbSQL + " AND dtMesAno >= #" & Format6("01/12/" & locAnoBase - 1, "MM/DD/YYYY", 0, 0) & "#"
                                glbSQL = glbSQL + " AND dtMesAno <= #" & Format6("01/11/" & locAnoBase, "MM/DD/YYYY", 0, 0) & "#"
                            End If
                            ' Keeps only plan enrolments active at some point in the base year:
                            ' ended in or after it, or open-ended, and included no later than it.
                            glbSQL = glbSQL & " and ((year(pbd.dtFim) >= " & locAnoBase & " or pbd.dtFim is null ) and year(pbd.dtInclusao) <= " & locAnoBase & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpFireHoseReadOnly, glbPlataforma, snpOperadora) Then Exit Sub
                            If Not snpOperadora.EOF Then
                                ' A null sum means no charges, so the whole subtopic, its line and
                                ' its dependents are skipped.
                                If IsNull(snpOperadora("vlTodos").Value) Then GoTo proximotopico
                                locValor = snpOperadora("vlTodos").Value
                            End If
                            snpOperadora.Close()
                        Else
                            Dim cdOperadora As Short

                            If Not IsNull(snpTopicos("cdOperadora").Value) Then
                                cdOperadora = snpTopicos("cdOperadora").Value
                            End If
                            ' Starts at zero so the line shows 0.00 when snpFuncionario is already
                            ' exhausted and BuscaTotal is not called.
                            locValor = 0

                            If Not snpFuncionario.EOF Then
                                BuscaTotal(snpTopicos("cdTopico").Value, snpTopicos("cdSubTopico").Value)
                            End If
                        End If
                    End If

                    ' The value is right-aligned in 16 characters at column 117, under the
                    ' header's column title.
                    supMontaLinha(locLinha, Format6(locValor, "#,###,###,##0.00", 0, 0), 16, "D", 117)
                    cpValorString = Format6(locValor, "#,###,###,##0.00", 0, 0)
                    If locAnoBase >= 2016 And ((snpTopicos("cdTopico").Value = 3 And snpTopicos("cdSubTopico").Value = 4) Or (snpTopicos("cdTopico").Value = 5 And snpTopicos("cdSubTopico").Value = 9)) And locValor > 0 Then
                        ImprimeGravaLinha(locLinha, "")
                    Else
                        ImprimeGravaLinha(locLinha, "")
                    End If

                    ' Records the subtopic with the same formatted value that was printed.
                    GeraComprovateRendimentoSubTopicos(parIDComprovanteRendimento, snpTopicos("cdTopico").Value, snpTopicos("cdSubTopico").Value, snpTopicos("cdSubTopico").Value & ". " & Trim(snpTopicos("DsTopico").Value), cpValorString, "", "", "")

                    ' When third parties are not selected, an operator subtopic is followed by one
                    ' line per dependent with charges in the same period.
                    If chkTerceiros.Value = 0 Then
                        If snpTopicos("cdOperadora").Value > 0 Then
                            glbSQL = "SELECT distinct ffps.nrdependente  FROM FichaFinanceiraPlanoSaudeBenef FFPS "
                            glbSQL = glbSQL + " INNER JOIN planobeneficiariodep pbd ON (pbd.CDMATRICULA = FFPS.cdmatricula and pbd.sqcontrato = ffps.sqcontrato and pbd.cdOperadora = ffps.cdOperadora AND pbd.nrDependente = ffps.nrDependente )"
                            glbSQL = glbSQL & " WHERE pbd.cdpessoa = " & glfCdPessoa
                            If locTipoRegime = "M" Then
                                glbSQL = glbSQL & " AND Year(dtMesAno) = " & locAnoBase
                            ElseIf locTipoRegime = "C" Then
                                glbSQL = glbSQL + " AND dtMesAno >= #" & Format6("01/12/" & locAnoBase - 1, "MM/DD/YYYY", 0, 0) & "#"
                                glbSQL = glbSQL + " AND dtMesAno <= #" & Format6("01/11/" & locAnoBase, "MM/DD/YYYY", 0, 0) & "#"
                            End If
                            glbSQL &= " And ffps.cdOperadora = " & snpTopicos("cdOperadora").Value
                            glbSQL = glbSQL & " and ((year(pbd.dtFim) >= " & locAnoBase & " or pbd.dtFim is null ) and year(pbd.dtInclusao) <= " & locAnoBase & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.snpFireHoseReadOnly, glbPlataforma, snpDependente) Then Exit Sub

                            While Not snpDependente.EOF
                                cpDescricaoGrau = ""
                                glbSQL = "Select pessoa.nmPessoa, planobeneficiariodep.cdGrauParentesco "
                                glbSQL = glbSQL & " From planobeneficiariodep, Pessoa"
                                glbSQL = glbSQL & " Where planobeneficiariodep.cdOperadora = " & Val(snpTopicos("cdOperadora").Value)
                                glbSQL = glbSQL & " and  planobeneficiariodep.cdpessoa = " & glfCdPessoa
                                ' A cdpessoadep of 0 stands for the holder, so the holder's own
                                ' name is used.
                                glbSQL = glbSQL & " and pessoa.cdpessoa  = case when planobeneficiariodep.cdpessoadep = 0 then planobeneficiariodep.cdpessoa else planobeneficiariodep.cdpessoadep end"
                                glbSQL = glbSQL & " AND planobeneficiariodep.nrDependente = " & Val(snpDependente("nrDependente").Value)
                                glbSQL = glbSQL & " and ((year(planobeneficiariodep.dtFim) >= " & locAnoBase & " or planobeneficiariodep.dtFim is null ) and year(planobeneficiariodep.dtInclusao) <= " & locAnoBase & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpFireHoseReadOnly, glbPlataforma) Then
                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If
                                If Not glbSnapShot.EOF Then
                                    cpDescricaoGrau = BuscaDescricao("GrauDependencia", glbSnapShot("cdGrauParentesco").Value, "cdGrauDependencia", "dsGrauDependencia", "")
                                    ' Name and relationship go at column 4, cut to 80 characters;
                                    ' an empty relationship description is shown as "Titular".
                                    supMontaLinha(locLinha, Mid(Trim(glbSnapShot("NmPessoa").Value) & Space(2) & "(" & If(cpDescricaoGrau = "", "Titular", cpDescricaoGrau) & ")", 1, 80), 80, "E", 4)
                                End If
                                glbSnapShot.Close()

                                ' Same charge sum as the subtopic total, narrowed to one dependent
                                ' number.
                                glbSQL = "SELECT SUM(vlFuncionario)+SUM(vlInscricao)+SUM(vlDespesa) + Sum (VlINSS) vlDependente FROM FichaFinanceiraPlanoSaudeBenef FFPS"
                                glbSQL = glbSQL + " INNER JOIN planobeneficiariodep pbd ON (pbd.CDMATRICULA = FFPS.cdmatricula and pbd.sqcontrato = ffps.sqcontrato and pbd.cdOperadora = ffps.cdOperadora AND pbd.nrDependente = ffps.nrDependente )"
                                glbSQL = glbSQL & " WHERE pbd.cdpessoa = " & glfCdPessoa


                                If locTipoRegime = "M" Then
                                    glbSQL = glbSQL & " AND Year(dtMesAno) = " & locAnoBase
                                ElseIf locTipoRegime = "C" Then
                                    glbSQL = glbSQL + " AND dtMesAno >= #" & Format6("01/12/" & locAnoBase - 1, "MM/DD/YYYY", 0, 0) & "#"
                                    glbSQL = glbSQL + " AND dtMesAno <= #" & Format6("01/11/" & locAnoBase, "MM/DD/YYYY", 0, 0) & "#"
                                End If
                                glbSQL = glbSQL + " AND ffps.nrDependente = " & Val(snpDependente("nrDependente").Value)
                                glbSQL &= " And ffps.cdOperadora = " & snpTopicos("cdOperadora").Value
                                glbSQL = glbSQL & " and ((year(pbd.dtFim) >= " & locAnoBase & " or pbd.dtFim is null ) and year(pbd.dtInclusao) <= " & locAnoBase & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpFireHoseReadOnly, glbPlataforma) Then Exit Sub
                                If Not glbSnapShot.EOF Then
                                    ' A null sum leaves the dependent loop and moves to the next
                                    ' topic.
                                    If IsNull(glbSnapShot("vlDependente").Value) Then GoTo proximotopico
                                    ' Dependents with a zero total are not printed, but dependent
                                    ' 0 (the holder) still prints at 0.00.
                                    If glbSnapShot("vlDependente").Value = 0 And Val(snpDependente("nrDependente").Value) > 0 Then
                                        GoTo proximo
                                    End If
                                    locValor = glbSnapShot("vlDependente").Value
                                End If
                                glbSnapShot.Close()
                                cpValorString = Format6(locValor, "#,###,###,##0.00", 0, 0)
                                ' The item description is locLinha as built so far, which holds
                                ' the name and relationship text.
                                GeraComprovateRendimentoSubTopicosItem(parIDComprovanteRendimento, snpTopicos("cdTopico").Value, snpTopicos("cdSubTopico").Value, locLinha, cpValorString, "", "", "")

                                ' Dependent amounts go at column 100, left of the subtopic total
                                ' column.
                                supMontaLinha(locLinha, cpValorString, 16, "D", 100)
                                ImprimeGravaLinha(locLinha, "")
proximo:
                                snpDependente.MoveNext()
                            End While
                            snpDependente.Close()
                        End If
                    End If
                Else
                    ' For subtopics not flagged "S", snpFuncionario is moved past this person's
                    ' rows for the current position, so later BuscaTotal calls start at the right
                    ' row.
                    If Not snpFuncionario.EOF Then
                        If chkTerceiros.Value = 0 Then
                            ' And binds tighter than Or. The loop runs while the row is the same
                            ' topic with a subtopic at or below the current one, or an earlier
                            ' topic with a higher subtopic, and in both cases the row belongs to
                            ' glfCdPessoa.
                            While (snpTopicos("cdTopico").Value = snpFuncionario("cdTopico").Value And snpTopicos("cdSubTopico").Value >= snpFuncionario("cdSubTopico").Value Or
                                snpTopicos("cdTopico").Value > snpFuncionario("cdTopico").Value And snpTopicos("cdSubTopico").Value < snpFuncionario("cdSubTopico").Value) _
                                And glfCdPessoa = snpFuncionario("cdPessoa").Value

                                snpFuncionario.MoveNext()
                                If snpFuncionario.EOF Then Exit While
                                subAtualizaPercentual()
                            End While
                        End If
                    End If
                End If
            End If
' Reached by normal flow and by the skips above; it advances and inserts LinhasBrancoComprov blank
' lines before each new topic header.
proximotopico:
            snpTopicos.MoveNext()
            If Not snpTopicos.EOF Then
                If snpTopicos("cdSubTopico").Value = 0 Then
                    For x = 1 To LinhasBrancoComprov
                        ImprimeGravaLinha(" ", "")
                    Next
                End If
            End If
        End While

    End Sub

    ''' <summary>
    ''' Updates the progress panel with the share of snpFuncionario already read and the current
    ''' registration number.
    ''' </summary>
    Private Sub subAtualizaPercentual()
        LocContador1 = snpFuncionario.AbsolutePosition
        ' Example: AbsolutePosition 50 with RecordCount 200 gives 25.
        glbItemSelect = LocContador1 * 100 / snpFuncionario.RecordCount
        locAviso = "Aguarde... Processando. " & snpFuncionario("cdMatricula").Value
        pnlProcesso.Caption = locAviso
        pnlProcesso.Refresh()
        pnlProgresso.FloodPercent = glbItemSelect
    End Sub

    ''' <summary>
    ''' Passes the owning form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
