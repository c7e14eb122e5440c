' Holds the shared state of the accounting-movement class and several routines that read and
' change it between calls: work-table names, the exercise month and year, retention balances and
' containers. One routine deletes ICLOTACAO rows whose validity ended before a given month.
' Another spreads the remaining balances of locVerbaFichaRetencao over the expense rows of a
' container. It lowers per-location balances in glfContainerSaldoporLotacao, logs each allocation
' through a stored procedure and drops rows that are fully absorbed. A third sets the reference
' column and economic category of the work table from ICEvento. The database routines build SQL by
' concatenation and run it through supCreateRecordset, and a failed statement is either ignored or
' ends the routine without raising an error.
Imports System.Math
Imports SULibrary.modSUCAD
Imports VBLibrary
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports GP.Extensoes
Imports GARMETIX.eSocial.eSocialFila

Partial Public Class clsMovimentoContabil
        Public locInterrompe As Short
        Private locGerouMovto As Short
        Private locMesExercicio As Short
        Private locAnoExercicio As Short
        ''' <summary>
        ''' Backing field for locContainerICTipo; it stays Nothing until the property is first read
        ''' or assigned.
        ''' </summary>
        Private locContainerICTipo_lazy As clsContainer

        ''' <summary>
        ''' Lazy accessor: the first Get creates an empty clsContainer, and if Set later stores
        ''' Nothing the next Get creates a new one again, so readers never receive Nothing.
        ''' </summary>
        Private Property locContainerICTipo As clsContainer
            Get
                If locContainerICTipo_lazy Is Nothing Then
                    locContainerICTipo_lazy = New clsContainer
                End If
                Return locContainerICTipo_lazy
            End Get
            Set(value As clsContainer)
                locContainerICTipo_lazy = value
            End Set
        End Property

        ''' <summary>
        ''' Name of the work table that CarregaReferencia updates and from which the retention
        ''' routine deletes fully absorbed lines.
        ''' </summary>
        Private locTabelaWorkFicha As String = ""
        Private locTabelaWorkFichaSqlFuncionarios As String = ""
        Private locTamanhoMascaraCategoriaEcon As String = ""
        Private locnmCampo As String = ""
        Private locVerbasFGTS() As Short
        Private locVerbas As String = ""
        Private locVerbaFGTS As Short
        Private locCdIndicadorContabil() As Short
        Private LocNmTabelaIndicador As String = ""
        Private locinCompetencia As Short
        Private LocDtDe As String = ""
        Private locDtAte As String = ""
        Private locTpCalculo As Short
        Private LocSqHabilitacao As Short
        Private locRetencao9999_1_3 As String = ""
        Private locVerbasRetencao As String = ""
        ''' <summary>
        ''' Suffix for the stored procedure SP_ plus this value, which the retention routine calls
        ''' once per allocation.
        ''' </summary>
        Private locNomeTabelaRetencaoWork As String = ""
        Private locAtualizarVerbasRetencao9111 As String = ""
        Private locAtualizarVerbasRetencao As String = ""
        ''' <summary>
        ''' Retention entries read from index 1 to UBound6; subProcessaRetencao9222Container lowers
        ''' each entry's vlSaldo as it is allocated, so the array carries remaining balances from
        ''' one call to the next.
        ''' </summary>
        Private locVerbaFichaRetencao() As TypValorVerba
        Private ArrayWork() As TypValorVerba
        Private LocVerbaFicha() As TypValorVerba
        Private locPnlMensagem As Object
        Private LocNomeTabelaMovimento As String = ""
        Private LocTamanhoMascaraGeraMov As Short
        Private locOptLocalContabil As Short
        Private locTabelaFichaWorkProvisao As String = ""
        Private locOptProvisao As Short
        Public locinSemRegistro As Short
        Private snpInstalacao As DAORecordset


        Private loccdVerbaVencimentoLiquido As Short
        Private locinCriticaImpeditiva As Short
        Private loccdVerbasLotacao As String = ""
        Private LocInSituacaoEncargosComp As Short
        Private locCamposConta() As String
        Private locVerbaSaldoNegativoTipoRegistro4() As TypValorVerba
        Private locFactoryTriggerTCE As clsTriggerTCE_GPCP
        Private Const locPriorizaRetencaoReg1daDespesanaLotacao As Short = 9222
        Private locTem9222 As Boolean

        ''' <summary>
        ''' Deletes ICLOTACAO rows of the given exercise year and month whose DTVALIDADE falls
        ''' before the first day of the month contained in pardtMes.
        ''' </summary>
        Private Sub subExcluiDespesasVencidas(ByVal pardtMes As String, ByVal pAno As Short, ByVal PMes As Short)

            ' pardtMes is cut to month/year, prefixed with day 01 and reformatted month-first
            ' inside # delimiters, so any day of a month gives the same cutoff; rows valid exactly
            ' on the first are kept because the test is strictly less-than.
            SULibrary.modSULIB.glbSQL = " DELETE FROM  ICLOTACAO WHERE  DTVALIDADE < #" & Format6("01/" & Format6(pardtMes, "mm/yyyy"), "mm/dd/yyyy") & "#"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and nrAnoExercicio =" & pAno
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and nrMesExercicio =" & PMes
            ' The result is not checked because the If body is empty, so a failed delete passes
            ' unnoticed and the caller cannot tell.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.FORWARDONLY, SULibrary.modSUSQL.glbPlataforma) Then


            End If

        End Sub

        ''' <summary>
        ''' Allocates retention balances against the vlValor of each container row. With
        ''' parCampoReferencia set, an entry must match the row's cdLocalContabil and reference
        ''' column and have expense type 1; when parDespesaRetencaoTipo3 is True any entry with a
        ''' positive balance applies to any row with a positive value. With parCampoReferencia empty
        ''' only location and type are compared, and parDespesaRetencaoTipo3 = True then matches
        ''' nothing.
        ''' </summary>
        Private Sub subProcessaRetencao9222Container(ByVal parContainer As SULibrary.clsContainer, ByVal parCampoReferencia As String, Optional ByVal parDespesaRetencaoTipo3 As Boolean = False)
            Dim locIndice As Short
            Dim locIndice2 As Integer
            Dim locVlVerba As Double
            Dim locSaldoServidor As Double
            Dim locValor As Double
            Dim locSQLCabecaHis As String = ""
            Dim locSQLHis As String = ""
            Dim locCampoReferencia As String = ""

            locCampoReferencia = parCampoReferencia

            ' The loop advances either by MoveNext or, after a row is deleted, by the jump to
            ' Proximo.
            parContainer.MoveFirst()

            Do Until parContainer.EOF

                locIndice = locIndice + 1
                ' Amount of this row still able to absorb retention; it shrinks as entries are
                ' consumed and is written back to vlValor.
                locVlVerba = parContainer.FieldByName("vlValor").AsCurrency

                ' Entries are visited in array order, so earlier entries are satisfied first and
                ' later ones get only what the row has left.
                For locIndice2 = 1 To VB6ArrayMethods.UBound6(locVerbaFichaRetencao)
                    If Not locCampoReferencia = "" Then
                        If (parContainer.FieldByName("cdLocalContabil").AsInteger = locVerbaFichaRetencao(locIndice2).cdLocalContabil And locVerbaFichaRetencao(locIndice2).vlSaldo > 0 And locVlVerba > 0 And locVerbaFichaRetencao(locIndice2).cdTipoDespesa = 1 And parContainer.FieldByName(locCampoReferencia).AsInteger = Val(locVerbaFichaRetencao(locIndice2).cdReferencia) And Not parDespesaRetencaoTipo3) Or
                           (parDespesaRetencaoTipo3 And locVerbaFichaRetencao(locIndice2).vlSaldo > 0 And locVlVerba > 0) Then
                            ' Per-location balance for this location, the entry's verba and the
                            ' row's reference; when it is zero or negative the entry is skipped
                            ' even if its own vlSaldo is positive.
                            locValor = funBuscaSaldoporLotacaoContainer(parContainer.FieldByName("cdLocalContabil").AsInteger, locVerbaFichaRetencao(locIndice2).cdverba, CShort(parContainer.FieldByName(locCampoReferencia).AsInteger), glfContainerSaldoporLotacao)
                            If locValor > 0 Then
                                ' With a row value of 100, an entry balance of 30 is taken whole:
                                ' the entry goes to 0, the row to 70 and the location balance
                                ' drops by 30. A following entry of 150 then takes only 70,
                                ' leaving the entry at 80 and the row at 0.
                                If locVerbaFichaRetencao(locIndice2).vlSaldo <= locVlVerba Then
                                    locSaldoServidor = locVerbaFichaRetencao(locIndice2).vlSaldo
                                    subAtualizaSaldoporLotacaoContainer(locVerbaFichaRetencao(locIndice2).cdLocalContabil, locVerbaFichaRetencao(locIndice2).cdverba, locVerbaFichaRetencao(locIndice2).cdReferencia, locVerbaFichaRetencao(locIndice2).vlSaldo * -1, glfContainerSaldoporLotacao)
                                    locVlVerba = locVlVerba - locVerbaFichaRetencao(locIndice2).vlSaldo
                                    ' Subtracting the rounded balance from itself leaves vlSaldo
                                    ' at exactly zero.
                                    locVerbaFichaRetencao(locIndice2).vlSaldo = CDbl(Format6(locVerbaFichaRetencao(locIndice2).vlSaldo, "0.00")) - CDbl(Format6(locVerbaFichaRetencao(locIndice2).vlSaldo, "0.00"))
                                Else
                                    locSaldoServidor = locVlVerba
                                    ' Both operands are rounded to two decimals before
                                    ' subtracting, so the stored balance stays in cents.
                                    locVerbaFichaRetencao(locIndice2).vlSaldo = CDbl(Format6(locVerbaFichaRetencao(locIndice2).vlSaldo, "0.00")) - CDbl(Format6(locSaldoServidor, "0.00"))
                                    subAtualizaSaldoporLotacaoContainer(locVerbaFichaRetencao(locIndice2).cdLocalContabil, locVerbaFichaRetencao(locIndice2).cdverba, locVerbaFichaRetencao(locIndice2).cdReferencia, locSaldoServidor * -1, glfContainerSaldoporLotacao)
                                    locVlVerba = 0
                                End If
                                ' Logs the allocation. The arguments are the row keys (matricula,
                                ' contract, verba, month-first competence date, calculation type,
                                ' habilitation, rectification flag), then the entry's four-digit
                                ' event code, economic category and expense type. They end with
                                ' the amount in US number format and the entry's own matricula and
                                ' contract.
                                locSQLHis = "Exec SP_" & locNomeTabelaRetencaoWork
                                locSQLHis = locSQLHis & " " & parContainer.FieldByName("cdMatricula").AsInteger
                                locSQLHis = locSQLHis & "," & parContainer.FieldByName("Sqcontrato").AsInteger
                                locSQLHis = locSQLHis & "," & parContainer.FieldByName("cdverba").AsInteger
                                locSQLHis = locSQLHis & ",'" & Format6(parContainer.FieldByName("DtCompetencia").AsString, "mm/dd/yyyy") & "'"
                                locSQLHis = locSQLHis & "," & parContainer.FieldByName("tpCalculo").AsInteger
                                locSQLHis = locSQLHis & "," & parContainer.FieldByName("sqHabilitacao").AsInteger
                                locSQLHis = locSQLHis & ",'" & parContainer.FieldByName("inRetificacao").AsString & "'"
                                locSQLHis = locSQLHis & "," & Format6(locVerbaFichaRetencao(locIndice2).cdEvento, "0000")
                                locSQLHis = locSQLHis & ",'" & locVerbaFichaRetencao(locIndice2).cdCategoriaEconomica & "'"
                                locSQLHis = locSQLHis & "," & locVerbaFichaRetencao(locIndice2).cdTipoDespesa
                                locSQLHis = locSQLHis & "," & supConverteNumeroFormatoAmericano(locSaldoServidor)
                                locSQLHis = locSQLHis & "," & locVerbaFichaRetencao(locIndice2).cdMatricula
                                locSQLHis = locSQLHis & "," & locVerbaFichaRetencao(locIndice2).Sqcontrato & ";"
                                locSQLCabecaHis = locSQLCabecaHis & locSQLHis
                                ' A failure jumps to Erro, leaving earlier allocations, balance
                                ' changes and procedure calls in place.
                                If Not supCreateRecordset(locSQLCabecaHis, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARDONLY, glbPlataforma) Then
                                    GoTo Erro
                                End If
                                ' Cleared so that each call carries only one procedure statement.
                                locSQLCabecaHis = ""
                                ' Writes the reduced amount back, so later use of the container
                                ' sees only what retention left.
                                parContainer.FieldByName("vlValor").AsCurrency = locVlVerba
                                ' A row fully absorbed outside type-3 mode is removed both from
                                ' the container and from the work table. The work-table line
                                ' removed is the one with type 4, retention type 3 and VLMENSAL
                                ' equal to the last allocated amount.
                                If locVlVerba = 0 And Not parDespesaRetencaoTipo3 Then
                                    locSQLHis = "DELETE FROM " & locTabelaWorkFicha
                                    locSQLHis = locSQLHis & " WHERE  CDVERBA = " & parContainer.FieldByName("cdverba").AsInteger
                                    locSQLHis = locSQLHis & " AND CDTIPODESPESA = 4 "
                                    locSQLHis = locSQLHis & " AND CDMATRICULA = " & parContainer.FieldByName("cdMatricula").AsInteger
                                    locSQLHis = locSQLHis & " AND Sqcontrato = " & parContainer.FieldByName("Sqcontrato").AsInteger
                                    locSQLHis = locSQLHis & " AND cdTipoDespesaRetencao  = 3 "
                                    locSQLHis = locSQLHis & " AND VLMENSAL = " & supConverteNumeroFormatoAmericano(locSaldoServidor)
                                    If Not supCreateRecordset(locSQLHis, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARDONLY, glbPlataforma) Then
                                        GoTo Erro
                                    End If
                                    ' The jump to Proximo bypasses MoveNext for a deleted row.
                                    parContainer.Delete()
                                    GoTo Proximo
                                End If
                                ' In type-3 mode a zeroed row is kept, but no further entries are
                                ' tried for it.
                                If locVlVerba = 0 Then
                                    Exit For
                                End If
                            End If
                        End If
                    Else
                        ' Without a reference column the entry's own vlSaldo is not required to be
                        ' positive, and the entry's cdReferencia, converted with Val, selects the
                        ' per-location balance.
                        If locCampoReferencia = "" And parContainer.FieldByName("cdLocalContabil").AsInteger = locVerbaFichaRetencao(locIndice2).cdLocalContabil And locVlVerba > 0 And locVerbaFichaRetencao(locIndice2).cdTipoDespesa = 1 And Not parDespesaRetencaoTipo3 Then
                            locValor = funBuscaSaldoporLotacaoContainer(parContainer.FieldByName("cdLocalContabil").AsInteger, locVerbaFichaRetencao(locIndice2).cdverba, Val(locVerbaFichaRetencao(locIndice2).cdReferencia), glfContainerSaldoporLotacao)
                            If locValor > 0 Then
                                ' Here the per-location balance, not the entry's vlSaldo, decides
                                ' between taking the entry whole and taking only the row's
                                ' remainder; in the partial case the entry's vlSaldo is not
                                ' changed.
                                If locValor <= locVlVerba Then
                                    locSaldoServidor = locVerbaFichaRetencao(locIndice2).vlSaldo
                                    subAtualizaSaldoporLotacaoContainer(locVerbaFichaRetencao(locIndice2).cdLocalContabil, locVerbaFichaRetencao(locIndice2).cdverba, locVerbaFichaRetencao(locIndice2).cdReferencia, locVerbaFichaRetencao(locIndice2).vlSaldo * -1, glfContainerSaldoporLotacao)
                                    locVlVerba = locVlVerba - locVerbaFichaRetencao(locIndice2).vlSaldo
                                    locVerbaFichaRetencao(locIndice2).vlSaldo = CDbl(Format6(locVerbaFichaRetencao(locIndice2).vlSaldo, "0.00")) - CDbl(Format6(locVerbaFichaRetencao(locIndice2).vlSaldo, "0.00"))
                                Else
                                    locSaldoServidor = locVlVerba
                                    subAtualizaSaldoporLotacaoContainer(locVerbaFichaRetencao(locIndice2).cdLocalContabil, locVerbaFichaRetencao(locIndice2).cdverba, locVerbaFichaRetencao(locIndice2).cdReferencia, locSaldoServidor * -1, glfContainerSaldoporLotacao)
                                    locVlVerba = 0
                                End If
                                ' Logs the allocation with the same argument order as the
                                ' referenced branch.
                                locSQLHis = "Exec SP_" & locNomeTabelaRetencaoWork
                                locSQLHis = locSQLHis & " " & parContainer.FieldByName("cdMatricula").AsInteger
                                locSQLHis = locSQLHis & "," & parContainer.FieldByName("Sqcontrato").AsInteger
                                locSQLHis = locSQLHis & "," & parContainer.FieldByName("cdverba").AsInteger
                                locSQLHis = locSQLHis & ",'" & Format6(parContainer.FieldByName("DtCompetencia").AsString, "mm/dd/yyyy") & "'"
                                locSQLHis = locSQLHis & "," & parContainer.FieldByName("tpCalculo").AsInteger
                                locSQLHis = locSQLHis & "," & parContainer.FieldByName("sqHabilitacao").AsInteger
                                locSQLHis = locSQLHis & ",'" & parContainer.FieldByName("inRetificacao").AsString & "'"
                                locSQLHis = locSQLHis & "," & Format6(locVerbaFichaRetencao(locIndice2).cdEvento, "0000")
                                locSQLHis = locSQLHis & ",'" & locVerbaFichaRetencao(locIndice2).cdCategoriaEconomica & "'"
                                locSQLHis = locSQLHis & "," & locVerbaFichaRetencao(locIndice2).cdTipoDespesa
                                locSQLHis = locSQLHis & "," & supConverteNumeroFormatoAmericano(locSaldoServidor)
                                locSQLHis = locSQLHis & "," & locVerbaFichaRetencao(locIndice2).cdMatricula
                                locSQLHis = locSQLHis & "," & locVerbaFichaRetencao(locIndice2).Sqcontrato & ";"
                                locSQLCabecaHis = locSQLCabecaHis & locSQLHis
                                If Not supCreateRecordset(locSQLCabecaHis, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARDONLY, glbPlataforma) Then
                                    GoTo Erro
                                End If
                                locSQLCabecaHis = ""
                                parContainer.FieldByName("vlValor").AsCurrency = locVlVerba
                                If locVlVerba = 0 And Not parDespesaRetencaoTipo3 Then
                                    locSQLHis = "DELETE FROM " & locTabelaWorkFicha
                                    locSQLHis = locSQLHis & " WHERE  CDVERBA = " & parContainer.FieldByName("cdverba").AsInteger
                                    locSQLHis = locSQLHis & " AND CDTIPODESPESA = 4 "
                                    locSQLHis = locSQLHis & " AND CDMATRICULA = " & parContainer.FieldByName("cdMatricula").AsInteger
                                    locSQLHis = locSQLHis & " AND Sqcontrato = " & parContainer.FieldByName("Sqcontrato").AsInteger
                                    locSQLHis = locSQLHis & " AND cdTipoDespesaRetencao  = 3 "
                                    locSQLHis = locSQLHis & " AND VLMENSAL = " & supConverteNumeroFormatoAmericano(locSaldoServidor)
                                    If Not supCreateRecordset(locSQLHis, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARDONLY, glbPlataforma) Then
                                        GoTo Erro
                                    End If
                                    parContainer.Delete()
                                    GoTo Proximo
                                End If
                                If locVlVerba = 0 Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
                ' Advances only for rows that were kept; deleted rows reach Proximo directly.
                parContainer.MoveNext()
Proximo:
            Loop

            Exit Sub
' Shared exit for failed statements; it ends the routine with no indication to the caller.
Erro:


        End Sub

        ''' <summary>
        ''' Appends one row pairing an original matricula, contract, verba, reference, rectification
        ''' flag and amount with their adjusted counterparts and adjusted location. The container
        ''' must define every field named here; vlVerba is written as currency and vlVerbaAjustada
        ''' as double.
        ''' </summary>
        Private Sub subInsereMatriculaDesprezarSintetico(ByVal parContainer As SULibrary.clsContainer, ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal parcdVerba As Short,
                                                        ByVal parcdReferencia As Short, ByVal parinRetificacao As String, ByVal parvlVerba As Double, ByVal parcdMatriculaAjustada As Integer, ByVal parsqContratoAjustado As Short,
                                                        ByVal parcdVerbaAjustada As Short, ByVal parcdLocalContabilAjustado As Short, ByVal parvlVerbaAjustada As Double)

            parContainer.Insert()

            parContainer.FieldByName("cdMatricula").AsInteger = parCdMatricula
            parContainer.FieldByName("sqContrato").AsInteger = parSqContrato
            parContainer.FieldByName("cdverba").AsInteger = parcdVerba
            parContainer.FieldByName("cdReferencia").AsInteger = parcdReferencia
            parContainer.FieldByName("inRetificacao").AsString = parinRetificacao
            parContainer.FieldByName("vlVerba").AsCurrency = parvlVerba
            parContainer.FieldByName("cdMatriculaAjustada").AsInteger = parcdMatriculaAjustada
            parContainer.FieldByName("sqContratoAjustado").AsInteger = parsqContratoAjustado
            parContainer.FieldByName("cdverbaAjustado").AsInteger = parcdVerbaAjustada
            parContainer.FieldByName("cdLocalContabilAjustado").AsInteger = parcdLocalContabilAjustado
            parContainer.FieldByName("vlVerbaAjustada").AsDouble = parvlVerbaAjustada

        End Sub

        ''' <summary>
        ''' Exposes a Boolean field as Short, so VB conversion applies: True reads back as -1, False
        ''' as 0, and any nonzero value assigned is stored as True.
        ''' </summary>
        Public Property GeraLocalContabilDepesaInformada As Short
            Get
                GeraLocalContabilDepesaInformada = locGeraLocalContabilDepesaInformada
            End Get
            Set(value As Short)
                locGeraLocalContabilDepesaInformada = value
            End Set
        End Property


        ''' <summary>
        ''' Same Boolean-to-Short mapping as above: assigning 5 and reading back gives -1.
        ''' </summary>
        Public Property RelatorioLocalContabilOrigem As Short
            Get
                RelatorioLocalContabilOrigem = locRelatorioLocalContabilOrigem
            End Get
            Set(value As Short)
                locRelatorioLocalContabilOrigem = value
            End Set
        End Property

        Public locRelatorioLocalContabilOrigem As Boolean
        Public locGeraLocalContabilDepesaInformada As Boolean

        Private Sub CarregaReferencia()
            Dim locReferencia As String = ""
            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                locReferencia = "cdVinculoEmpregaticio"
            Else
                If locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                    locReferencia = "nrSequenciaIndicador"
                Else
                    Exit Sub
                End If
            End If
            ' The column name is embedded unquoted, so each row lacking cdReferenciaFuncionario
            ' gets its own value of the reference column. This has to run before the reset below,
            ' or rows that get reset would save 0.
            glbSQL = "Update " & locTabelaWorkFicha
            glbSQL = glbSQL & " set cdReferenciaFuncionario = " & locReferencia
            glbSQL = glbSQL & " WHERE cdReferenciaFuncionario IS NULL "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARDONLY, glbPlataforma) Then
                GoTo Erro
            End If

            ' Finds each distinct reference/verba pair, with its category, that has no ICEvento
            ' row in this exercise, matching ICEvento.cdReferencia to the reference column and
            ' ICEvento.cdEvento to cdVerba.
            glbSQL = "Select distinct " & locReferencia & ", cdCategoriaEconomica, cdVerba  from " & locTabelaWorkFicha
            glbSQL = glbSQL & " where not exists(Select ICEvento.cdReferencia from ICEvento"
            glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
            glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
            glbSQL = glbSQL & " and ICEvento.cdReferencia =" & locTabelaWorkFicha & "." & locReferencia
            glbSQL = glbSQL & " and ICEvento.cdEvento =" & locTabelaWorkFicha & ".cdVerba)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DYNASET, glbPlataforma) Then
                GoTo Erro
            End If

            ' Each unmatched pair falls back to reference 0, and its category is set to the value
            ' read for that pair; when one pair appears with several categories, the last one read
            ' is what remains.
            Do Until glbSnapShot.EOF
                glbSQL = "Update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set " & locReferencia & " = 0"
                glbSQL = glbSQL & ", cdCategoriaEconomica = '" & glbSnapShot("cdCategoriaEconomica").Value & "'"
                glbSQL = glbSQL & " where cdVerba =" & glbSnapShot("cdverba").Value
                glbSQL = glbSQL & " and " & locReferencia & " = " & glbSnapShot(locReferencia).Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARDONLY, glbPlataforma) Then
                    GoTo Erro
                End If
                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

            ' Second pass: every ICEvento entry of the exercise with a positive reference pushes
            ' its category onto work rows with the same verba and reference. Rows reset to 0 above
            ' are left out because reference 0 is excluded here, so they keep the category set in
            ' the reset step.
            glbSQL = "Select cdCategoriaEconomica, cdEvento, cdReferencia from ICEvento"
            glbSQL = glbSQL & " where cdReferencia > 0"
            glbSQL = glbSQL & " and nrAnoExercicio =" & locAnoExercicio
            glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DYNASET, glbPlataforma) Then
                GoTo Erro
            End If

            Do Until glbSnapShot.EOF
                glbSQL = "Update " & locTabelaWorkFicha
                glbSQL = glbSQL & " set cdCategoriaEconomica = '" & glbSnapShot("cdCategoriaEconomica").Value & "'"
                glbSQL = glbSQL & " where cdVerba =" & glbSnapShot("cdEvento").Value
                glbSQL = glbSQL & " and " & locReferencia & " = " & glbSnapShot("cdReferencia").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARDONLY, glbPlataforma) Then
                    GoTo Erro
                End If
                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

            Exit Sub

' Failed statements land here, and the routine ends silently with the earlier updates already
' applied.
Erro:


        End Sub

    End Class
