' Loads a person's prior service-time history into the screen's row arrays and grid, and lets the
' matricula and contract fields be hidden. The history query runs first. If it finds nothing, one
' history row is created from each contract-history row of the person, and the query is run again.
' Each returned row is copied into LocHistoricoTempoServico, and when cboNatureza is on index 1 it
' is enriched with flags read from the contract table. A subset of the fields is also copied into
' ArrayHistoricoAnterior, and the grid row count is then set from the array size before
' subIncluiNovaLinha is called.
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports GP.Comum
Imports SULibrary

Partial Public Class clrTempoAnterior
    Inherits SUControlador

    ''' <summary>
    ''' Uses the globals glbCdPessoa, glbCdMatricula and glbSqContrato to pick the data. cboNatureza
    ''' index 0 lists all of the person's times, while other indexes tie the contract join to the
    ''' current matricula and contract. The method fills LocHistoricoTempoServico and
    ''' ArrayHistoricoAnterior, both indexed from 1, and sizes trgTempoServico from them.
    ''' </summary>
    Private Sub subMostraHistoricoTempoServico()

        Dim snpHistTempoServico As VBLibrary.DAORecordset
        Dim intStatus As Short

        ' Both arrays are reset to a single unused slot, so an early exit or an empty result
        ' leaves UBound at 0 and any earlier rows are dropped.
        ReDim LocHistoricoTempoServico(0)
        ReDim ArrayHistoricoAnterior(0)

' Jump target for a second pass, which is reached after rows were inserted because the first query
' came back empty.
entra:  'INS-129 - Tipo Tempo
        glbSQL = "          SELECT "
        ' DISTINCT is added only in the all-times mode (index 0), where the contract join is not
        ' narrowed to one matricula and contract.
        If Me.cboNatureza.ListIndex = 0 Then glbSQL = glbSQL & " DISTINCT "
        glbSQL = glbSQL & " HistoricoTempoServico.* "

        glbSQL = glbSQL & "      , AGNOCIVO.dsAgenteNocivo "
        glbSQL = glbSQL & "      , VINCEMP.DsVinculoEmpregaticio "
        glbSQL = glbSQL & "      , TIPEMP.DsTipoEmpresa"
        glbSQL = glbSQL & "      , HistoricoTempoServico.tpMovimento "
        glbSQL = glbSQL & "      , HISTSERVCONTR.inSituacao"

        glbSQL = glbSQL & "   FROM HistoricoTempoServico "
        glbSQL = glbSQL & " LEFT JOIN  AGENTENOCIVO AGNOCIVO ON AGNOCIVO.cdAgenteNocivo = HistoricoTempoServico.cdAgenteNocivo"
        glbSQL = glbSQL & " LEFT JOIN  VINCULOEMPREGATICIO VINCEMP ON VINCEMP.CdVinculoEmpregaticio = HistoricoTempoServico.CdVinculoEmpregaticio"
        glbSQL = glbSQL & " LEFT JOIN  TIPOEMPRESA TIPEMP ON TIPEMP.CdTipoEmpresa = HistoricoTempoServico.CdTipoEmpresa "
        ' The contract join matches on sequence, person and start date together, so a person with
        ' several histories does not get each history row repeated once per contract row.
        glbSQL = glbSQL & " LEFT JOIN  HISTORICOTEMPOSERVICOCONTR HISTSERVCONTR ON HISTSERVCONTR.nrSequencia = HistoricoTempoServico.nrSequencia "
        'Alteração #132 - justificativa(corrigido problema quando pessoa possui mais de 1 historico mostrando varios tempo anterior)
        glbSQL = glbSQL & "                                                    AND HISTSERVCONTR.CdPessoa =  HistoricoTempoServico.cdPessoa      "
        glbSQL = glbSQL & "                                                    AND HISTSERVCONTR.DtDe = HistoricoTempoServico.dtDe             "

        'INS-130-PROTEGENDO MATRICULA - INICIO
        'Se estiver visualizando contrato vigente, filtra a sequencia, senão exibe todas
        If cboNatureza.ListIndex <> 0 Then
            ' These conditions sit in the LEFT JOIN's ON clause, not in WHERE. History rows for
            ' other contracts are still returned, but their contract columns such as inSituacao
            ' come back null, which later becomes "0".
            glbSQL = glbSQL & "                                                    AND HISTSERVCONTR.cdmatricula = " & glbCdMatricula
            glbSQL = glbSQL & "                                                    AND HISTSERVCONTR.sqcontrato = " & glbSqContrato
        End If
        'INS-130-PROTEGENDO MATRICULA - FIM

        glbSQL = glbSQL & "  WHERE HistoricoTempoServico.cdPessoa = " & glbCdPessoa
        ' Rows are ordered by start date and then by sequence, which fixes the order of the array
        ' and grid rows.
        glbSQL = glbSQL & "  ORDER BY HistoricoTempoServico.dtDe, HistoricoTempoServico.nrSequencia"
        ' If the recordset cannot be created, the method leaves at once, with the arrays holding
        ' only slot 0 and the grid untouched.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.glbEstadoRecordSet, glbPlataforma, snpHistTempoServico) Then Exit Sub

        If snpHistTempoServico.EOF Then
            ' inserindo registro no Histórico de tempo de serviço

            glbSQL = "Select * from HistoricoTempoServicoContr "
            ' When there is no history yet, the person's contract-history rows serve as the source
            ' for building it.
            glbSQL = glbSQL & " where HistoricoTempoServicoContr.cdPessoa = " & glbCdPessoa
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.glbEstadoRecordSet, glbPlataforma, snpHistTempoServico) Then Exit Sub
            ' With no contract rows either, control jumps past the insert loop. EOF is still true
            ' there, so the fill is skipped and the grid gets 0 rows.
            If snpHistTempoServico.EOF = True Then GoTo pula
            While snpHistTempoServico.EOF = False
                ' Each contract row produces one history row that keeps only its dates and
                ' movement type. Company and role are blanks, codes are 0, sequence is 1 and all
                ' four indicator flags are 'N'.
                glbSQL = "INSERT INTO HISTORICOTEMPOSERVICO ( "
                glbSQL = glbSQL & "CdTipoEmpresa,"
                glbSQL = glbSQL & "nmCargo,"
                glbSQL = glbSQL & "nmEmpresa,"
                glbSQL = glbSQL & "nrSequencia,"
                glbSQL = glbSQL & "cdPessoa,"
                glbSQL = glbSQL & "dtDe,"
                glbSQL = glbSQL & "dtAte,"
                glbSQL = glbSQL & "cdMatricula,"
                glbSQL = glbSQL & "sqContrato,"
                glbSQL = glbSQL & "CdVinculoEmpregaticio,"
                glbSQL = glbSQL & "cdAgenteNocivo,"
                glbSQL = glbSQL & " nrDias,"
                glbSQL = glbSQL & " inMagisterio,"
                glbSQL = glbSQL & " inSalaAula,"
                glbSQL = glbSQL & " inRegimeINSS,"
                glbSQL = glbSQL & " inServicoPublico,"
                glbSQL = glbSQL & " tpMovimento)"
                glbSQL = glbSQL & "Values ("
                glbSQL = glbSQL & "0"
                glbSQL = glbSQL & ", ' '"
                glbSQL = glbSQL & ", ' '"
                glbSQL = glbSQL & ", 1  "
                glbSQL = glbSQL & ", " & glbCdPessoa
                ' Dates are written month-first between # signs, as date literals in the SQL text.
                glbSQL = glbSQL & ",#" & VBLibrary.VB6Methods.Format6(snpHistTempoServico("dtDe").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ",#" & VBLibrary.VB6Methods.Format6(snpHistTempoServico("dtAte").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 0"

                ' The day count is inclusive of both ends. For example, dtDe 01/01/2020 and dtAte
                ' 01/31/2020 give a DateDiff of 30, plus 1, so 31 days.
                glbSQL = glbSQL & ",  " & VBLibrary.VB6VariantMethods.DateDiff6("d", snpHistTempoServico("dtDe").Value, snpHistTempoServico("dtAte").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                glbSQL = glbSQL & ", 'N'"
                glbSQL = glbSQL & ", 'N'"
                glbSQL = glbSQL & ", 'N'"
                glbSQL = glbSQL & ", 'N'"
                ' Val turns the movement type into a number, so a null or non-numeric value is
                ' written as 0.
                glbSQL = glbSQL & ", " & Val(snpHistTempoServico("tpMovimento").Value)
                glbSQL = glbSQL & ") "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.glbEstadoSomenteParaInserir, glbPlataforma, snpHistTempoServico) Then Exit Sub
                snpHistTempoServico.MoveNext()
            End While
            snpHistTempoServico.Close()
            ' After the inserts, the history query is rebuilt and run again from the label, so the
            ' new rows come back through the normal read path below.
            GoTo entra
        End If
        ' intStatus stays 0 from here on. With it at 0, the "Sem" branch below is skipped, and Not
        ' intStatus (a bitwise complement of 0, giving -1) is True, so the detail fields are
        ' filled.
        intStatus = 0
pula:
        If snpHistTempoServico.EOF = False Then
            ' The arrays are sized to RecordCount, which gives indexes 0 to RecordCount. Slot 0
            ' stays unused and the loop fills 1 to RecordCount, one slot per row in query order.
            ReDim LocHistoricoTempoServico(snpHistTempoServico.RecordCount)
            ReDim ArrayHistoricoAnterior(snpHistTempoServico.RecordCount)
            For locContador = 1 To snpHistTempoServico.RecordCount
                ' A start date of 01/01/1900 marks a row without real dates. campo1 and campo2
                ' keep their default values, and the contract lookup below checks campo1 = "".
                If snpHistTempoServico("dtDe").Value <> "01/01/1900" Then
                    LocHistoricoTempoServico(locContador).campo1 = snpHistTempoServico("dtDe").Value
                    LocHistoricoTempoServico(locContador).campo2 = snpHistTempoServico("dtAte").Value
                End If
                'Ajuste para duração do vinculo 
                LocHistoricoTempoServico(locContador).campo3 = TrataNulo(snpHistTempoServico("NrDias").Value, "V")
                LocHistoricoTempoServico(locContador).campo4 = snpHistTempoServico("cdMatricula").Value
                LocHistoricoTempoServico(locContador).campo5 = snpHistTempoServico("sqContrato").Value
                LocHistoricoTempoServico(locContador).campo24 = If(IsNull(snpHistTempoServico("InImprimeSeparado").Value), "", snpHistTempoServico("InImprimeSeparado").Value)

                'Se a consulta é por matricula
                If cboNatureza.ListIndex = 1 And intStatus Then
                    LocHistoricoTempoServico(locContador).campo6 = "Sem"
                    LocHistoricoTempoServico(locContador).campo7 = "Sem"
                    LocHistoricoTempoServico(locContador).campo8 = "Sem"
                    LocHistoricoTempoServico(locContador).campo9 = "Sem"
                    LocHistoricoTempoServico(locContador).campo10 = "Sem"
                    LocHistoricoTempoServico(locContador).campo17 = "Sem"
                    LocHistoricoTempoServico(locContador).campo18 = "Sem"
                Else
                    'Se a consulta for todos os tempos
                    If Not intStatus Then
                        LocHistoricoTempoServico(locContador).campo6 = snpHistTempoServico("cdVinculoEmpregaticio").Value
                        'Alteração #77 - justificativa(Estava exibindo 0 - muito estranho, porem na consulta por matuicular estava normal)
                        LocHistoricoTempoServico(locContador).campo7 = If(IsNull(snpHistTempoServico("cdAgenteNocivo").Value), "", snpHistTempoServico("cdAgenteNocivo").Value)
                        LocHistoricoTempoServico(locContador).campo8 = If(IsNull(snpHistTempoServico("NmEmpresa").Value), " ", snpHistTempoServico("NmEmpresa").Value)
                        LocHistoricoTempoServico(locContador).campo9 = If(IsNull(snpHistTempoServico("nmCargo").Value), " ", snpHistTempoServico("nmCargo").Value)
                        LocHistoricoTempoServico(locContador).campo10 = If(IsNull(snpHistTempoServico("cdTipoEmpresa").Value), " ", snpHistTempoServico("cdTipoEmpresa").Value)
                        ' campo11 holds the company-type description, looked up separately by the
                        ' code in campo10. A null code was turned into a single space first.
                        LocHistoricoTempoServico(locContador).campo11 = BuscaDescricao("TipoEmpresa", LocHistoricoTempoServico(locContador).campo10, "cdTipoEmpresa", "dsTipoEmpresa", "")
                        LocHistoricoTempoServico(locContador).campo15 = snpHistTempoServico("nrSequencia").Value
                        LocHistoricoTempoServico(locContador).campo17 = If(IsNull(snpHistTempoServico("tpInscricao").Value), "", snpHistTempoServico("tpInscricao").Value)
                        LocHistoricoTempoServico(locContador).campo18 = If(IsNull(snpHistTempoServico("nrInscricao").Value), "", snpHistTempoServico("nrInscricao").Value)
                        ' The inscription type code picks the document format: "1" becomes CNPJ,
                        ' "2" becomes CPF, and anything else, including an empty value, becomes
                        ' CEI. A null inscription number is passed on as 0.
                        If Me.LocHistoricoTempoServico(locContador).campo17 = "1" Then
                            LocHistoricoTempoServico(locContador).campo17 = "CNPJ"
                            LocHistoricoTempoServico(locContador).campo18 = funFormataCPFCNPJCEI("CNPJ", If(IsNull(snpHistTempoServico("nrInscricao").Value), 0, snpHistTempoServico("nrInscricao").Value))
                        ElseIf Me.LocHistoricoTempoServico(locContador).campo17 = "2" Then
                            LocHistoricoTempoServico(locContador).campo17 = "CPF"
                            LocHistoricoTempoServico(locContador).campo18 = funFormataCPFCNPJCEI("CPF", If(IsNull(snpHistTempoServico("nrInscricao").Value), 0, snpHistTempoServico("nrInscricao").Value))
                        Else
                            LocHistoricoTempoServico(locContador).campo17 = "CEI"
                            LocHistoricoTempoServico(locContador).campo18 = funFormataCPFCNPJCEI("CEI", If(IsNull(snpHistTempoServico("nrInscricao").Value), 0, snpHistTempoServico("nrInscricao").Value))
                        End If
                        ' The four indicator flags default to "N" when null, matching the 'N'
                        ' values used when rows are generated above.
                        LocHistoricoTempoServico(locContador).campo20 = If(IsNull(snpHistTempoServico("inMagisterio").Value), "N", snpHistTempoServico("inMagisterio").Value)

                        LocHistoricoTempoServico(locContador).campo21 = If(IsNull(snpHistTempoServico("inSalaAula").Value), "N", snpHistTempoServico("inSalaAula").Value)
                        LocHistoricoTempoServico(locContador).campo22 = If(IsNull(snpHistTempoServico("inregimeinss").Value), "N", snpHistTempoServico("inregimeinss").Value)
                        LocHistoricoTempoServico(locContador).campo23 = If(IsNull(snpHistTempoServico("inServicoPublico").Value), "N", snpHistTempoServico("inServicoPublico").Value)
                        ' The agent description is copied only when an agent code is present, and
                        ' the employment-link and company-type descriptions only when their codes
                        ' are non-zero. Otherwise those fields keep their defaults.
                        If LocHistoricoTempoServico(locContador).campo7 <> "" Then
                            LocHistoricoTempoServico(locContador).campo25 = snpHistTempoServico("dsAgenteNocivo").Value
                        End If
                        If snpHistTempoServico("cdVinculoEmpregaticio").Value <> 0 Then
                            LocHistoricoTempoServico(locContador).campo27 = snpHistTempoServico("DsVinculoEmpregaticio").Value
                        End If
                        If snpHistTempoServico("cdTipoEmpresa").Value <> 0 Then
                            LocHistoricoTempoServico(locContador).campo28 = snpHistTempoServico("DsTipoEmpresa").Value
                        End If
                        ' The "###" mask formats the movement type as a plain number without
                        ' padding.
                        LocHistoricoTempoServico(locContador).campo29 = VBLibrary.VB6Methods.Format6(snpHistTempoServico("tpMovimento").Value, "###", 0, 0)
                        ' Situation comes from the left-joined contract table and defaults to "0"
                        ' when no contract row matched.
                        LocHistoricoTempoServico(locContador).campo30 = If(IsNull(snpHistTempoServico("INSITUACAO").Value), "0", snpHistTempoServico("INSITUACAO").Value)
                    End If
                End If
                '------------------------------------------------------------------------------
                '------------------------------------------------------------------------------
                ' Buscando dados que não se repetem. Inf Adicionais
                '------------------------------------------------------------------------------
                If Me.cboNatureza.ListIndex = 1 Then

                    ' In index-1 mode, each history row gets its own lookup in the contract table
                    ' by person, current matricula and contract, start date and sequence. The
                    ' results are read from glbSnapShot, since no recordset variable is passed.
                    glbSQL = "Select * from HistoricoTempoServicoContr "
                    glbSQL = glbSQL & " where HistoricoTempoServicoContr.cdPessoa = " & glbCdPessoa
                    glbSQL = glbSQL & " and HistoricoTempoServicoContr.cdMatricula =" & glbCdMatricula
                    glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & glbSqContrato
                    glbSQL = glbSQL & " and HistoricoTempoServicoContr.dtDe = #" & VBLibrary.VB6Methods.Format6(snpHistTempoServico("dtDe").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and HistoricoTempoServicoContr.nrSequencia =" & snpHistTempoServico("nrSequencia").Value
                    ' When the row has no real dates (campo1 empty), the day count is added as a
                    ' further condition to tell such rows apart.
                    If LocHistoricoTempoServico(locContador).campo1 = "" Then
                        glbSQL = glbSQL & " and HistoricoTempoServicoContr.nrDias =" & snpHistTempoServico("NrDias").Value
                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.glbEstadoRecordSet, glbPlataforma) Then Exit Sub

                    ' If no contract row is found, the range, service-time and removal flags are
                    ' set to "0" and the actuarial flag to "False", instead of being left unset.
                    If glbSnapShot.EOF = True Then
                        ' quando o tempo de serviço que a pessoa tem, for de contratos anteriores ao sistema, não preencher
                        ' aparecendo em branco na grade
                        LocHistoricoTempoServico(locContador).campo12 = "0"
                        LocHistoricoTempoServico(locContador).campo13 = "0"
                        LocHistoricoTempoServico(locContador).campo26 = "0"

                        LocHistoricoTempoServico(locContador).campo31 = "False"
                    Else
                        LocHistoricoTempoServico(locContador).campo12 = glbSnapShot("inFaixaTempo").Value.ToString()
                        LocHistoricoTempoServico(locContador).campo13 = glbSnapShot("inTempoServico").Value.ToString()
                        LocHistoricoTempoServico(locContador).campo26 = glbSnapShot("inRemocao").Value.ToString()
                        ' campo15 is overwritten with the contract row's sequence, which equals
                        ' the history sequence used in the filter.
                        LocHistoricoTempoServico(locContador).campo15 = glbSnapShot("nrSequencia").Value
                        LocHistoricoTempoServico(locContador).campo31 = glbSnapShot("inCalculoAtuarial").Value.ToString()
                    End If
                    ' glbSnapShot is closed on every pass, so the next row's lookup starts from a
                    ' fresh recordset.
                    glbSnapShot.Close()
                End If
                ' Only the fields listed here are copied into ArrayHistoricoAnterior. Its
                ' descriptions, names and inscription fields keep their defaults.
                ArrayHistoricoAnterior(locContador).campo1 = LocHistoricoTempoServico(locContador).campo1
                ArrayHistoricoAnterior(locContador).campo2 = LocHistoricoTempoServico(locContador).campo2
                ArrayHistoricoAnterior(locContador).campo3 = LocHistoricoTempoServico(locContador).campo3
                ArrayHistoricoAnterior(locContador).campo4 = LocHistoricoTempoServico(locContador).campo4
                ArrayHistoricoAnterior(locContador).campo5 = LocHistoricoTempoServico(locContador).campo5
                ArrayHistoricoAnterior(locContador).campo6 = LocHistoricoTempoServico(locContador).campo6
                ArrayHistoricoAnterior(locContador).campo7 = LocHistoricoTempoServico(locContador).campo7
                ArrayHistoricoAnterior(locContador).campo12 = LocHistoricoTempoServico(locContador).campo12
                ArrayHistoricoAnterior(locContador).campo13 = LocHistoricoTempoServico(locContador).campo13
                ArrayHistoricoAnterior(locContador).campo26 = LocHistoricoTempoServico(locContador).campo26
                ArrayHistoricoAnterior(locContador).campo20 = LocHistoricoTempoServico(locContador).campo20
                ArrayHistoricoAnterior(locContador).campo21 = LocHistoricoTempoServico(locContador).campo21
                ArrayHistoricoAnterior(locContador).campo22 = LocHistoricoTempoServico(locContador).campo22
                ArrayHistoricoAnterior(locContador).campo23 = LocHistoricoTempoServico(locContador).campo23
                ArrayHistoricoAnterior(locContador).campo31 = LocHistoricoTempoServico(locContador).campo31
                ' The cursor moves once per loop pass, which keeps array index locContador aligned
                ' with the row order.
                snpHistTempoServico.MoveNext()
            Next locContador
        End If
        snpHistTempoServico.Close()
        ' The grid row count equals the array's upper bound, that is, the number of rows read, or
        ' 0 when there were none. subIncluiNovaLinha is called after it.
        trgTempoServico.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocHistoricoTempoServico, 1)
        Call subIncluiNovaLinha()

        ' The empty-history message in index-1 mode comes after the grid has been resized. The
        ' early exit then leaves the admission label unchanged.
        If Me.cboNatureza.ListIndex = 1 And VBLibrary.VB6ArrayMethods.UBound6(LocHistoricoTempoServico, 1) = 0 Then
            supSMsgBox("Não Existe Tempo Anterior para esta Pessoa.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' The admission date is shown only when a matricula is set (a string greater than "") and
        ' the contract number is positive. The label is then disabled, and on desktop its bold
        ' style is removed.
        If glbCdMatricula > "" And glbSqContrato > 0 Then   'INS-115
            lbldtAdmissao.Caption = "Admissão: " & funBuscaDtAdmissao(glbCdMatricula, glbSqContrato)
            If supAmbienteDesktop() Then
                CObj(lbldtAdmissao).FontBold = False
            End If
            lbldtAdmissao.Enabled = False
        End If
    End Sub
    'INS-130-PROTEGENDO MATRICULA - INICIO
    '''''''''''''''''''''''''''''''''''''''''''''''
    '   DESCRIPTION: OCULTA A PROTEÇÃO DE MATRICULA
    '''''''''''''''''''''''''''''''''''''''''''''''

    Private Sub subProtegeMatricula()

        ' Hides and disables the matricula and contract inputs together. Any exception goes to
        ' subTrataErro with the Err object instead of propagating.
        Try
            'Alteração #77 - justificativa (Adicionado campo matricula e sqcontrato) 
            Me.txtCdMatricula.Visible = False
            Me.txtCdMatricula.Enabled = False
            Me.mskSqContrato.Visible = False
            Me.mskSqContrato.Enabled = False
        Catch ex As Exception
            subTrataErro(Err)
        End Try
    End Sub
    'INS-130-PROTEGENDO MATRICULA - FIM

End Class
