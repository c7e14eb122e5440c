' Spreads the GPS, FGTS and, when DeveCalcularRateioRPPS allows it, Fundo de Previdência rateio
' values into FichaFinanceira for the current competência (glcDataCalculo) and calculation type
' (GlcTipoCalculo). It first reads configuration flags that decide whether filial, tomador and
' lotação filters apply, and builds those filters from the selection table unless PGeral is set.
' It then adds each stored vlRateio back onto the matching ficha rows and collects every verba
' whose formula depends on a fixed list of contents, following RetornaVerbaFormula chains. Rateio
' verbas that have no ficha row yet are inserted. Each employee's ficha rows are then loaded into
' the shared arrayVerbaFicha, the dependent verbas are zeroed, ReprocessaVerbaIncidencia runs, and
' the results are written back as inserts or batched updates. Any failed query ends the sub at
' once, leaving the statements already run in place.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modCALCULO

    ' ----------------------------------------------------------------------------------------------------
    ' Criação do rateio das contribuições das empresas do grupo
    ' de uma filial para as demais filiais que pertencem ao grupo.
    ' Data de criação: Fevereiro de 2012
    ' ----------------------------------------------------------------------------------------------------
    Public Sub CalculoRateioGPSFGTSFundoPrev(ByVal PForm As VB6Form, _
                                            ByVal PGeral As Object, _
                                            ByVal PTabelaSelecaoCalculo As Object, _
                                            ByVal dadosSelecaoFuncionario As Seleciona, _
                                            ByVal ehCalculoRetroativo As Boolean)


        ' Scratch recordset for the configuration and filter-list queries. Each block closes it
        ' before the next supCreateRecordset call reopens it into the same variable.
        Dim rdsAux As DAORecordset
        ' Slot 0 is only the placeholder created by ReDim snpCpos(0). Real verba codes start at
        ' index 1, so every loop over this array runs from 1 to UBound6.
        Dim snpCpos() As Short 'Vetor de verbas Formula ou pedidas na Ficha
        Dim snCpo As Short
        Dim snNovoCpo As Short
        Dim snAchouCpo As Short
        ' Grouping key of the employee being loaded: cdMatricula and sqContrato joined as text, so
        ' matrícula 12 with contract 3 gives "123". The inner read loop keeps consuming rows while
        ' the current row produces the same key.
        Dim slMatriculaAnt As String = ""
        ' Ends up as a parenthesised list of verba and cdConteudo codes, used as the
        ' FichaFinanceira.cdVerba IN filter of the employee query.
        Dim sListofiliais As String = ""
        ' Starts as glcDataCalculo and is replaced by a ficha payment date when one exists. It is
        ' overwritten again for every employee row read, so later inserts use the date of that
        ' employee's last row.
        Dim slDtPagamento As String = ""
        ' Set only when the first InstalacaoFPAS row of a company with tpAtividade 'N' has
        ' inPagamento 'F'. When set, filial codes are collected and the filial fragments are
        ' appended to the GPS and FGTS filters.
        Dim snQuebraApontamento As Short
        Dim slSelect As String = ""
        ' SQL WHERE fragments built from the selection table. They stay empty strings when PGeral
        ' is true, so every statement that appends them then runs with no filial, tomador or
        ' lotação restriction.
        Dim slFiliais As String = ""
        Dim slSqlFiliais As String = ""
        Dim slTomadores As String = ""
        ' Set when any GRPMInstalacao row has inQuebraLotacao > 0. It decides whether lotação
        ' codes are collected and whether the Fundo de Previdência statements append slLotacoes.
        Dim snPossuiQuebraLotacao As Short
        Dim slLotacoes As String = ""
        ' Short flag. Assigning True stores -1, and the rateio queries use the same -1/0
        ' convention for inCompetencia13.
        Dim snCalculo13 As Short
        ' Comma list of discount verba codes. It is added to the cdConteudo filter only when the
        ' RPPS rateio applies.
        Dim slRPPS As String = ""

        ' Progress UI is touched only for a normal run. CObj late-binds to the form, so PForm must
        ' expose pnlPercentual (and pnlFuncionario further down) at run time.
        If ehCalculoRetroativo = False Then
            CObj(PForm).pnlPercentual.FloodPercent = 0
        End If

        ' Type 6 turns on snCalculo13 here, and the inline If(GlcTipoCalculo = 6, -1, 0)
        ' expressions below also select the rateio rows with inCompetencia13 = -1; every other
        ' type selects 0.
        If GlcTipoCalculo = 6 Then
            snCalculo13 = True
        Else
            snCalculo13 = False
        End If

        'altera verba d13o do GPS para o valor do rateio
        snQuebraApontamento = False

        ' Reads the payment indicator from the first installation row linked to a company through
        ' tpInscricao and nrInscricao and restricted to tpAtividade 'N'. With no such row,
        ' snQuebraApontamento stays False.
        slSelect = "SELECT TOP 1 inPagamento FROM instalacaofpas WITH(NOLOCK),Empresa WITH(NOLOCK) "
        slSelect = slSelect & " WHERE Empresa.nrInscricao = InstalacaoFPAS.nrInscricao"
        slSelect = slSelect & " AND Empresa.tpInscricao = InstalacaoFPAS.tpInscricao"
        slSelect = slSelect & " AND tpAtividade = 'N'"
        ' Everything else in the sub sits inside this success branch. If this configuration query
        ' cannot be opened, the sub returns without changing FichaFinanceira.
        If supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, _
                              glbPlataforma, rdsAux) Then

            If rdsAux.EOF = False Then
                If rdsAux.Item("inPagamento").Value = "F" Then
                    snQuebraApontamento = True
                End If
            End If

            rdsAux.Close()
            ' PGeral is an Object evaluated as a boolean. When it is false, filters are built only
            ' from the employees present in the selection table named by PTabelaSelecaoCalculo,
            ' joined on cdMatricula and sqContrato.
            If Not PGeral Then
                'Create a list with every filial
                slSelect = "SELECT DISTINCT cdfilial,cdTomador,inAutonomo FROM GPSFuncionarios" & _
                 " WITH(NOLOCK) , " & PTabelaSelecaoCalculo
                slSelect = slSelect & " WHERE " & PTabelaSelecaoCalculo & ".cdMatricula = GPSFuncionarios.cdMatricula"
                slSelect = slSelect & " AND " & PTabelaSelecaoCalculo & ".sqContrato = GPSFuncionarios.sqContrato"
                ' For type 6 the GPS employee rows must carry that same type. Any other run
                ' accepts GPSFuncionarios rows of type 1 or 9.
                If snCalculo13 Then
                    slSelect = slSelect & " AND GPSFuncionarios.tpcalculo = " & GlcTipoCalculo
                Else
                    slSelect = slSelect & " AND GPSFuncionarios.tpcalculo IN(1,9)"
                End If

                ' A failure here exits before any update, so FichaFinanceira is left untouched.
                If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, _
                                      glbPlataforma, rdsAux) Then
                    Exit Sub
                End If

                ' Each list is seeded with 0 so that it is always a valid IN list. With filiais 3
                ' and 7 it grows to " AND GPSRateio.cdFilial IN(0,3,7," before the trailing comma
                ' is dropped.
                slFiliais = " AND GPSRateio.cdFilial IN(0,"
                slSqlFiliais = " AND FGTSRateio.cdFilial IN(0,"
                slTomadores = " AND GPSRateio.cdTomador IN(0,"
                Do While Not rdsAux.EOF
                    ' Filial codes are gathered only when payment is split by filial; tomador
                    ' codes are always gathered. A filial or tomador that appears in several rows
                    ' is written once per row, which the IN test tolerates.
                    If snQuebraApontamento Then
                        slFiliais = slFiliais & rdsAux.Item("cdFilial").Value & ","
                    End If
                    If snQuebraApontamento Then
                        slSqlFiliais = slSqlFiliais & rdsAux.Item("cdFilial").Value & ","
                    End If
                    slTomadores = slTomadores & rdsAux.Item("cdTomador").Value & ","
                    rdsAux.MoveNext()
                Loop

                rdsAux.Close()

                ' Drops the last character, the trailing comma, and closes the parenthesis. An
                ' empty result set still yields "IN(0)".
                slFiliais = Mid(slFiliais, 1, Len6(slFiliais) - 1) & ")"
                slSqlFiliais = Mid(slSqlFiliais, 1, Len6(slSqlFiliais) - 1) & ")"
                slTomadores = Mid(slTomadores, 1, Len6(slTomadores) - 1) & ")"
            End If


            ' Reset before the lotação configuration query so that a missing GRPMInstalacao row
            ' leaves the split off.
            snPossuiQuebraLotacao = 0

            slSelect = "SELECT * FROM GRPMInstalacao WITH(NOLOCK) "
            slSelect = slSelect & " WHERE inQuebraLotacao > 0"
            ' The restore, collection and write phases below all run only if this query opens.
            ' Otherwise the sub ends after the first configuration reads.
            If supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma, rdsAux) Then

                If rdsAux.EOF = False Then
                    snPossuiQuebraLotacao = True
                End If

                rdsAux.Close()

                ' The RPPS condition is re-evaluated at every RPPS step (collection, restore,
                ' inserts, union branch). Each of those blocks depends on it independently.
                If DeveCalcularRateioRPPS() Then
                    If Not PGeral Then
                        'Create a list with every Lotação
                        slSelect = "SELECT DISTINCT FundoPrevFuncionarios.cdLotacao FROM FundoPrevFuncionarios WITH(NOLOCK), " & PTabelaSelecaoCalculo
                        slSelect = slSelect & " WHERE " & PTabelaSelecaoCalculo & ".cdMatricula = FundoPrevFuncionarios.cdMatricula"
                        slSelect = slSelect & " AND " & PTabelaSelecaoCalculo & ".sqContrato = FundoPrevFuncionarios.sqContrato"
                        ' Same type rule as for the GPS list: type 6 matches exactly, otherwise
                        ' tpcalculo 1 or 9.
                        If snCalculo13 Then
                            slSelect = slSelect & " AND FundoPrevFuncionarios.tpcalculo = " & GlcTipoCalculo
                        Else
                            slSelect = slSelect & " AND FundoPrevFuncionarios.tpcalculo IN(1,9)"
                        End If

                        If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, _
                                              glbPlataforma, rdsAux) Then
                            Exit Sub
                        End If

                        ' Lotação codes are text, so each is quoted. Lotações "A1" and "B2" give "
                        ' AND cdLotacao IN('0','A1','B2')" after trimming.
                        slLotacoes = " AND cdLotacao IN('0',"
                        Do While Not rdsAux.EOF
                            ' Codes are appended only when the lotação split is configured.
                            ' Otherwise the fragment trims down to "IN('0')".
                            If snPossuiQuebraLotacao Then
                                slLotacoes = slLotacoes & "'" & rdsAux.Item("cdLotacao").Value & "',"
                            End If
                            rdsAux.MoveNext()
                        Loop

                        rdsAux.Close()

                        slLotacoes = Mid(slLotacoes, 1, Len6(slLotacoes) - 1) & ")"
                    End If

                    'alterado para somente verbas de desconto (tipo 2=Desconto legal(Ex:Irrf, Prev Social ..) ou 5=Desconto acertos Trabalhador ex:vt, assist med)
                    'tira verbas de empresa como de autonomos

                    glbSQL = "SELECT * FROM GRPMVerbas WITH(NOLOCK) "
                    ' Selects the verbas of the two discount types named by TVP_DESCONTO_LEGAL and
                    ' TVP_DESCONTO_ACERTOS_TRABALHADOR. Their codes feed slRPPS.
                    glbSQL = glbSQL & " Where cdTipo in (" & TVP_DESCONTO_LEGAL & "," & TVP_DESCONTO_ACERTOS_TRABALHADOR & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, _
                                          glbPlataforma, rdsAux) Then
                        Exit Sub
                    End If
                    ' Seeded with "0" so that the concatenation always forms a valid list. Verbas
                    ' 301 and 305 give "0,301,305", and an empty result leaves "0".
                    slRPPS = "0"
                    Do While Not rdsAux.EOF
                        slRPPS = slRPPS & "," & rdsAux.Item("cdVerba").Value
                        rdsAux.MoveNext()
                    Loop

                    rdsAux.Close()

                End If

                'excluir as verbas geradas anteriormente
                glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set inGerado = 'R', VlMensal = vlMensal + "
                glbSQL = glbSQL & " (Select vlRateio from GPSRateio WITH(NOLOCK) "
                glbSQL = glbSQL & " where GPSRateio.cdMatricula = FichaFinanceira.cdMatricula"
                glbSQL = glbSQL & " and GPSRateio.sqContrato = FichaFinanceira.sqContrato"
                glbSQL = glbSQL & " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                glbSQL = glbSQL & " AND GPSRateio.cdVerba = FichaFinanceira.cdVerba)"
                glbSQL = glbSQL & " where tpCalculo = " & GlcTipoCalculo
                glbSQL = glbSQL & " AND dtCompetencia =#" & Format6(glcDataCalculo, _
                         "mm/dd/yyyy", 0, 0) & "#"
                ' The EXISTS clause restricts the update to rows whose rateio also passes the
                ' filial and tomador filters. It repeats the subquery's key conditions, so the
                ' value subquery finds a row for every updated ficha row.
                glbSQL = glbSQL & " AND exists(Select cdMatricula from GPSRateio WITH(NOLOCK) "
                glbSQL = glbSQL & " where GPSRateio.cdMatricula = FichaFinanceira.cdMatricula"
                glbSQL = glbSQL & " and GPSRateio.sqContrato = FichaFinanceira.sqContrato"
                glbSQL = glbSQL & " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                ' The filial fragment is appended only under the payment split. The tomador
                ' fragment is always appended, and it is an empty string when PGeral is true.
                If snQuebraApontamento Then
                    glbSQL = glbSQL & slFiliais
                End If
                glbSQL = glbSQL & slTomadores
                glbSQL = glbSQL & " AND GPSRateio.cdVerba = FichaFinanceira.cdVerba)"

                ' Called without a recordset argument, so the statement is only executed. A
                ' failure exits the sub, and the updates already executed stay applied.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                          TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                'excluir as verbas geradas anteriormente 1258 
                glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set inGerado = 'R', VlMensal = vlMensal + "
                glbSQL = glbSQL & " (Select vlRateio from GPSRateio WITH(NOLOCK) "
                glbSQL = glbSQL & " where GPSRateio.cdMatricula = FichaFinanceira.cdMatricula"
                glbSQL = glbSQL & " and GPSRateio.sqContrato = FichaFinanceira.sqContrato"
                glbSQL = glbSQL & " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                glbSQL = glbSQL & " AND GPSRateio.cdVerba = 1258)"
                glbSQL = glbSQL & " where tpCalculo = " & GlcTipoCalculo
                glbSQL = glbSQL & " AND dtCompetencia =#" & Format6(glcDataCalculo, _
                         "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND cdVerba = 1259"
                glbSQL = glbSQL & " AND exists(Select cdMatricula from GPSRateio WITH(NOLOCK) "
                glbSQL = glbSQL & " where GPSRateio.cdMatricula = FichaFinanceira.cdMatricula"
                glbSQL = glbSQL & " and GPSRateio.sqContrato = FichaFinanceira.sqContrato"
                glbSQL = glbSQL & " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                If snQuebraApontamento Then
                    glbSQL = glbSQL & slFiliais
                End If
                glbSQL = glbSQL & slTomadores
                glbSQL = glbSQL & " AND GPSRateio.cdVerba = 1258)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                          TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                'excluir as verbas geradas anteriormente 1356 
                glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set inGerado = 'R', VlMensal = vlMensal + "
                glbSQL = glbSQL & " (Select vlRateio from GPSRateio WITH(NOLOCK) "
                glbSQL = glbSQL & " where GPSRateio.cdMatricula = FichaFinanceira.cdMatricula"
                glbSQL = glbSQL & " and GPSRateio.sqContrato = FichaFinanceira.sqContrato"
                glbSQL = glbSQL & " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                glbSQL = glbSQL & " AND GPSRateio.cdVerba = 1356)"
                glbSQL = glbSQL & " where tpCalculo = " & GlcTipoCalculo
                glbSQL = glbSQL & " AND dtCompetencia =#" & Format6(glcDataCalculo, _
                         "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND cdVerba = 1357"
                glbSQL = glbSQL & " AND exists(Select cdMatricula from GPSRateio WITH(NOLOCK) "
                glbSQL = glbSQL & " where GPSRateio.cdMatricula = FichaFinanceira.cdMatricula"
                glbSQL = glbSQL & " and GPSRateio.sqContrato = FichaFinanceira.sqContrato"
                glbSQL = glbSQL & " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                If snQuebraApontamento Then
                    glbSQL = glbSQL & slFiliais
                End If
                glbSQL = glbSQL & slTomadores
                glbSQL = glbSQL & " AND GPSRateio.cdVerba = 1356)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                          TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                'excluir as verbas geradas anteriormente
                glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set inGerado = 'R', VlMensal = vlMensal + "
                glbSQL = glbSQL & " (Select vlRateio from FGTSRateio WITH(NOLOCK) "
                glbSQL = glbSQL & " where FGTSRateio.cdMatricula = FichaFinanceira.cdMatricula"
                glbSQL = glbSQL & " and FGTSRateio.sqContrato = FichaFinanceira.sqContrato"
                glbSQL = glbSQL & " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                glbSQL = glbSQL & " AND FGTSRateio.cdVerba = FichaFinanceira.cdVerba)"
                glbSQL = glbSQL & " where tpCalculo = " & GlcTipoCalculo
                glbSQL = glbSQL & " AND dtCompetencia =#" & Format6(glcDataCalculo, _
                         "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND exists(Select cdMatricula from FGTSRateio  WITH(NOLOCK) "
                glbSQL = glbSQL & " where FGTSRateio.cdMatricula = FichaFinanceira.cdMatricula"
                glbSQL = glbSQL & " and FGTSRateio.sqContrato = FichaFinanceira.sqContrato"
                glbSQL = glbSQL & " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                ' slSqlFiliais names FGTSRateio.cdFilial. That is why it is kept apart from
                ' slFiliais, which names the GPSRateio column.
                If snQuebraApontamento Then
                    glbSQL = glbSQL & slSqlFiliais
                End If
                glbSQL = glbSQL & " AND FGTSRateio.cdVerba = FichaFinanceira.cdVerba)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                ' Fundo de Previdência restore, run only when the RPPS rateio applies. It is
                ' filtered by lotação instead of filial or tomador when the lotação split is
                ' configured.
                If DeveCalcularRateioRPPS() Then

                    'excluir as verbas geradas anteriormente
                    glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set inGerado = 'R', VlMensal = vlMensal + "
                    glbSQL = glbSQL & " (Select vlRateio from FundoPrevRateio WITH(NOLOCK) "
                    glbSQL = glbSQL & " where FundoPrevRateio.cdMatricula = FichaFinanceira.cdMatricula"
                    glbSQL = glbSQL & " and FundoPrevRateio.sqContrato = FichaFinanceira.sqContrato"
                    glbSQL = glbSQL & " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                    glbSQL = glbSQL & " AND FundoPrevRateio.cdVerba = FichaFinanceira.cdVerba)"
                    glbSQL = glbSQL & " where tpCalculo = " & GlcTipoCalculo
                    glbSQL = glbSQL & " AND dtCompetencia =#" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND exists(Select cdMatricula from FundoPrevRateio WITH(NOLOCK) "
                    glbSQL = glbSQL & " where FundoPrevRateio.cdMatricula = FichaFinanceira.cdMatricula"
                    glbSQL = glbSQL & " and FundoPrevRateio.sqContrato = FichaFinanceira.sqContrato"
                    glbSQL = glbSQL & " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                    If snPossuiQuebraLotacao Then
                        glbSQL = glbSQL & slLotacoes
                    End If
                    glbSQL = glbSQL & " AND FundoPrevRateio.cdVerba = FichaFinanceira.cdVerba)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
                End If

                'busca as verbas que irão compor a base do iss
                ReDim snpCpos(0)

                ' Finds the verbas whose formulas use any of the listed contents or, for RPPS, any
                ' verba in slRPPS. Its results seed snpCpos.
                glbSQL = "SELECT DISTINCT cdVerba FROM BaseFormula WITH(NOLOCK),Verba WITH(NOLOCK) "
                glbSQL = glbSQL & " WHERE cdConteudo In(1075,1347,1258,1259,1354,1355,1356,1357,1380,1117, 1129,1382, 1384, 1240, 1175, 1386, 1388, 1118, 1130, 1383, 1385, 1237, 1238, 1387, 1389" & _
                            If(DeveCalcularRateioRPPS(), "," & slRPPS, "") & ")"


                ' Only formula entries with tpLancamento VI or VM count, and only verbas whose
                ' tpCategoria is 'F'.
                glbSQL = glbSQL & " And tpLancamento In('VI','VM')"
                glbSQL = glbSQL & " And Verba.cdFormula = BaseFormula.cdFormula"
                glbSQL = glbSQL & "  and tpCategoria = 'F'"

                ' The result goes into the shared snpWork recordset, which is reused by every
                ' later loop in this sub.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

                'Coloca na verba de Ficha as verbas que possuem lançamentos no periodo
                Do While Not snpWork.EOF

                    ' Each verba returned is appended first. Its formula chain is then followed so
                    ' that verbas derived from it join the set too.
                    snCpo = snpWork.Item("cdVerba").Value

                    ReDim Preserve snpCpos(UBound6(snpCpos, 1) + 1)
                    snpCpos(UBound6(snpCpos, 1)) = snCpo

                    ' Walks the chain given by RetornaVerbaFormula until it returns zero or less.
                    ' If 500 yields 501 and 501 yields 0, snpCpos gains 500 and then 501.
                    Do
                        snNovoCpo = RetornaVerbaFormula(snCpo)

                        If snNovoCpo <= 0 Then
                            Exit Do
                        End If

                        ' Linear search over the filled slots, so a verba reached by more than one
                        ' chain is stored once. The search does not stop early on a match.
                        snAchouCpo = False
                        For x = 1 To UBound6(snpCpos, 1)
                            If snpCpos(x) = snNovoCpo Then
                                snAchouCpo = True
                            End If
                        Next
                        If Not snAchouCpo Then
                            ReDim Preserve snpCpos(UBound6(snpCpos, 1) + 1)
                            snpCpos(UBound6(snpCpos, 1)) = snNovoCpo
                        End If

                        ' Continues the chain from the newly found verba, whether or not it was
                        ' already in the set.
                        snCpo = snNovoCpo

                    Loop
                    snpWork.MoveNext()

                Loop

                snpWork.Close()

                ' For each collected verba, adds every cdConteudo of its VI/VM formula entries.
                ' The employee query then loads both the verbas and the values their formulas
                ' read.
                sListofiliais = ""
                For x = 1 To UBound6(snpCpos, 1)

                    glbSQL = "Select BaseFormula.* from Verba WITH(NOLOCK),BaseFormula WITH(NOLOCK) "
                    glbSQL = glbSQL & " where BaseFormula.cdFormula = Verba.cdFormula"
                    glbSQL = glbSQL & "  and  Verba.cdVerba = " & snpCpos(x)
                    glbSQL = glbSQL & "  and tpLancamento in('VI','VM')"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

                    Do While Not snpWork.EOF

                        sListofiliais = sListofiliais & snpWork.Item("CdConteudo").Value & ","
                        snpWork.MoveNext()

                    Loop

                    snpWork.Close()

                Next

                ' Appends the collected verbas themselves after their formula contents.
                For x = 1 To UBound6(snpCpos, 1)
                    sListofiliais = sListofiliais & snpCpos(x) & ","
                Next

                ' The accumulated text is wrapped together with a copy of itself minus the
                ' trailing comma. For "10,20," the result is "(10,20,10,20)"; the repeated codes
                ' leave the IN test unchanged.
                sListofiliais = "(" & sListofiliais & Mid(sListofiliais, 1, Len6(sListofiliais) - 1) & ")"

                'Busca a data de pagamento para gravar na ficha
                'Se a competencia normal nao tiver dados o sistema carregará os dados
                'do 13o salário
                slDtPagamento = glcDataCalculo
                ' Takes the payment date of any existing ficha row for this competência and type
                ' with sqHabilitacao > 0. When no row exists, slDtPagamento keeps glcDataCalculo.
                glbSQL = "Select top 1 dtPagamento from FichaFinanceira WITH(NOLOCK) "
                glbSQL = glbSQL & " where dtCompetencia = #" & Format6(glcDataCalculo, _
                          "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
                glbSQL = glbSQL & " and sqHabilitacao > 0"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
                ' A call made without a recordset argument leaves its rows in glbSnapShot, which
                ' is read and closed here.
                If Not glbSnapShot.EOF Then
                    slDtPagamento = glbSnapShot.Item("DtPagamento").Value
                End If

                glbSnapShot.Close()

                'procura verba cadastrada no rateio e que não possui movimento
                glbSQL = "Select * from GpsRateio WITH(NOLOCK) "
                ' Selects GPS rateio rows whose verba has no ficha row yet for the employee in
                ' this competência and type. These rows cannot be reached by the additive restore
                ' updates above.
                glbSQL = glbSQL & " where inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                glbSQL = glbSQL & " and not exists(Select vlMensal from FichaFinanceira WITH(NOLOCK) "
                glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = GpsRateio.cdMatricula"
                glbSQL = glbSQL & " and FichaFinanceira.sqContrato = GpsRateio.sqContrato"
                glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
                glbSQL = glbSQL & " and sqHabilitacao > 0"
                glbSQL = glbSQL & " and FichaFinanceira.cdVerba = GpsRateio.cdVerba)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                          TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

                Do While Not snpWork.EOF

                    'grava nova verba de rateio 1258 para autonomos
                    slSelect = "EXEC sp_InsereFichaFinanceira "
                    ' Each missing verba is inserted through the stored procedure. The letters and
                    ' flags are fixed, and the stored vlRateio is passed in both value positions.
                    slSelect = slSelect & snpWork.Item("cdMatricula").Value
                    slSelect = slSelect & ", " & snpWork.Item("Sqcontrato").Value
                    slSelect = slSelect & ", '" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "'"
                    slSelect = slSelect & ", " & GlcTipoCalculo
                    slSelect = slSelect & ", 1"
                    slSelect = slSelect & ", " & snpWork.Item("cdVerba").Value
                    slSelect = slSelect & ", 'B'"
                    slSelect = slSelect & ", 'S'"
                    slSelect = slSelect & ", '" & Format6(slDtPagamento, "mm/dd/yyyy", 0, 0) & "'"
                    slSelect = slSelect & ", ' '"
                    slSelect = slSelect & ", 0"
                    ' supConverteNumeroFormatoAmericano formats the decimal for the SQL text, so
                    ' the value is embedded directly in the EXEC string.
                    slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(snpWork.Item("vlRateio").Value)
                    slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(snpWork.Item("vlRateio").Value)
                    slSelect = slSelect & ", " & 0
                    slSelect = slSelect & ", " & 1
                    slSelect = slSelect & ", " & 1
                    slSelect = slSelect & ", 'R'"
                    slSelect = slSelect & ", " & 0
                    slSelect = slSelect & ", " & 0
                    slSelect = slSelect & ", " & 0
                    slSelect = slSelect & ", NULL"

                    ' One EXEC per row. A failure stops the sub, and the rows already inserted
                    ' remain.
                    If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                          TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    snpWork.MoveNext()

                Loop

                snpWork.Close()

                'procura verba cadastrada no rateio e que não possui movimento
                glbSQL = "Select * from FGTSRateio WITH(NOLOCK) "
                ' The same insertion of missing verbas, this time for FGTSRateio. Here no filial
                ' or tomador filter is applied.
                glbSQL = glbSQL & " where inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                glbSQL = glbSQL & " and not exists(Select vlMensal from FichaFinanceira WITH(NOLOCK) "
                glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = FGTSRateio.cdMatricula"
                glbSQL = glbSQL & " and FichaFinanceira.sqContrato = FGTSRateio.sqContrato"
                glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
                glbSQL = glbSQL & " and sqHabilitacao > 0"
                glbSQL = glbSQL & " and FichaFinanceira.cdVerba = FGTSRateio.cdVerba)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                          TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

                ' Builds the same argument sequence as the GPS block, with the FGTS rateio value
                ' in both value positions.
                Do While Not snpWork.EOF

                    slSelect = "EXEC sp_InsereFichaFinanceira "
                    slSelect = slSelect & snpWork.Item("cdMatricula").Value
                    slSelect = slSelect & ", " & snpWork.Item("Sqcontrato").Value
                    slSelect = slSelect & ", '" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "'"
                    slSelect = slSelect & ", " & GlcTipoCalculo
                    slSelect = slSelect & ", 1"
                    slSelect = slSelect & ", " & snpWork.Item("cdVerba").Value
                    slSelect = slSelect & ", 'B'"
                    slSelect = slSelect & ", 'S'"
                    slSelect = slSelect & ", '" & Format6(slDtPagamento, "mm/dd/yyyy", 0, 0) & "'"
                    slSelect = slSelect & ", ' '"
                    slSelect = slSelect & ", 0"
                    slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(snpWork.Item("vlRateio").Value)
                    slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(snpWork.Item("vlRateio").Value)
                    slSelect = slSelect & ", " & 0
                    slSelect = slSelect & ", " & 1
                    slSelect = slSelect & ", " & 1
                    slSelect = slSelect & ", 'R'"
                    slSelect = slSelect & ", " & 0
                    slSelect = slSelect & ", " & 0
                    slSelect = slSelect & ", " & 0
                    slSelect = slSelect & ", NULL"

                    If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    snpWork.MoveNext()

                Loop

                snpWork.Close()
                'GRAVACAO DAS VERBAS RPPS
                If DeveCalcularRateioRPPS() Then
                    'procura verba cadastrada no rateio e que não possui movimento
                    glbSQL = "Select * from FundoPrevRateio WITH(NOLOCK) "
                    ' Missing Fundo de Previdência verbas are inserted only when the RPPS rateio
                    ' applies. No lotação filter is used here.
                    glbSQL = glbSQL & " where inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                    glbSQL = glbSQL & " and not exists(Select vlMensal from FichaFinanceira WITH(NOLOCK) "
                    glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = FundoPrevRateio.cdMatricula"
                    glbSQL = glbSQL & " and FichaFinanceira.sqContrato = FundoPrevRateio.sqContrato"
                    glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
                    glbSQL = glbSQL & " and sqHabilitacao > 0"
                    glbSQL = glbSQL & " and FichaFinanceira.cdVerba = FundoPrevRateio.cdVerba)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                          TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    ' Same argument layout as the GPS and FGTS inserts, fed from FundoPrevRateio.
                    Do While Not snpWork.EOF

                        slSelect = "EXEC sp_InsereFichaFinanceira "
                        slSelect = slSelect & snpWork.Item("cdMatricula").Value
                        slSelect = slSelect & ", " & snpWork.Item("Sqcontrato").Value
                        slSelect = slSelect & ", '" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "'"
                        slSelect = slSelect & ", " & GlcTipoCalculo
                        slSelect = slSelect & ", 1"
                        slSelect = slSelect & ", " & snpWork.Item("cdVerba").Value
                        slSelect = slSelect & ", 'B'"
                        slSelect = slSelect & ", 'S'"
                        slSelect = slSelect & ", '" & Format6(slDtPagamento, "mm/dd/yyyy", 0, 0) & "'"
                        slSelect = slSelect & ", ' '"
                        slSelect = slSelect & ", 0"
                        slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(snpWork.Item("vlRateio").Value)
                        slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(snpWork.Item("vlRateio").Value)
                        slSelect = slSelect & ", " & 0
                        slSelect = slSelect & ", " & 1
                        slSelect = slSelect & ", " & 1
                        slSelect = slSelect & ", 'R'"
                        slSelect = slSelect & ", " & 0
                        slSelect = slSelect & ", " & 0
                        slSelect = slSelect & ", " & 0
                        slSelect = slSelect & ", NULL"

                        If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                        snpWork.MoveNext()
                    Loop

                    snpWork.Close()
                End If

                'Seleciona os funcionarios a serem processados
                glbSQL = "Select Funcionario.cdMatricula,"
                ' The first UNION branch returns ficha rows of the collected verbas for the
                ' employees who have GPS rateio rows. Pessoa gives the name and Escala the daily
                ' hours.
                glbSQL = glbSQL & "Funcionario.sqContrato,nmFuncionario,Funcionario.cdFilial, "
                glbSQL = glbSQL & " vlIntegral, vlMensal, FichaFinanceira.cdVerba, qtIntegral, qtMensal, DtPagamento,"
                ' The Tem* columns are constant zeros. They keep the three UNION branches
                ' column-compatible.
                glbSQL = glbSQL & " nrHorasDia,cdVinculoEmpregaticio, 0 as TemMultiFerias, 0 as TemFerias, 0 as TemDecimo, 0 as TemMov14s, 0 as inTemFerias1TercoMPV827Outras, 0 as TemMovMVin"
                glbSQL = glbSQL & " from GPSRateio WITH(NOLOCK), "
                glbSQL = glbSQL & " Funcionario WITH(NOLOCK), Pessoa WITH(NOLOCK), Escala WITH(NOLOCK), FichaFinanceira WITH(NOLOCK)  "
                glbSQL = glbSQL & " where inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
                glbSQL = glbSQL & " and Funcionario.cdMatricula = GPSRateio.cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = GPSRateio.sqContrato"
                glbSQL = glbSQL & " and cdEscala = Funcionario.cdEscalaTrabalho"
                glbSQL = glbSQL & " and FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
                glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
                glbSQL = glbSQL & " and sqHabilitacao > 0"
                ' Limits the ficha rows to the verbas and formula contents gathered in
                ' sListofiliais. Other verbas are not loaded into the arrays for reprocessing.
                glbSQL = glbSQL & " and FichaFinanceira.cdVerba in " & sListofiliais

                If snQuebraApontamento Then
                    glbSQL = glbSQL & slFiliais
                End If

                ' The GPS branch alone also carries the tomador filter. It is empty when PGeral is
                ' true.
                glbSQL = glbSQL & slTomadores
                ' The UNION also drops identical rows, so an employee present in several rateio
                ' tables contributes each ficha row once.
                glbSQL = glbSQL & " Union Select Funcionario.cdMatricula,"
                glbSQL = glbSQL & "Funcionario.sqContrato,nmFuncionario,Funcionario.cdFilial, "
                glbSQL = glbSQL & " vlIntegral, vlMensal, FichaFinanceira.cdVerba, qtIntegral, qtMensal, DtPagamento,"
                glbSQL = glbSQL & " nrHorasDia,cdVinculoEmpregaticio, 0 as TemMultiFerias,0 as TemFerias, 0 as TemDecimo, 0 as TemMov14s, 0 as inTemFerias1TercoMPV827Outras, 0 as TemMovMVin"
                glbSQL = glbSQL & " from FGTSRateio WITH(NOLOCK), "
                glbSQL = glbSQL & " Funcionario WITH(NOLOCK), Pessoa WITH(NOLOCK), Escala WITH(NOLOCK), FichaFinanceira WITH(NOLOCK)  "
                glbSQL = glbSQL & " where inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
                glbSQL = glbSQL & " and Funcionario.cdMatricula = FGTSRateio.cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = FGTSRateio.sqContrato"
                glbSQL = glbSQL & " and cdEscala = Funcionario.cdEscalaTrabalho"
                glbSQL = glbSQL & " and FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
                glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
                glbSQL = glbSQL & " and sqHabilitacao > 0"
                glbSQL = glbSQL & " and FichaFinanceira.cdVerba in " & sListofiliais
                ' The FGTS branch has only the optional filial restriction, taken from
                ' slSqlFiliais.
                If snQuebraApontamento Then
                    glbSQL = glbSQL & slSqlFiliais
                End If

                ' The third branch is added only when the RPPS rateio applies, optionally
                ' restricted by lotação.
                If DeveCalcularRateioRPPS() Then
                    glbSQL = glbSQL & " Union Select Funcionario.cdMatricula,"
                    glbSQL = glbSQL & "Funcionario.sqContrato,nmFuncionario,Funcionario.cdFilial, "
                    glbSQL = glbSQL & " vlIntegral, vlMensal, FichaFinanceira.cdVerba, qtIntegral, qtMensal, DtPagamento,"
                    glbSQL = glbSQL & " nrHorasDia,cdVinculoEmpregaticio, 0 as TemMultiFerias,0 as TemFerias, 0 as TemDecimo, 0 as TemMov14s,0 as inTemFerias1TercoMPV827Outras, 0 as TemMovMVin"
                    glbSQL = glbSQL & " from FundoPrevRateio WITH(NOLOCK), "
                    glbSQL = glbSQL & " Funcionario WITH(NOLOCK), Pessoa WITH(NOLOCK), Escala WITH(NOLOCK), FichaFinanceira WITH(NOLOCK)  "
                    glbSQL = glbSQL & " where inCompetencia13 = " & If(GlcTipoCalculo = 6, -1, 0)
                    glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
                    glbSQL = glbSQL & " and Funcionario.cdMatricula = FundoPrevRateio.cdMatricula"
                    glbSQL = glbSQL & " and Funcionario.sqContrato = FundoPrevRateio.sqContrato"
                    glbSQL = glbSQL & " and cdEscala = Funcionario.cdEscalaTrabalho"
                    glbSQL = glbSQL & " and FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                    glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
                    glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
                    glbSQL = glbSQL & " and sqHabilitacao > 0"
                    glbSQL = glbSQL & " and FichaFinanceira.cdVerba in " & sListofiliais
                    If snPossuiQuebraLotacao Then
                        glbSQL = glbSQL & slLotacoes
                    End If
                End If
                ' Ordering by matrícula and contract first keeps each employee's rows contiguous.
                ' The grouping loop below depends on this.
                glbSQL = glbSQL & " order by Funcionario.cdMatricula,"
                glbSQL = glbSQL & "Funcionario.sqContrato,nmFuncionario,Funcionario.cdFilial, "
                glbSQL = glbSQL & "vlIntegral, vlMensal, "
                glbSQL = glbSQL & "FichaFinanceira.cdVerba, "
                glbSQL = glbSQL & "qtIntegral, qtMensal, "
                glbSQL = glbSQL & "DtPagamento, nrHorasDia,cdVinculoEmpregaticio, TemMultiFerias"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenDynaset, glbPlataforma, sncFuncionario) Then Exit Sub

                locTotal = 0
                ' locConta is the progress step per row: 400 rows give 0.25 each, so locTotal
                ' reaches 100 at the end. The division is skipped when no rows return.
                If sncFuncionario.RecordCount > 0 Then _
                    locConta = 100 / sncFuncionario.RecordCount

                If ehCalculoRetroativo = False Then
                    CObj(PForm).pnlPercentual.FloodPercent = locTotal
                End If

                ' Each pass of the outer loop handles one employee and contract.
                Do While Not sncFuncionario.EOF()

                    slMatriculaAnt = CStr(sncFuncionario.Item("cdMatricula").Value) & _
                            CStr(sncFuncionario.Item("Sqcontrato").Value)

                    If ehCalculoRetroativo = False Then
                        ' The caption shows the matrícula and contract being processed, and is
                        ' updated only in non-retroactive runs.
                        CObj(PForm).pnlFuncionario.Caption = _
                            "Calculando Rateio da GPS, do FGTS e do Fundo de Previdência " & _
                            "Matríc./Cont.= " & CStr(sncFuncionario.Item("cdMatricula").Value) & "/" & _
                            CStr(sncFuncionario.Item("Sqcontrato").Value)
                    End If

                    ' Clears the shared verba arrays so that values from the previous employee
                    ' cannot leak into this one.
                    LimpaArrayVerbaFicha()

                    ' Consumes every consecutive row that has the same key, copying the values and
                    ' quantities of each verba into the shared arrays.
                    Do While slMatriculaAnt = CStr(sncFuncionario.Item("cdMatricula").Value) & _
                             CStr(sncFuncionario.Item("Sqcontrato").Value)

                        locTotal = locTotal + locConta

                        If ehCalculoRetroativo = False Then
                            CObj(PForm).pnlPercentual.FloodPercent = locTotal
                        End If

                        ' arrayVerbaApontador maps a verba code to its slot in arrayVerbaFicha.
                        ' Every access to a verba's values goes through that mapping.
                        arrayVerbaFicha(arrayVerbaApontador(sncFuncionario.Item("cdVerba").Value).Apontador).VlMensal = _
                                sncFuncionario.Item("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(sncFuncionario.Item("cdVerba").Value).Apontador).VlIntegral = _
                                sncFuncionario.Item("vlIntegral").Value
                        arrayVerbaFicha(arrayVerbaApontador(sncFuncionario.Item("cdVerba").Value).Apontador).QtIntegral = _
                                sncFuncionario.Item("qtIntegral").Value
                        arrayVerbaFicha(arrayVerbaApontador(sncFuncionario.Item("cdVerba").Value).Apontador).QtMensal = _
                                sncFuncionario.Item("QtMensal").Value
                        slDtPagamento = sncFuncionario.Item("DtPagamento").Value

                        sncFuncionario.MoveNext()
                        ' Leaves before the key comparison can read a row past the end.
                        If sncFuncionario.EOF Then
                            Exit Do
                        End If
                    Loop

                    ' The inner loop stops one row past this employee, either on the next employee
                    ' or at EOF. Stepping back makes the Item reads in the write phase refer to
                    ' this employee's last row.
                    sncFuncionario.MovePrevious()

                    'Limpa verbas que não estão na tabela mas estão na BaseFormula
                    For z = 1 To UBound6(snpCpos, 1)
                        ' Verba 1148 keeps its loaded values when its QtMensal is zero. Every
                        ' other collected verba, and 1148 when its quantity is nonzero, is reset
                        ' below.
                        If snpCpos(z) = 1148 _
                            AndAlso _
                           arrayVerbaFicha(arrayVerbaApontador(1148).Apontador).QtMensal = 0 Then
                            Continue For
                        End If

                        ' The collected verbas are zeroed and flagged S, S, E, so that the values
                        ' read afterwards come from ReprocessaVerbaIncidencia and not from the
                        ' loaded ficha.
                        arrayVerbaFicha(arrayVerbaApontador(snpCpos(z)).Apontador).VlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpCpos(z)).Apontador).VlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpCpos(z)).Apontador).vlIntegralC = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpCpos(z)).Apontador).vlIntegralD = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpCpos(z)).Apontador).VlAuxiliar = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpCpos(z)).Apontador).VlComplemento.Value = " "
                        arrayVerbaFicha(arrayVerbaApontador(snpCpos(z)).Apontador).VlBaseCalculo = 0
                        arrayVerbaFicha(arrayVerbaApontador(snpCpos(z)).Apontador).InGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snpCpos(z)).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snpCpos(z)).Apontador).InIncidenciaCalculo.Value = "E"
                    Next

                    ' Works on the shared arrays filled above, using the selection data passed in
                    ' by the caller.
                    ReprocessaVerbaIncidencia(dadosSelecaoFuncionario)

                    ' glbSQL now accumulates this employee's UPDATE statements, separated by
                    ' semicolons. It is emptied for every employee.
                    glbSQL = ""
                    For x = 1 To UBound6(snpCpos, 1)

                        ' The three value slots are written independently with the letters B, D
                        ' and C. A slot holding zero or a negative value writes nothing, so any
                        ' existing ficha row for it keeps its previous value.
                        If arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).VlIntegral > 0 Then

                            'Verifica se o funcionario já possuida ficha para a rubrica
                            slSelect = "Select vlMensal from FichaFinanceira WITH(NOLOCK) " _
                                & " where cdMatricula = " & sncFuncionario.Item("cdMatricula").Value _
                                & " and sqContrato = " & sncFuncionario.Item("Sqcontrato").Value _
                                & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#" _
                                & " and tpCalculo =" & GlcTipoCalculo _
                                & " and sqHabilitacao > 0" _
                                & " and inRetificacao = 'B'" _
                                & " and cdVerba =" & snpCpos(x)

                            ' Checks for an existing ficha row of this verba with inRetificacao
                            ' 'B'. The answer arrives in glbSnapShot, which this block reads but
                            ' never closes.
                            If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                            ' No row found: the verba is inserted at once, with VlIntegral in both
                            ' value positions and the InHabilitadoMovto flag from the array.
                            If glbSnapShot.EOF Then
                                slSelect = "EXEC sp_InsereFichaFinanceira "
                                slSelect = slSelect & sncFuncionario.Item("cdMatricula").Value
                                slSelect = slSelect & ", " & sncFuncionario.Item("Sqcontrato").Value
                                slSelect = slSelect & ", '" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "'"
                                slSelect = slSelect & ", " & GlcTipoCalculo
                                slSelect = slSelect & ", 1"
                                slSelect = slSelect & ", " & snpCpos(x)
                                slSelect = slSelect & ", 'B'"
                                slSelect = slSelect & ", '" & arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).InHabilitadoMovto.Value & "'"
                                slSelect = slSelect & ", '" & Format6(slDtPagamento, "mm/dd/yyyy", 0, 0) & "'"
                                slSelect = slSelect & ", ' '"
                                slSelect = slSelect & ", 0"
                                slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).VlIntegral)
                                slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).VlIntegral)
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", " & 1
                                slSelect = slSelect & ", " & 1
                                slSelect = slSelect & ", 'R'"
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", NULL"

                                If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                      TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
                            Else
                                ' Row found: the update is only queued in glbSQL. It sets vlMensal
                                ' from VlMensal and vlIntegral from VlIntegral.
                                glbSQL = glbSQL & "  Update FichaFinanceira WITH(ROWLOCK) set vlMensal =" _
                                          & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).VlMensal)
                                glbSQL = glbSQL & ", vlIntegral =" _
                                          & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).VlIntegral)
                                glbSQL = glbSQL & " where cdMatricula = " & sncFuncionario.Item("cdMatricula").Value
                                glbSQL = glbSQL & " and sqContrato = " & sncFuncionario.Item("Sqcontrato").Value
                                glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, _
                                                   "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
                                glbSQL = glbSQL & " and sqHabilitacao > 0"
                                glbSQL = glbSQL & " and inRetificacao = 'B'"
                                glbSQL = glbSQL & " and cdVerba =" & snpCpos(x)
                                glbSQL = glbSQL & "; "
                            End If
                        End If

                        ' The D slot follows the same check, insert or queued update, keyed on
                        ' inRetificacao 'D'.
                        If arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).VlIntegralD > 0 Then

                            'Verifica se o funcionario já possuida ficha para a rubrica
                            slSelect = "Select vlMensal from FichaFinanceira WITH(NOLOCK) " _
                                & " where cdMatricula = " & sncFuncionario.Item("cdMatricula").Value _
                                & " and sqContrato = " & sncFuncionario.Item("Sqcontrato").Value _
                                & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#" _
                                & " and tpCalculo =" & GlcTipoCalculo _
                                & " and sqHabilitacao > 0" _
                                & " and inRetificacao = 'D'" _
                                & " and cdVerba =" & snpCpos(x)

                            If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                            ' The insert passes 'D' where the B block passed 'B', and vlIntegralD
                            ' as both values.
                            If glbSnapShot.EOF Then
                                slSelect = "EXEC sp_InsereFichaFinanceira "
                                slSelect = slSelect & sncFuncionario.Item("cdMatricula").Value
                                slSelect = slSelect & ", " & sncFuncionario.Item("Sqcontrato").Value
                                slSelect = slSelect & ", '" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "'"
                                slSelect = slSelect & ", " & GlcTipoCalculo
                                slSelect = slSelect & ", 1"
                                slSelect = slSelect & ", " & snpCpos(x)
                                slSelect = slSelect & ", 'D'"
                                slSelect = slSelect & ", '" & arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).InHabilitadoMovto.Value & "'"
                                slSelect = slSelect & ", '" & Format6(slDtPagamento, "mm/dd/yyyy", 0, 0) & "'"
                                slSelect = slSelect & ", ' '"
                                slSelect = slSelect & ", 0"
                                slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).vlIntegralD)
                                slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).vlIntegralD)
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", " & 1
                                slSelect = slSelect & ", " & 1
                                slSelect = slSelect & ", 'R'"
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", NULL"

                                If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                      TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
                            Else
                                ' Unlike the B slot, both vlMensal and vlIntegral receive
                                ' vlIntegralD.
                                glbSQL = glbSQL & "  Update FichaFinanceira WITH(ROWLOCK) set vlMensal =" _
                                          & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).vlIntegralD)
                                glbSQL = glbSQL & ", vlIntegral =" _
                                          & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).vlIntegralD)
                                glbSQL = glbSQL & " where cdMatricula = " & sncFuncionario.Item("cdMatricula").Value
                                glbSQL = glbSQL & " and sqContrato = " & sncFuncionario.Item("Sqcontrato").Value
                                glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, _
                                                   "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
                                glbSQL = glbSQL & " and sqHabilitacao > 0"
                                glbSQL = glbSQL & " and inRetificacao = 'D'"
                                glbSQL = glbSQL & " and cdVerba =" & snpCpos(x)
                                glbSQL = glbSQL & "; "
                            End If
                        End If

                        ' The C slot repeats the pattern with inRetificacao 'C' and vlIntegralC.
                        If arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).vlIntegralC > 0 Then

                            'Verifica se o funcionario já possuida ficha para a rubrica
                            slSelect = "Select vlMensal from FichaFinanceira WITH(NOLOCK) " _
                                & " where cdMatricula = " & sncFuncionario.Item("cdMatricula").Value _
                                & " and sqContrato = " & sncFuncionario.Item("Sqcontrato").Value _
                                & " and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#" _
                                & " and tpCalculo =" & GlcTipoCalculo _
                                & " and sqHabilitacao > 0" _
                                & " and inRetificacao = 'C'" _
                                & " and cdVerba =" & snpCpos(x)

                            If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                            ' Inserts the C row with vlIntegralC in both value positions.
                            If glbSnapShot.EOF Then
                                slSelect = "EXEC sp_InsereFichaFinanceira "
                                slSelect = slSelect & sncFuncionario.Item("cdMatricula").Value
                                slSelect = slSelect & ", " & sncFuncionario.Item("Sqcontrato").Value
                                slSelect = slSelect & ", '" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "'"
                                slSelect = slSelect & ", " & GlcTipoCalculo
                                slSelect = slSelect & ", 1"
                                slSelect = slSelect & ", " & snpCpos(x)
                                slSelect = slSelect & ", 'C'"
                                slSelect = slSelect & ", '" & arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).InHabilitadoMovto.Value & "'"
                                slSelect = slSelect & ", '" & Format6(slDtPagamento, "mm/dd/yyyy", 0, 0) & "'"
                                slSelect = slSelect & ", ' '"
                                slSelect = slSelect & ", 0"
                                slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).vlIntegralC)
                                slSelect = slSelect & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).vlIntegralC)
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", " & 1
                                slSelect = slSelect & ", " & 1
                                slSelect = slSelect & ", 'R'"
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", " & 0
                                slSelect = slSelect & ", NULL"

                                If Not supCreateRecordset(slSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                      TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
                            Else
                                ' Both columns receive vlIntegralC, as in the D slot.
                                glbSQL = glbSQL & "  Update FichaFinanceira WITH(ROWLOCK) set vlMensal =" _
                                          & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).vlIntegralC)
                                glbSQL = glbSQL & ", vlIntegral =" _
                                          & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(snpCpos(x)).Apontador).vlIntegralC)
                                glbSQL = glbSQL & " where cdMatricula = " & sncFuncionario.Item("cdMatricula").Value
                                glbSQL = glbSQL & " and sqContrato = " & sncFuncionario.Item("Sqcontrato").Value
                                glbSQL = glbSQL & " and dtCompetencia = #" & Format6(glcDataCalculo, _
                                                   "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
                                glbSQL = glbSQL & " and sqHabilitacao > 0"
                                glbSQL = glbSQL & " and inRetificacao = 'C'"
                                glbSQL = glbSQL & " and cdVerba =" & snpCpos(x)
                                glbSQL = glbSQL & "; "
                            End If
                        End If
                    Next

                    ' Moves to the first row of the next employee. The queued batch below uses
                    ' only glbSQL, not the cursor.
                    sncFuncionario.MoveNext()

                    ' The queued updates are sent as one statement only when glbPlataforma is 2
                    ' and at least one update was queued.
                    If glbPlataforma = 2 And glbSQL <> "" Then
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
                                              glbPlataforma) Then Exit Sub
                    End If

                Loop

                ' Closed once every employee has been processed.
                sncFuncionario.Close()

                ' Clears the shared arrays so that the last employee's values are not left for
                ' later callers.
                LimpaArrayVerbaFicha()

            End If
        End If
    End Sub

End Module
