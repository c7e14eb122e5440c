' Builds the accounting-integration output for the GPCP layout. It recreates the
' MovimentoContabilidadeArquivo work table empty, lets TratamentoLancamentosRetificacao and
' TratamentoLancamentos fill it, then walks its rows and emits one entry per row with a positive
' amount. Each entry's account and auxiliary fields come from the variable work table, matched
' first on the row's own verba. Fields still blank are then filled from its retention verba, and
' in both lookups the most specific local/sequence match wins. With PTipo "R" each entry goes to
' funIntGestaoPessoal; any other value writes an '@'-delimited line to file number 1, and "A" also
' writes a header first.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Any query failure before the loop ends the method with no message, except the
    ''' cdVerbaRetencao check. From the On Error statement onward, runtime errors go to prtErro,
    ''' which sets LocIntOk to 0. The method reads and overwrites shared state such as glbSQL,
    ''' glbSnapShot and LocNomeTabela, so callers must not rely on those values afterwards.
    ''' </summary>
    Private Sub IntegracaoGPCP(ByVal PTipo As String)

        Dim snpBuscaPrestador As VBLibrary.DAORecordset
        ' Share of the progress bar added per processed row, 100 divided by the row count of the
        ' work table; for example 8 rows give 12.5 each.
        Dim locIncrementoPercentual As Double
        Dim snpMovimentoContabilidadeArquivo As VBLibrary.DAORecordset
        Dim arrCampos As VBLibrary.DAORecordset
        ' locNumero1 keeps the general totalizer read before the loop, and locNumero is reset to
        ' it for each row before the row's own local totalizer may override it.
        Dim locNumero, locNumero1 As Integer
        Dim locI As Short
        Dim locPosicao As Short
        Dim locPercentual As Double
        Dim PSqlAux As String = ""
        Dim PCdTipoClassifica As String = ""
        Dim Pi As Integer

        ' Holds one slot per VariavelCampo row numbered 13 or more. Slots 1 to 7 have a fixed
        ' column mapping, and slots 8 and up take the columns from campo20 onward.
        Dim locArray As Object
        Dim locSeqIndCont As Short

        locArray = Nothing

        ' Counts the variable fields of type 2 from number 13 upward; this count decides how many
        ' extra columns are read per row and written after the fixed ones.
        glbSQL = "Select * from VariavelCampo"
        glbSQL = glbSQL & " where cdVariavelTipo = 2"
        glbSQL = glbSQL & " and nrVariavelCampo >= 13"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            ' With, say, 10 such fields the array gets upper bound 10, so slots 8, 9 and 10 later
            ' receive campo20, campo21 and campo22.
            VBLibrary.VB6ArrayMethods.Redim6(locArray, New Integer() {0, glbSnapShot.RecordCount})
        Else
            VBLibrary.VB6ArrayMethods.Redim6(locArray, New Integer(1) {})
        End If
        glbSnapShot.Close()
        ' Static, so the array keeps its contents between calls; every slot is reset to 0 before a
        ' matched row fills it, so old values do not leak into a new entry.
        Static locCampos(8)

        ' Probes for the cdVerbaRetencao column in the movement table. If the select fails, the
        ' column is taken as missing, the user is told to regenerate the integration movement, and
        ' the method stops.
        glbSQL = "select cdVerbaRetencao from " & LocNomeTabela

        glbParametro = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)
        If CBool(glbParametro) Then
        Else
            supSMsgBox("Houve alteração no banco de dados (Campo Novo). Deverá ser gerado o Movimento da Integração novamente.", vbExclamation)
            Exit Sub
        End If

        ' Default indicator sequence for the integration type typed on the form. The lookups below
        ' also accept this sequence alongside the row's own sequence and 0.
        locSeqIndCont = LeituraSequenciaPadrao(Val(CType(mskcdtipointegracao, SUControls.ISUControl).Text))

        'Direciona os Totalizadores
        glbSQL = "Select * from " & LocTabelaVariavelWork
        ' Reads the general totalizer (verba 0, local 0, classification '7'). Descending order
        ' puts the row for the default sequence ahead of the sequence-0 row, so the more specific
        ' one is read.
        glbSQL = glbSQL & " where CdVerba = 0"
        glbSQL = glbSQL & " and CdLocalContabil = 0"
        glbSQL = glbSQL & " and CdTipoClassificacao = '7'"
        glbSQL = glbSQL & " and (nrSequenciaIndicadorContabil = 0"
        glbSQL = glbSQL & "  or nrSequenciaIndicadorContabil = " & locSeqIndCont & ")"
        glbSQL = glbSQL & "  order by nrSequenciaIndicadorContabil Desc"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, arrCampos) Then
            Exit Sub
        End If

        locNumero1 = 1
        ' Fallback totalizer of 132 (the length of a 132-space string), used when no totalizer row
        ' exists; otherwise campo7 replaces it.
        locNumero = Len(Space(132))

        If Not arrCampos.EOF Then
            locNumero = Val(arrCampos!campo7.Value)
            locNumero1 = Val(arrCampos!campo7.Value)
        End If
        arrCampos.Close()

        ' Errors raised from here on, including those in the treatment calls and in the row loop,
        ' are handled by prtErro.
        On Error GoTo prtErro

        ' Only the "A" mode writes this header line, and it goes to file number 1, which the
        ' caller must have opened.
        If PTipo = "A" Then
            VBLibrary.VB6FileMethods.FilePrintLine6(1, New Object() {UCase("Integracao GPCP/W VERSAO 5070401")})
        End If

        ' Sets the shared first-movement marker to -1 before the treatment calls below run.
        glbPrimeiroMovimentoGPCP = -1

        ' The drop's result is ignored on purpose, so a first run where the table does not exist
        ' yet still continues.
        glbSQL = "Drop Table MovimentoContabilidadeArquivo"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        ' The condition cdVerba = -1 is meant to copy only the column layout, giving an empty
        ' table. The layout comes from the table named in LocNomeTabela before the switch just
        ' below.
        glbSQL = "Select * into MovimentoContabilidadeArquivo from " & LocNomeTabela & " where cdVerba = -1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        ' From here on, the checkbox decides whether payroll movements or provision movements are
        ' read.
        If chkFolha.Value = 1 Then
            LocNomeTabela = "MovimentoContabilidade"
        Else
            LocNomeTabela = "MovimentoContabilidadeProv"
        End If

        ' Collects the distinct classification types flagged for rectification deduction into a
        ' comma list.
        glbSQL = "Select distinct CdTipoClassificacao from " & LocNomeTabela
        glbSQL = glbSQL & " where inDeduzirRetificacao = -1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

        While Not glbSnapShot.EOF
            PCdTipoClassifica = PCdTipoClassifica & glbSnapShot!CdTipoClassificacao.Value & ","
            glbSnapShot.MoveNext()
        End While

        glbSnapShot.Close()

        ' Drops the trailing comma, so "2,4," becomes "2,4"; an empty list stays empty.
        If VBLibrary.VB6Methods.Len6(PCdTipoClassifica) > 0 Then
            PCdTipoClassifica = Mid(PCdTipoClassifica, 1, VBLibrary.VB6Methods.Len6(PCdTipoClassifica) - 1)
        End If

        ' Rectification handling runs only when some classification is flagged. The general
        ' treatment always runs and receives the list, which may be empty.
        If PCdTipoClassifica <> "" Then
            TratamentoLancamentosRetificacao(PCdTipoClassifica)
        End If

        TratamentoLancamentos(PCdTipoClassifica)

        ' Rewinds the shared movement recordset after the treatment calls have read through it.
        If snpMovimentoContabilidade.RecordCount > 0 Then
            snpMovimentoContabilidade.MoveFirst()
        End If

        ' The table was recreated empty above, so the rows read here are the ones added after that
        ' point by the treatment calls.
        glbSQL = "Select * from MovimentoContabilidadeArquivo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovimentoContabilidadeArquivo) Then
            Exit Sub
        End If

        locPercentual = 0

        ' The guard avoids dividing by zero when the table is empty; the bar then stays at its
        ' starting value.
        If snpMovimentoContabilidadeArquivo.RecordCount > 0 Then
            locIncrementoPercentual = 100 / snpMovimentoContabilidadeArquivo.RecordCount
            If supAmbienteDesktop() Then
                CType(pnlPercentual, VBLibrary.VB6SSPanel).FloodPercent = locPercentual
            End If
        End If

        Dim arrContaSub As Object = Nothing

        While Not snpMovimentoContabilidadeArquivo.EOF

            PSqlAux = ""

            ' Rows with a zero or negative amount produce no output and do not advance the
            ' progress bar. The bar therefore reaches 100 only when every row is positive.
            If snpMovimentoContabilidadeArquivo!vlLotacao.Value > 0 Then

                ' Looks for a totalizer specific to this row's accounting location and sequence.
                ' If none exists, locNumero keeps the general value from locNumero1.
                glbSQL = "Select * from " & LocTabelaVariavelWork
                glbSQL = glbSQL & " where CdVerba = 0"
                glbSQL = glbSQL & " and CdLocalContabil = " & supConverteNumeroFormatoAmericano(snpMovimentoContabilidadeArquivo!cdLocalContabil.Value)
                glbSQL = glbSQL & " and CdTipoClassificacao = '7'"
                glbSQL = glbSQL & " and nrSequenciaIndicadorContabil =" & snpMovimentoContabilidadeArquivo!nrSequenciaIndicadorContabil.Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, arrCampos) Then
                    Exit Sub
                End If

                locNumero = locNumero1

                If Not arrCampos.EOF Then
                    locNumero = Val(arrCampos!campo7.Value)
                End If

                arrCampos.Close()

                ' Main rule lookup for the row's verba and classification. The location may be the
                ' row's own or 0, and the sequence may be the row's own, 0 or the default.
                ' Ordering by sequence plus location descending tries the most specific rule
                ' first: a rule with sequence 3 and location 5 (sum 8) beats a rule with sequence
                ' 0 and location 0.
                glbSQL = "Select * from " & LocTabelaVariavelWork
                glbSQL = glbSQL & " where CdVerba = " & snpMovimentoContabilidadeArquivo!cdVerba.Value
                glbSQL = glbSQL & " and (CdLocalContabil = " & supConverteNumeroFormatoAmericano(snpMovimentoContabilidadeArquivo!cdLocalContabil.Value)
                glbSQL = glbSQL & "  or  CdLocalContabil = 0)"
                glbSQL = glbSQL & " and CdTipoClassificacao = '" & Trim(snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value) & "'"
                glbSQL = glbSQL & " and (nrSequenciaIndicadorContabil =" & snpMovimentoContabilidadeArquivo!nrSequenciaIndicadorContabil.Value
                glbSQL = glbSQL & "  or nrSequenciaIndicadorContabil = 0 "
                glbSQL = glbSQL & "  or nrSequenciaIndicadorContabil = " & locSeqIndCont & ")"
                glbSQL = glbSQL & "  order by nrSequenciaIndicadorContabil+CdLocalContabil Desc"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, arrCampos) Then
                    Exit Sub
                End If

                If Not arrCampos.EOF Then

                    ' Clears all eight slots so a row matched by a sparser rule does not reuse the
                    ' previous row's values.
                    locCampos(1) = 0
                    locCampos(2) = 0
                    locCampos(3) = 0
                    locCampos(4) = 0
                    locCampos(5) = 0
                    locCampos(6) = 0
                    locCampos(7) = 0
                    locCampos(8) = 0

                    ' Classification types 1 and 2 always get 0. Other types take the first
                    ' positive of campo3, campo4 and campo5; for example campo3 = 0 and campo4 = 7
                    ' give 7.
                    If Trim(snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value) = "1" Or Trim(snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value) = "2" Then

                        Pi = 0

                    Else

                        If arrCampos!campo3.Value > 0 Then
                            Pi = arrCampos!campo3.Value
                        Else

                            If arrCampos!campo4.Value > 0 Then
                                Pi = arrCampos!campo4.Value
                            Else

                                If arrCampos!campo5.Value > 0 Then
                                    Pi = arrCampos!campo5.Value
                                Else
                                    Pi = 0
                                End If

                            End If

                        End If

                    End If

                    ' Column order is not sequential: slot 2 takes campo6, slot 3 takes campo2 and
                    ' slot 5 takes campo8. Nulls become 0 for numeric slots and a single space for
                    ' text slots.
                    locCampos(1) = IIf(IsNull(arrCampos!campo1.Value) = True, 0, arrCampos!campo1.Value)

                    locCampos(2) = IIf(IsNull(arrCampos!campo6.Value) = True, 0, arrCampos!campo6.Value)

                    locCampos(3) = IIf(IsNull(arrCampos!campo2.Value) = True, 0, arrCampos!campo2.Value)

                    locCampos(4) = IIf(IsNull(arrCampos!campo9.Value) = True, " ", arrCampos!campo9.Value)

                    locCampos(5) = IIf(IsNull(arrCampos!campo8.Value) = True, 0, arrCampos!campo8.Value)

                    locCampos(6) = IIf(IsNull(arrCampos!campo10.Value) = True, " ", arrCampos!campo10.Value)

                    locCampos(7) = IIf(IsNull(arrCampos!campo11.Value) = True, " ", arrCampos!campo11.Value)

                    locCampos(8) = IIf(IsNull(arrCampos!campo12.Value) = True, " ", arrCampos!campo12.Value)

                    ' Slots 2 and 3 are crossed as well, with campo15 going to slot 2 and campo14
                    ' to slot 3; slots 5 and 6 take campo18 and campo17.
                    locArray(1) = IIf(IsNull(arrCampos!campo13.Value) = True, 0, arrCampos!campo13.Value)

                    locArray(2) = IIf(IsNull(arrCampos!campo15.Value) = True, 0, arrCampos!campo15.Value)

                    locArray(3) = IIf(IsNull(arrCampos!campo14.Value) = True, 0, arrCampos!campo14.Value)

                    locArray(4) = IIf(IsNull(arrCampos!campo16.Value) = True, " ", arrCampos!campo16.Value)

                    locArray(5) = IIf(IsNull(arrCampos!campo18.Value) = True, 0, arrCampos!campo18.Value)

                    locArray(6) = IIf(IsNull(arrCampos!campo17.Value) = True, " ", arrCampos!campo17.Value)

                    locArray(7) = IIf(IsNull(arrCampos!campo19.Value) = True, " ", arrCampos!campo19.Value)

                    ' locI is raised before each read, so slot 8 reads campo20, slot 9 reads
                    ' campo21, and so on up to the array's upper bound.
                    locI = 19

                    For locPosicao = 8 To CType(VBLibrary.VB6ArrayMethods.UBound6(locArray, 1), Short)

                        locI = locI + 1

                        If Not IsNull(arrCampos("campo" & locI).Value) Then
                            locArray(locPosicao) = arrCampos("campo" & locI).Value
                        Else
                            locArray(locPosicao) = 0
                        End If

                    Next

                    ' When the row has a retention verba, that verba's rule is used only to fill
                    ' slots the row's own rule left empty. The retention lookup does not filter by
                    ' classification.
                    If snpMovimentoContabilidadeArquivo!cdVerbaRetencao.Value > 0 Then

                        glbSQL = "Select * from " & LocTabelaVariavelWork
                        glbSQL = glbSQL & " where CdVerba = " & snpMovimentoContabilidadeArquivo!cdVerbaRetencao.Value
                        glbSQL = glbSQL & " and (CdLocalContabil = " & snpMovimentoContabilidadeArquivo!cdLocalContabil.Value
                        glbSQL = glbSQL & "  or  CdLocalContabil = 0)"
                        glbSQL = glbSQL & " and (nrSequenciaIndicadorContabil =" & snpMovimentoContabilidadeArquivo!nrSequenciaIndicadorContabil.Value
                        glbSQL = glbSQL & "  or nrSequenciaIndicadorContabil = 0 "
                        glbSQL = glbSQL & "  or nrSequenciaIndicadorContabil = " & locSeqIndCont & ")"
                        glbSQL = glbSQL & "  order by nrSequenciaIndicadorContabil+CdLocalContabil Desc"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If

                        If Not glbSnapShot.EOF Then
                            ' The retention rule supplies Pi only when the row's own rule gave 0,
                            ' and never for classification types 1 and 2.
                            If Pi = 0 Then

                                If Trim(snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value) = "1" Or Trim(snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value) = "2" Then

                                    Pi = 0

                                Else

                                    If glbSnapShot!campo3.Value > 0 Then
                                        Pi = glbSnapShot!campo3.Value
                                    Else

                                        If glbSnapShot!campo4.Value > 0 Then
                                            Pi = glbSnapShot!campo4.Value
                                        Else

                                            If glbSnapShot!campo5.Value > 0 Then
                                                Pi = glbSnapShot!campo5.Value
                                            Else
                                                Pi = 0
                                            End If

                                        End If

                                    End If

                                End If

                            End If

                            ' First checks whether the retention verba with this row's lotação is
                            ' among the movement entries.
                            If glfTemRetificacao Then
                                Dim Pretificacao As Integer
                                Dim fTemRetificacao As Boolean

                                Pretificacao = 0
                                fTemRetificacao = False

                                For locI = 1 To CType(VBLibrary.VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1), Short)
                                    If locMovimentoContabilidade(locI).cdVerba = snpMovimentoContabilidadeArquivo!cdVerbaRetencao.Value And locMovimentoContabilidade(locI).cdLotacao = snpMovimentoContabilidadeArquivo!cdLotacao.Value Then
                                        fTemRetificacao = True
                                        Exit For
                                    End If
                                Next

                                ' When no such entry exists, this pass leaves the flag as set by
                                ' the last entry. Pretificacao ends at the highest index whose
                                ' classification is not "2", or 0 if every entry has "2".
                                If Not fTemRetificacao Then
                                    For locI = 1 To CType(VBLibrary.VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1), Short)
                                        If locMovimentoContabilidade(locI).CdTipoClassificacao = "2" Then
                                            fTemRetificacao = True
                                        Else
                                            Pretificacao = locI
                                            fTemRetificacao = False
                                        End If
                                    Next
                                End If

                                ' When nothing was found and the retention rule is not type "3",
                                ' the rule lookup is repeated for entry Pretificacao's verba,
                                ' location and sequence, with index 0 treated as 1. The result
                                ' replaces glbSnapShot, so the fallbacks below read from that rule
                                ' instead.
                                If Not fTemRetificacao Then
                                    If glbSnapShot!CdTipoClassificacao.Value <> "3" Then
                                        If Pretificacao < VBLibrary.VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) Then
                                            glbSQL = "Select * from " & LocTabelaVariavelWork
                                            If Pretificacao = 0 Then
                                                Pretificacao = 1
                                            End If
                                            glbSQL = glbSQL & " where CdVerba = " & locMovimentoContabilidade(Pretificacao).cdVerba
                                            glbSQL = glbSQL & " and (CdLocalContabil = " & locMovimentoContabilidade(Pretificacao).cdLocalContabil
                                            glbSQL = glbSQL & "  or  CdLocalContabil = 0)"
                                            glbSQL = glbSQL & " and (nrSequenciaIndicadorContabil =" & locMovimentoContabilidade(Pretificacao).nrSequenciaIndicadorContabil
                                            glbSQL = glbSQL & "  or nrSequenciaIndicadorContabil = 0 "
                                            glbSQL = glbSQL & "  or nrSequenciaIndicadorContabil = " & locSeqIndCont & ")"
                                            glbSQL = glbSQL & "  order by nrSequenciaIndicadorContabil+CdLocalContabil Desc"

                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                                                Exit Sub
                                            End If

                                            If Not glbSnapShot.EOF Then

                                            Else
                                                ' With no rule for that entry the row is skipped: no
                                                ' output, and only the progress step and cleanup at
                                                ' Proximo run.
                                                GoTo Proximo
                                            End If

                                        End If

                                    End If

                                End If

                            End If

                            ' Clears the split account parts so values from a previous row are not
                            ' used.
                            VBLibrary.VB6ArrayMethods.Redim6(arrContaSub, New Integer(1) {})

                            'Tratamento das verba Prestador ou Tomador

                            Dim locCdVerbaEmpresa As Short

                            locCdVerbaEmpresa = 0

                            ' The provider/taker search runs only when the row's own rule gave no
                            ' account in slot 1 and the retention rule has a positive campo1.
                            If locCampos(1) = 0 Then
                                If glbSnapShot!campo1.Value > 0 Then

                                    glbSQL = "Select * from MovimentoContabilidadeArquivo"
                                    glbSQL = glbSQL & " WHERE CDVERBA = " & snpMovimentoContabilidadeArquivo!cdVerbaRetencao.Value

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpBuscaPrestador) Then
                                        Exit Sub
                                    End If

                                    ' The account is taken from the work table only when no row
                                    ' carries the retention verba itself. In that case the rows
                                    ' matched are those whose classification equals that of the
                                    ' movement with the retention verba and this row's lotação.
                                    If snpBuscaPrestador.RecordCount = 0 Then

                                        glbSQL = "Select * from MovimentoContabilidadeArquivo"
                                        glbSQL = glbSQL & " WHERE cdTipoClassificacao  = ( Select cdTipoClassificacao from MovimentoContabilidade"
                                        glbSQL = glbSQL & "                                WHERE CDVERBA = " & snpMovimentoContabilidadeArquivo!cdVerbaRetencao.Value
                                        glbSQL = glbSQL & "                                and  cdlotacao = '" & snpMovimentoContabilidadeArquivo!cdLotacao.Value & "')"

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpBuscaPrestador) Then
                                            Exit Sub
                                        End If

                                        If snpBuscaPrestador.RecordCount > 0 Then
                                            ' The text of dsConta up to its first space becomes
                                            ' the company verba; for example "10 20 30 40" gives
                                            ' 10. The split keeps the space-separated parts for
                                            ' slots 5 and 6 below.
                                            locCdVerbaEmpresa = Mid(snpBuscaPrestador!dsConta.Value, 1, InStr(1, snpBuscaPrestador!dsConta.Value, " "))

                                            'Encontra dsConta
                                            arrContaSub = VBLibrary.VB6Methods.Split6(snpBuscaPrestador!dsConta.Value, " ", -1, CompareMethod.Binary)

                                        End If

                                        snpBuscaPrestador.Close()
                                    End If

                                End If

                                ' The company verba found in dsConta takes precedence over the
                                ' retention rule's campo1.
                                If locCdVerbaEmpresa > 0 Then
                                    locCampos(1) = locCdVerbaEmpresa
                                Else
                                    locCampos(1) = IIf(IsNull(glbSnapShot!campo1.Value) = True, 0, glbSnapShot!campo1.Value)
                                End If

                                ' A type "3" retention rule sets slot 1 from campo3 instead. For
                                ' row types 4 and 5 it also requests a second entry with
                                ' classification "9" or "10".
                                If glbSnapShot!CdTipoClassificacao.Value = "3" Then
                                    locCampos(1) = IIf(IsNull(glbSnapShot!campo3.Value) = True, 0, glbSnapShot!campo3.Value)

                                    If Trim(snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value) = "4" Then
                                        PSqlAux = "9"
                                    ElseIf Trim(snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value) = "5" Then
                                        PSqlAux = "10"
                                    End If

                                    If Pi = 0 Then
                                        If glbSnapShot!campo3.Value > 0 Then
                                            Pi = glbSnapShot!campo3.Value
                                        Else

                                            If glbSnapShot!campo4.Value > 0 Then
                                                Pi = glbSnapShot!campo4.Value
                                            Else

                                                If glbSnapShot!campo5.Value > 0 Then
                                                    Pi = glbSnapShot!campo5.Value
                                                End If

                                            End If

                                        End If
                                    End If
                                End If

                            End If

                            ' Slot 2 of the array is backfilled from campo2 only when the
                            ' retention rule is type 1 or 3 and the row is type 4 or 5. This runs
                            ' before the general backfill of that slot from campo15 below.
                            If (locArray(2) = 0 And (glbSnapShot!CdTipoClassificacao.Value = "1" Or glbSnapShot!CdTipoClassificacao.Value = "3")) And (snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value = "4" Or snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value = "5") Then
                                locArray(2) = IIf(IsNull(glbSnapShot!campo2.Value) = True, 0, glbSnapShot!campo2.Value)
                            End If

                            ' Each empty slot is filled from the retention rule with the same
                            ' column mapping as the row's own rule, so values set by the row's
                            ' rule are never overwritten.
                            If locCampos(2) = 0 Then
                                locCampos(2) = IIf(IsNull(glbSnapShot!campo6.Value) = True, 0, glbSnapShot!campo6.Value)
                            End If

                            If locCampos(3) = 0 Then
                                locCampos(3) = IIf(IsNull(glbSnapShot!campo2.Value) = True, 0, glbSnapShot!campo2.Value)
                            End If

                            If locCampos(4) = 0 Then
                                locCampos(4) = IIf(IsNull(glbSnapShot!campo9.Value) = True, " ", glbSnapShot!campo9.Value)
                            End If

                            If locCampos(5) = 0 Then

                                ' When a company verba was found, slots 5 and 6 come from
                                ' positions 2 and 3 of the split dsConta instead of campo8 and
                                ' campo10.
                                If locCdVerbaEmpresa > 0 Then
                                    locCampos(5) = arrContaSub(2)
                                Else
                                    locCampos(5) = IIf(IsNull(glbSnapShot!campo8.Value) = True, 0, glbSnapShot!campo8.Value)
                                End If

                            End If

                            If locCampos(6) = 0 Then
                                If locCdVerbaEmpresa > 0 Then
                                    locCampos(6) = arrContaSub(3)
                                Else
                                    locCampos(6) = IIf(IsNull(glbSnapShot!campo10.Value) = True, " ", glbSnapShot!campo10.Value)
                                End If
                            End If

                            ' Val is used here because these slots can hold a single space, and
                            ' Val of a space gives 0, so such a slot still counts as empty and is
                            ' filled.
                            If Val(locCampos(7)) = 0 Then
                                locCampos(7) = IIf(IsNull(glbSnapShot!campo11.Value) = True, " ", glbSnapShot!campo11.Value)
                            End If

                            If Val(locCampos(8)) = 0 Then
                                locCampos(8) = IIf(IsNull(glbSnapShot!campo12.Value) = True, " ", glbSnapShot!campo12.Value)
                            End If

                            If Val(locArray(1)) = 0 Then
                                locArray(1) = IIf(IsNull(glbSnapShot!campo13.Value) = True, 0, glbSnapShot!campo13.Value)
                            End If

                            If Val(locArray(2)) = 0 Then
                                locArray(2) = IIf(IsNull(glbSnapShot!campo15.Value) = True, 0, glbSnapShot!campo15.Value)
                            End If

                            If Val(locArray(3)) = 0 Then
                                locArray(3) = IIf(IsNull(glbSnapShot!campo14.Value) = True, 0, glbSnapShot!campo14.Value)
                            End If

                            If Val(locArray(4)) = 0 Then
                                locArray(4) = IIf(IsNull(glbSnapShot!campo16.Value) = True, " ", glbSnapShot!campo16.Value)
                            End If

                            If Val(locArray(5)) = 0 Then
                                locArray(5) = IIf(IsNull(glbSnapShot!campo18.Value) = True, 0, glbSnapShot!campo18.Value)
                            End If

                            If Val(locArray(6)) = 0 Then
                                locArray(6) = IIf(IsNull(glbSnapShot!campo17.Value) = True, " ", glbSnapShot!campo17.Value)
                            End If

                            If Val(locArray(7)) = 0 Then
                                locArray(7) = IIf(IsNull(glbSnapShot!campo19.Value) = True, " ", glbSnapShot!campo19.Value)
                            End If

                            ' For row type 4 only, a positive slot 8 that differs from the
                            ' retention rule's campo20 is replaced by it.
                            If locArray(8) > 0 And locArray(8) <> glbSnapShot!campo20.Value And snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value = 4 Then
                                locArray(8) = IIf(IsNull(glbSnapShot!campo20.Value) = True, " ", glbSnapShot!campo20.Value)
                            End If

                        End If

                        glbSnapShot.Close()

                    End If

                    ' In "R" mode each entry is passed to funIntGestaoPessoal instead of the file.
                    ' The first account field is slot 1 when positive, otherwise slot 2. The
                    ' trailing arguments are fixed zeros and an empty string.
                    If PTipo = "R" Then
                        funIntGestaoPessoal(snpMovimentoContabilidadeArquivo!dtLancamento.Value, snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value, snpMovimentoContabilidadeArquivo!idLancamento.Value, Pi, IIf(locCampos(1) > 0, IIf(IsNull(locCampos(1)) = True, 0, locCampos(1)), IIf(IsNull(locCampos(2)) = True, 0, locCampos(2))), IIf(IsNull(locCampos(3)) = True, 0, locCampos(3)), IIf(IsNull(locCampos(4)) = True, 0, locCampos(4)), IIf(IsNull(locCampos(5)) = True, 0, locCampos(5)), IIf(IsNull(locCampos(6)) = True, 0, locCampos(6)), locNumero, snpMovimentoContabilidadeArquivo!vlLotacao.Value, IIf(IsNull(locCampos(7)) = True, 0, locCampos(7)), IIf(IsNull(locCampos(8)) = True, 0, locCampos(8)), locArray(1), locArray(2), locArray(3), locArray(4), locArray(5), locArray(6), locArray(7), locArray(8), 0, 0D, 0D, "")

                        ' The extra "9" or "10" entry repeats the same values under the changed
                        ' classification; the function's result is not used.
                        If PSqlAux = "9" Or PSqlAux = "10" Then

                            If funIntGestaoPessoal(snpMovimentoContabilidadeArquivo!dtLancamento.Value, PSqlAux, snpMovimentoContabilidadeArquivo!idLancamento.Value, Pi, IIf(locCampos(1) > 0, IIf(IsNull(locCampos(1)) = True, 0, locCampos(1)), IIf(IsNull(locCampos(2)) = True, 0, locCampos(2))), IIf(IsNull(locCampos(3)) = True, 0, locCampos(3)), IIf(IsNull(locCampos(4)) = True, 0, locCampos(4)), IIf(IsNull(locCampos(5)) = True, 0, locCampos(5)), IIf(IsNull(locCampos(6)) = True, 0, locCampos(6)), locNumero, snpMovimentoContabilidadeArquivo!vlLotacao.Value, IIf(IsNull(locCampos(7)) = True, 0, locCampos(7)), IIf(IsNull(locCampos(8)) = True, 0, locCampos(8)), locArray(1), locArray(2), locArray(3), locArray(4), locArray(5), locArray(6), locArray(7), locArray(8), 0, 0D, 0D, "") = 0 Then
                            End If

                        End If

                    Else
                        ' Builds the tail of the line from the extra columns, each followed by
                        ' '@'. The line therefore ends with '@' when slots from 8 upward exist.
                        glbParametro1 = ""

                        For locPosicao = 8 To CType(VBLibrary.VB6ArrayMethods.UBound6(locArray, 1), Short)
                            glbParametro1 = glbParametro1 & locArray(locPosicao) & "@"
                        Next

                        ' Field order: date, classification, entry id as Short, Pi, account (slot
                        ' 1 or slot 2), slots 3 to 6 as integers, totalizer, amount with 2
                        ' decimals, slots 7 and 8, array slots 1 to 7, then the extra columns.
                        VBLibrary.VB6FileMethods.FilePrintLine6(1, New Object() {snpMovimentoContabilidadeArquivo!dtLancamento.Value & "@" & snpMovimentoContabilidadeArquivo!CdTipoClassificacao.Value & "@" & CShort(snpMovimentoContabilidadeArquivo!idLancamento.Value) & "@" & Pi & "@" & CInt(IIf(locCampos(1) > 0, IIf(IsNull(locCampos(1)) = True, 0, locCampos(1)), IIf(IsNull(locCampos(2)) = True, 0, locCampos(2)))) & "@" & CInt(IIf(IsNull(locCampos(3)) = True, 0, locCampos(3))) & "@" & CInt(IIf(IsNull(locCampos(4)) = True, 0, locCampos(4))) & "@" & CInt(IIf(IsNull(locCampos(5)) = True, 0, locCampos(5))) & "@" & CInt(IIf(IsNull(locCampos(6)) = True, 0, locCampos(6))) & "@" & locNumero & "@" & funFormataValor(snpMovimentoContabilidadeArquivo!vlLotacao.Value, 2) & "@" & locCampos(7) & "@" & locCampos(8) & "@" & locArray(1) & "@" & locArray(2) & "@" & locArray(3) & "@" & locArray(4) & "@" & locArray(5) & "@" & locArray(6) & "@" & locArray(7) & "@" & glbParametro1})

                        If PSqlAux = "9" Or PSqlAux = "10" Then
                            ' Writes a second line identical except that the classification is "9"
                            ' or "10".
                            VBLibrary.VB6FileMethods.FilePrintLine6(1, New Object() {snpMovimentoContabilidadeArquivo!dtLancamento.Value & "@" & PSqlAux & "@" & CShort(snpMovimentoContabilidadeArquivo!idLancamento.Value) & "@" & Pi & "@" & CInt(IIf(locCampos(1) > 0, IIf(IsNull(locCampos(1)) = True, 0, locCampos(1)), IIf(IsNull(locCampos(2)) = True, 0, locCampos(2)))) & "@" & CInt(IIf(IsNull(locCampos(3)) = True, 0, locCampos(3))) & "@" & CInt(IIf(IsNull(locCampos(4)) = True, 0, locCampos(4))) & "@" & CInt(IIf(IsNull(locCampos(5)) = True, 0, locCampos(5))) & "@" & CInt(IIf(IsNull(locCampos(6)) = True, 0, locCampos(6))) & "@" & locNumero & "@" & funFormataValor(snpMovimentoContabilidadeArquivo!vlLotacao.Value, 2) & "@" & locCampos(7) & "@" & locCampos(8) & "@" & locArray(1) & "@" & locArray(2) & "@" & locArray(3) & "@" & locArray(4) & "@" & locArray(5) & "@" & locArray(6) & "@" & locArray(7) & "@" & glbParametro1})
                        End If

                    End If

                End If

' Reached both after normal output and from the skip above. arrCampos is closed here, whether or
' not the main rule was found.
Proximo:
                locPercentual = locPercentual + locIncrementoPercentual
                If supAmbienteDesktop() Then
                    CType(pnlPercentual, VBLibrary.VB6SSPanel).FloodPercent = locPercentual
                End If
                arrCampos.Close()

            End If

            snpMovimentoContabilidadeArquivo.MoveNext()

        End While

        snpMovimentoContabilidadeArquivo.Close()

        Exit Sub

prtErro:
        ' Clearing LocIntOk marks the integration as failed for code that checks it after this
        ' method returns.
        LocIntOk = 0

        ' This error number gets the message about the field definitions for the integration;
        ' other errors are classified by supVerificaErro.
        If Err.Number = 3018 Then
            supSMsgBox("Erro de definição dos campos para Integração.", vbCritical)
        Else

            ' Result 1 retries the failing statement with Resume, result 2 clears the form and
            ' ends the method, and any other result just exits.
            Select Case supVerificaErro(Err)

                Case 1
                    Resume

                Case 2
                    supLimpaForm(MyBase.Form)

                Case Else
                    Exit Sub

            End Select

        End If

    End Sub

End Class
