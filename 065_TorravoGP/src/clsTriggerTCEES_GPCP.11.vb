' Builds a summarized accounting movement in the table named by LocNomeTabela from the ICMovimento
' rows dated between PDtDe and PDtAte. It picks a transfer pay item, prepares the target table and
' the ICTipo container, and clears earlier rows for the movement date. It then runs one grouped
' query that joins ICMovimento with ICEvento, Verba and ICLotacaoOrganograma, filtered by
' calculation type. For each grouped row it builds an '@'-delimited account key and a debit/credit
' nature, then inserts a new target row or adds the value to a row with the same key. The work is
' passed through the shared glbSQL, glbSnapShot, glbParametro, snpWork1 and locContainerICTipo, so
' zzzCriaTabelaTempMovimento and zzzAbreICTipo must run before the container is read.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP

    ''' <summary>
    ''' The parameters are untyped, so they arrive as Object and are pasted straight into SQL text.
    ''' PtpCalculo picks the pay-item filter, PsqCalculo limits sqHabilitacao (except on reads when
    ''' the type is 3), and the rows written take PDtAte as their dtLancamento.
    ''' </summary>
    Public Sub zzzGeraICMovimentoSintetico(LocNomeTabela, PcdTipoIntegracao, PoptDtCompetencia, _
                                           PDtDe, PDtAte, PsqCalculo, PtpCalculo)
        '   gera movimento atraves da movimentação do GPCP
        Dim LngI As Short
        ' Counts the grouped rows that were inserted or added into the target table.
        Dim LngContaReg As Integer
        Dim ObjWork As VBLibrary.DAORecordset
        Dim ObjwkVerba As VBLibrary.DAORecordset
        Dim sdFile As Short
        Dim strNaturezaConta As String
        Dim strTerminoConta As String
        Dim StrNatureza As String
        Dim StrDescricaoTipoRetencao As String
        Dim strDsConta As String
        Dim strNovaLotacao As String
        Dim sdCodigo As Short
        Dim ArrayVerbas() As String
        Dim intqtdLinha As Short
        Dim ntCategoriaConta As String
        ' Starts as 3239 and is replaced by cdverbaDestino when VerbaVencimentoLiquido maps origin
        ' 3239 for this calculation type. For example, a row with origin 3239 and destination 4000
        ' makes 4000 the item that later filters include or exclude.
        Dim cdVerbaTransferencia As Short
        Dim arrintVerbas As Short()
        Dim clsExtrator As New clsMovimentoContabil

        On Error GoTo zzzGeraICMovimentoSintetico_Error
        cdVerbaTransferencia = 3239
        glbSQL = "Select * from VerbaVencimentoLiquido"
        glbSQL = glbSQL & " where cdVerbaOrigem = " & 3239
        glbSQL = glbSQL & " and tpCalculo = " & PtpCalculo

        ' A mode 2 call without a recordset argument leaves its result in glbSnapShot, which is
        ' read and closed right after; mode 4 is used for DELETE, INSERT and UPDATE statements.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo zzzGeraICMovimentoSintetico_Error
        If Not glbSnapShot.EOF Then
            cdVerbaTransferencia = glbSnapShot("cdverbaDestino").Value
        End If
        glbSnapShot.Close()

        ' Holds the source table name, used to qualify every movement column in the queries below.
        ntCategoriaConta = "ICMovimento"
        zzzCriaTabelaTempMovimento(LocNomeTabela)
        zzzAbreICTipo(PDtDe)

        ' zzzMontaLotacaoOrg is called with level 8 on the organogram mask of the ICTipo record
        ' opened just above, and the length of its result is kept. Each cdLotacao is later cut to
        ' this many leading characters with Left, so lotations sharing that prefix fall into the
        ' same target row.
        intqtdLinha = VB6Methods.Len6(zzzMontaLotacaoOrg(locContainerICTipo.FieldByName("dsMascaraOrganograma").Value, 8))

        ' Indices run 0 to 17, and every loop uses 1 to 17, so slot 0 is never read. The order
        ' sets the column order of both the query and the dsConta key.
        ReDim ArrayVerbas(17)

        ArrayVerbas(1) = "cdContaContabil"
        ArrayVerbas(2) = "cdDespesa"
        ArrayVerbas(3) = "cdFornecedor"
        ArrayVerbas(4) = "cdUnidadeFinanceira"
        ArrayVerbas(5) = "cdObjetoDespesa"
        ArrayVerbas(6) = "cdContaExercicioAPagar"
        ArrayVerbas(7) = "cdBancoCaixa"
        ArrayVerbas(8) = "cdFonteRecurso"
        ArrayVerbas(9) = "cdContraFonteRecurso"
        ArrayVerbas(10) = "cdCentroCusto"
        ArrayVerbas(11) = "cdFornecedorRetencao"
        ArrayVerbas(12) = "cdUnidadeGestora"
        ArrayVerbas(13) = "cdConvenio"
        ArrayVerbas(14) = "idEducacao"
        ArrayVerbas(15) = "nrContrato"
        ArrayVerbas(16) = "cdAplicacao"
        ArrayVerbas(17) = "cdTCE"

        'vamos consultar primeiro para não selecionar o mês todo
        glbSQL = "Select top 1 dtLancamento from " & ntCategoriaConta
        ' The date literals use the #mm/dd/yyyy# form that the Access/Jet SQL dialect expects,
        ' whatever the regional settings.
        glbSQL = glbSQL & " where dtLancamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo zzzGeraICMovimentoSintetico_Error
        If Not glbSnapShot.EOF Then
            ' If no movement exists in the range, glfdtMovimento keeps whatever value it already
            ' had, and the delete below uses that value.
            glfdtMovimento = glbSnapShot("dtLancamento").Value
        End If

        ' Removes rows already generated for the movement date, type and sequence so that a rerun
        ' does not add the same values twice. The result of the call is not checked, so a failed
        ' delete does not stop the run.
        glbSQL = "Delete * from " & LocNomeTabela
        glbSQL = glbSQL & " where dtLancamento =#" & VB6Methods.Format6(glfdtMovimento, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
        glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If


        glbSQL = "Select * from Instalacao13Salario, InstalacaoRescisao"
        ' Only the first row is read, for the flags inNaoTransita13Folha and
        ' inNaoTransitaRescFolha. ObjWork stays open until the grouped query text is complete.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, ObjWork) Then GoTo zzzGeraICMovimentoSintetico_Error
        ' vlLotacao is summed and every other selected column, including the 17 key columns added
        ' by the loops, appears in GROUP BY. The result is one row per distinct combination of pay
        ' item, retention, lotation and account fields.
        glbSQL = "SELECT DISTINCT " + ntCategoriaConta + ".cdVerba," & _
                                   ntCategoriaConta + ".cdVerba,cdVerbaRetencao, dtLancamento, SUM(" & ntCategoriaConta & ".vlLotacao) as vlLotacao, "

        glbSQL = glbSQL & " inRetificacao, Verba.tpCategoria, Verba.dsVerba, " & _
        ntCategoriaConta + ".cdLocalContabil, ICEvento.cdEvento, inNaturezaConta, " & ntCategoriaConta & ".cdTipoDespesa, cdTipoDespesaRetencao, ICLotacaoOrganograma.cdLotacao,cdCategoriaRetencao, " & ntCategoriaConta + ".cdCategoriaEconomica"

        For LngI = 1 To 17
            glbSQL = glbSQL & "," + ntCategoriaConta & "." & ArrayVerbas(LngI)
        Next LngI
        glbSQL = glbSQL & " from " & ntCategoriaConta & ", ICEvento, Verba, ICLotacaoOrganograma "
        glbSQL = glbSQL & " where  "
        glbSQL = glbSQL & " (dtLancamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        ' With type 3, rows from every sqHabilitacao in the range are summed together.
        If PtpCalculo <> 3 Then
            glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
        End If
        glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
        glbSQL = glbSQL & " and Verba.cdverba = " & ntCategoriaConta & ".cdVerba "
        glbSQL = glbSQL & " and ICEvento.cdEvento = " & ntCategoriaConta & ".cdVerba "
        glbSQL = glbSQL & " and ICEvento.cdReferencia = " & ntCategoriaConta & ".cdReferencia  "
        ' Format6 with "YYYY" and "MM" gives the year and the two-digit month of PDtDe only, so
        ' events and lotations are matched for the month the range starts in.
        glbSQL = glbSQL & " and ICEvento.nrAnoExercicio =" & VB6Methods.Format6(PDtDe, "YYYY", 0, 0)
        glbSQL = glbSQL & " and ICEvento.nrMesExercicio =" & VB6Methods.Format6(PDtDe, "MM", 0, 0)
        glbSQL = glbSQL & " and ICLotacaoOrganograma.cdOrganograma =" & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrAnoExercicio =" & VB6Methods.Format6(PDtDe, "YYYY", 0, 0)
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrMesExercicio =" & VB6Methods.Format6(PDtDe, "MM", 0, 0)
        glbSQL = glbSQL & " and ICLotacaoOrganograma.cdLocalContabil = " & ntCategoriaConta & ".cdLocalContabil"
        ' Only lotation rows at organogram level 7 are joined, which keeps one cdLotacao per local
        ' contábil for the month.
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrNivel = 7"
        ' Type 9 drops the transfer item and the formula items returned by clsExtrator, and the
        ' returned fragment sits inside the parentheses opened on the line below.
        If PtpCalculo = 9 Then
            glbSQL = glbSQL & " and (Verba.cdVerba <> " & cdVerbaTransferencia
            glbSQL = glbSQL & clsExtrator.funRetornaVerbasFormulasSELECT_NOTIN() & ") "
        ElseIf PtpCalculo = 5 Or PtpCalculo = 6 Or PtpCalculo = 7 Then
            ' For types 5, 6 and 7 the flag decides the filter. When it is set, only items other
            ' than the transfer item that are linked to process type 8 are kept. Otherwise only
            ' the transfer item, item 1013 and the formula items for this type are kept.
            If ObjWork("inNaoTransita13Folha").Value Then
                glbSQL = glbSQL & " and Verba.cdVerba <> " & cdVerbaTransferencia
                glbSQL = glbSQL & " and exists(Select cdVerba from VerbaTipoProcesso"
                glbSQL = glbSQL & "            where VerbaTipoProcesso.cdVerba = Verba.cdVerba"
                glbSQL = glbSQL & "              and cdTipoProcesso = 8)"
            Else
                glbSQL = glbSQL & "  and  (Verba.cdVerba = " & cdVerbaTransferencia
                glbSQL = glbSQL & "   or     Verba.cdVerba = 1013 "
                glbSQL = glbSQL & clsExtrator.funRetornaVerbasFormulasSELECT_IN(PtpCalculo) & " )"
            End If
        ElseIf PtpCalculo = 1 Or PtpCalculo = 2 Then
            ' Types 1 and 2 follow the same pattern, using the rescisão flag and no process-type
            ' check.
            If ObjWork("inNaoTransitaRescFolha").Value Then
                glbSQL = glbSQL & " and Verba.cdVerba <> " & cdVerbaTransferencia
            Else
                glbSQL = glbSQL & "  and  (Verba.cdVerba = " & cdVerbaTransferencia
                glbSQL = glbSQL & "   or     Verba.cdVerba = 1013 "

                glbSQL = glbSQL & clsExtrator.funRetornaVerbasFormulasSELECT_IN(PtpCalculo) & " )"
            End If

        ElseIf PtpCalculo <> 2 Then
        End If
        ' Calculation types other than 1, 2, 5, 6, 7 and 9 add no pay-item restriction.
        glbSQL = glbSQL & " group by " & ntCategoriaConta & ".cdVerba," & _
                                        ntCategoriaConta + ".cdVerbaRetencao,dtLancamento, "
        glbSQL = glbSQL & " inRetificacao, Verba.tpCategoria, Verba.dsVerba, " & _
            ntCategoriaConta + ".cdLocalContabil,ICEvento.cdEvento, dsEvento, inNaturezaConta, " & ntCategoriaConta & ".cdTipoDespesa, cdTipoDespesaRetencao, ICLotacaoOrganograma.cdLotacao,cdCategoriaRetencao, " & ntCategoriaConta + ".cdCategoriaEconomica"

        For LngI = 1 To 17
            glbSQL = glbSQL & "," + ntCategoriaConta & "." & ArrayVerbas(LngI)
        Next LngI

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, ObjwkVerba) Then
            snpWork.Close()
            GoTo zzzGeraICMovimentoSintetico_Error
        End If
        ' The installation flags have been read into glbSQL, so ObjWork is closed before the row
        ' loop.
        ObjWork.Close()

        ' Each grouped row becomes one insert or one additive update in LocNomeTabela.
        While Not ObjwkVerba.EOF

            sdCodigo = sdCodigo + 1

            ' The key begins with " @0@0@", and each of the 17 fields is appended followed by '@'.
            ' An extra "0@" goes in before field 8. With fields v1..v17 the result is "
            ' @0@0@v1@...@v7@0@v8@...@v17@", holding 18 field slots after the prefix.
            strDsConta = " @0@0@"

            For LngI = 1 To 17

                ' TrataNulo gets "S" for the two text columns cdConvenio and nrContrato and "V"
                ' for the rest. glbParametro is reused below as a found flag.
                If ArrayVerbas(LngI) = "cdConvenio" Or ArrayVerbas(LngI) = "nrContrato" Then
                    glbParametro = "S"
                Else
                    glbParametro = "V"
                End If

                If LngI = 8 Then
                    strDsConta = strDsConta + "0@"
                End If


                strDsConta = strDsConta & TrataNulo(ObjwkVerba(ArrayVerbas(LngI)).Value, glbParametro) & "@"

            Next LngI

            '' Natureza 
            If ObjwkVerba!inNaturezaConta.Value = True Then
                strNaturezaConta = "D"
            Else
                strNaturezaConta = "C"
            End If

            ' Every row written or matched by this method uses idLancamento "1".
            StrDescricaoTipoRetencao = "1"


            'Retificação
            If ObjwkVerba("TpCategoria").Value = "F" Then
                If ObjwkVerba("inRetificacao").Value = "B" Then
                    strTerminoConta = strNaturezaConta
                Else
                    glbParametro = False
                    ReDim arrintVerbas(0)
                    zzzSelecionaVerbas(PDtDe)
                    ' arrintVerbas is sized to 0 just above, so the search runs only over entries
                    ' placed in it past index 0.
                    For LngI = 1 To VB6ArrayMethods.UBound6(arrintVerbas, 1)
                        If ObjwkVerba("cdverba").Value = arrintVerbas(LngI) Then
                            glbParametro = True
                            Exit For
                        End If
                    Next LngI
                    If glbParametro = True And strNaturezaConta = "C" Then
                        If strNaturezaConta = ObjwkVerba("inRetificacao").Value Then
                            strTerminoConta = strNaturezaConta
                        Else
                            strTerminoConta = ObjwkVerba("inRetificacao").Value
                        End If
                    Else
                        If ObjwkVerba("inRetificacao").Value = "C" Then
                            strTerminoConta = "D"
                        Else
                            strTerminoConta = "C"
                        End If
                    End If
                End If

            Else
                ' For other categories, "B" keeps the nature and only writes a warning line to
                ' file number sdFile when it does not fit. Category "D" expects a credit and the
                ' others expect a debit. For any other inRetificacao value the result is its
                ' opposite, so "D" gives "C".
                If ObjwkVerba("inRetificacao").Value = "B" Then
                    strTerminoConta = strNaturezaConta
                    If ObjwkVerba("TpCategoria").Value = "D" Then
                        If Not strNaturezaConta = "C" Then
                            VB6FileMethods.FilePrintLine6(sdFile, "Natureza (" & strNaturezaConta & ") Inválida p/ Desconto Funcionário Verba =" & ObjwkVerba!cdverba.Value & " Local Contábil = " & ObjwkVerba!cdLocalContabil.Value)
                        End If
                    Else
                        If Not strNaturezaConta = "D" Then
                            VB6FileMethods.FilePrintLine6(sdFile, "Natureza (" & strNaturezaConta & ") Inválida p/ Prov/Vant Funcionário Verba =" & ObjwkVerba!cdverba.Value & " Local Contábil = " & ObjwkVerba!cdLocalContabil.Value)
                        End If
                    End If
                Else
                    If ObjwkVerba("inRetificacao").Value = "C" Then
                        strTerminoConta = "D"
                    Else
                        strTerminoConta = "C"
                    End If
                End If
            End If

            ' Both branches leave StrNatureza equal to strTerminoConta. For example, a debit item
            ' with inRetificacao "C" outside category F ends as "D".
            If strNaturezaConta = strTerminoConta Then
                StrNatureza = strNaturezaConta
            Else
                StrNatureza = strTerminoConta
            End If


            ' The value is stored in the inRetificacao column, with "B" turned into a single
            ' space. Lookups and updates compare against this same string, so both sides must
            ' build it the same way.
            If ObjwkVerba("inRetificacao").Value <> "B" Then
                strNovaLotacao = ObjwkVerba("inRetificacao").Value
            Else
                strNovaLotacao = " "
            End If



            ' Looks for a target row with the same key, meaning date, type, sequence, pay item,
            ' nature, expense type, dsConta, retification and truncated lotation. The result lands
            ' in the shared snpWork1.
            glbSQL = "Select * from " & LocNomeTabela
            glbSQL = glbSQL & " where dtLancamento =#" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
            glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
            glbSQL = glbSQL & " and cdVerba = " & ObjwkVerba("cdverba").Value




            ' Retention columns join the key only when cdVerbaRetencao is positive. Rows without
            ' retention match regardless of the stored retention values.
            If ObjwkVerba("cdVerbaRetencao").Value > 0 Then
                glbSQL = glbSQL & " and cdVerbaRetencao = " & ObjwkVerba("cdVerbaRetencao").Value
                glbSQL = glbSQL & " and cdCategoriaRetencao = '" & ObjwkVerba("cdCategoriaRetencao").Value & "'"

            End If

            glbSQL = glbSQL & " and idLancamento = '" & StrDescricaoTipoRetencao & "'"
            glbSQL = glbSQL & " and tpNatureza = '" & TrataNulo(StrNatureza, "S") & "'"
            glbSQL = glbSQL & " and cdTipoDespesa = '" & ObjwkVerba("cdTipoDespesa").Value & "'"
            glbSQL = glbSQL & " and dsConta ='" & strDsConta & "'"
            glbSQL = glbSQL & " and inRetificacao ='" & strNovaLotacao & "'"
            glbSQL = glbSQL & " and cdLotacao = '" & Left(ObjwkVerba("cdLotacao").Value, intqtdLinha) & "'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork1) Then
                snpWork.Close()
                GoTo zzzGeraICMovimentoSintetico_Error
            End If

            ' No match means a new row is inserted; a match means the grouped value is added to
            ' it.
            If snpWork1.EOF Then

                '' Insert??
                glbSQL = "INSERT INTO " & LocNomeTabela & " ("
                glbSQL = glbSQL & "dtLancamento,"
                glbSQL = glbSQL & "tpCalculo,"
                glbSQL = glbSQL & "sqHabilitacao,"
                glbSQL = glbSQL & "cdLocalContabil,"
                glbSQL = glbSQL & "cdVerba, "
                glbSQL = glbSQL & "cdCategoriaEconomica, "
                glbSQL = glbSQL & "cdVerbaRetencao, "
                glbSQL = glbSQL & "cdCategoriaRetencao, "
                glbSQL = glbSQL & "cdTipoDespesa, "
                glbSQL = glbSQL & "cdTipoDespesaRetencao, "
                glbSQL = glbSQL & "idLancamento, "
                glbSQL = glbSQL & "tpNatureza, "
                glbSQL = glbSQL & "inRetificacao, "
                glbSQL = glbSQL & "cdLotacao,"
                glbSQL = glbSQL & "inDeduzirRetificacao,"
                glbSQL = glbSQL & "vlLotacao, "
                glbSQL = glbSQL & "dsConta) values ("
                glbSQL = glbSQL & "#" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & PtpCalculo
                glbSQL = glbSQL & ", " & PsqCalculo
                glbSQL = glbSQL & ", " & ObjwkVerba("cdLocalContabil").Value
                glbSQL = glbSQL & ", " & ObjwkVerba("cdverba").Value
                glbSQL = glbSQL & ", '" & ObjwkVerba("cdCategoriaEconomica").Value & "'"

                ' Rows without retention store '0' and a single space in the two retention
                ' columns.
                If ObjwkVerba("cdVerbaRetencao").Value > 0 Then
                    glbSQL = glbSQL & ", " & ObjwkVerba("cdVerbaRetencao").Value
                    glbSQL = glbSQL & ", '" & ObjwkVerba("cdCategoriaRetencao").Value & "'"
                Else
                    glbSQL = glbSQL & ",'0' "
                    glbSQL = glbSQL & ",' ' "
                End If


                ' Text values go between double quotes, the string delimiter this statement uses,
                ' after passing through supDuplicaAspas.
                glbSQL = glbSQL & ", " & ControlChars.Quote & supDuplicaAspas(ObjwkVerba("cdTipoDespesa").Value) & ControlChars.Quote

                ' A null retention expense type is stored as 0.
                If IsNull(ObjwkVerba("cdTipoDespesaRetencao").Value) Then
                    glbSQL = glbSQL & ", 0"
                Else
                    glbSQL = glbSQL & ", " & ObjwkVerba("cdTipoDespesaRetencao").Value
                End If

                glbSQL = glbSQL & ", " & ControlChars.Quote & supDuplicaAspas(StrDescricaoTipoRetencao) & ControlChars.Quote
                glbSQL = glbSQL & ", " & ControlChars.Quote & supDuplicaAspas(TrataNulo(StrNatureza, "S")) & ControlChars.Quote
                glbSQL = glbSQL & ", " & ControlChars.Quote & supDuplicaAspas(strNovaLotacao) & ControlChars.Quote

                glbSQL = glbSQL & ", " & ControlChars.Quote & supDuplicaAspas(Left(ObjwkVerba("cdLotacao").Value, intqtdLinha)) & ControlChars.Quote

                ' inDeduzirRetificacao gets -1, the Access value for True, only when the retention
                ' expense type is 1.
                If ObjwkVerba("cdTipoDespesaRetencao").Value = 1 Then
                    glbSQL = glbSQL & ", -1"
                Else
                    glbSQL = glbSQL & ", 0"
                End If

                ' The sum is converted by supConverteNumeroFormatoAmericano before it is pasted
                ' into the SQL text.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(ObjwkVerba("vlLotacao").Value)
                ' Only the first 200 characters of the key are stored in dsConta.
                glbSQL = glbSQL & ", " & ControlChars.Quote & supDuplicaAspas(Mid(strDsConta, 1, 200)) & ControlChars.Quote

                glbSQL = glbSQL & ")"
            Else
                '' Aqui eh update
                glbSQL = "update " & LocNomeTabela
                ' Adds the grouped amount to the existing total. The WHERE repeats the lookup key,
                ' so the rows changed are the ones the lookup found.
                glbSQL = glbSQL + " set vlLotacao = vlLotacao +" & supConverteNumeroFormatoAmericano(ObjwkVerba("vlLotacao").Value)
                glbSQL = glbSQL & " where dtLancamento =#" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
                glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
                glbSQL = glbSQL & " and cdVerba = " & ObjwkVerba("cdverba").Value

                If ObjwkVerba("cdVerbaRetencao").Value > 0 Then
                    glbSQL = glbSQL & " and cdVerbaRetencao = " & ObjwkVerba("cdVerbaRetencao").Value
                    glbSQL = glbSQL & " and cdCategoriaRetencao = '" & ObjwkVerba("cdCategoriaRetencao").Value & "'"

                End If

                glbSQL = glbSQL & " and idLancamento = '" & StrDescricaoTipoRetencao & "'"
                glbSQL = glbSQL & " and tpNatureza = '" & TrataNulo(StrNatureza, "S") & "'"
                glbSQL = glbSQL & " and cdTipoDespesa = '" & ObjwkVerba("cdTipoDespesa").Value & "'"
                glbSQL = glbSQL & " and dsConta ='" & strDsConta & "'"
                glbSQL = glbSQL & " and inRetificacao ='" & strNovaLotacao & "'"
                glbSQL = glbSQL & " and cdLotacao = '" & Left(ObjwkVerba("cdLotacao").Value, intqtdLinha) & "'"
            End If


            ' Runs the INSERT or UPDATE built above as an action query (mode 4). On failure
            ' snpWork1 is closed before jumping to the handler.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                snpWork1.Close()
                GoTo zzzGeraICMovimentoSintetico_Error
            End If


            snpWork1.Close()
            LngContaReg = LngContaReg + 1


            ObjwkVerba.MoveNext()
        End While

        '' Destruir o objeto com as verbas
        On Error Resume Next
        ' Releasing the ICTipo container runs under Resume Next, so a failure here cannot reach
        ' the handler after the loop has finished.
        locContainerICTipo = Nothing
        On Error GoTo 0

        ObjwkVerba.Close()

        Exit Sub

zzzGeraICMovimentoSintetico_Error:
        ' supVerificaErro picks the outcome. Code 1 re-runs the statement that failed. Code 2
        ' calls supLimpaForm and then leaves the Select, reaching End Sub with the recordset left
        ' as it is. Any other code releases the container, closes ObjwkVerba and file number
        ' sdFile, and exits.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Nothing)

            Case Else
                '' Destruir o objeto com as verbas
                On Error Resume Next
                locContainerICTipo = Nothing
                On Error GoTo 0
                '' Fechar o objeto com as verbas
                ObjwkVerba.Close()


                VB6FileMethods.FileClose6(sdFile)

                Exit Sub
        End Select


    End Sub


End Class
