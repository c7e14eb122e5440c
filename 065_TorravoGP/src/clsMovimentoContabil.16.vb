Imports GP.Dominio

Imports GARMETIX.eSocial.eSocialFila

Imports System.Math

Imports SULibrary

Imports VBLibrary

Partial Public Class clsMovimentoContabil

    ''' <summary>
    ''' PMsg is used only through Text and Refresh for progress. When
    ''' dadosSelecaoFuncionario.inOpcaoFiltragem is "M", three things change: a row still short
    ''' after more than 20 passes sets locInterrompe to -1, which ends the loop after that row;
    ''' parked 9222 rows do not suppress the report; and the leftover scan may also use balances of
    ''' the marked matrícula/contract. Most SQL failures end the method at once, which skips the
    ''' deferred 9222 passes, the work-table cleanup and report finalization.
    ''' </summary>
    Private Sub ProcessaVerbasRetencaoFicha(PMsg As Object, ByVal dadosSelecaoFuncionario As Seleciona)

        Dim contador As Integer
        Dim i As Integer
        Dim y As Integer
        Dim Rst As DAORecordset
        ' Sequencia holds the matrícula of the row last marked on the negative or nextRegister
        ' path, paired with ultimoContrato02. It is cleared when a new row's matrícula differs,
        ' and the leftover scan in nextRegister skips balances owned by that matrícula and
        ' contract.
        Dim Sequencia As Integer
        Dim ultimoContrato02 As Short

        ' Estatistica becomes True once an insufficient-balance block is printed; if it stays
        ' False the report is flagged cancelled at the end. imp records that the report header was
        ' already started. Both are Short values used as booleans.
        Dim Estatistica As Short
        Dim imp As Short

        ' These hold the key of the group being processed and are compared at the check label.
        ' UltimoFuncionario stores the DtCompetencia value, not an employee identifier.
        Dim UltimoFuncionario As String = ""
        Dim ultimaMatricula As Integer
        Dim ultimoContrato As Short
        Dim UltimoTipoCalculo As Short
        Dim ultimaHabilitacao As Short
        Dim ultimoIndexLido As Short
        ' vlVerbAjuste is the part of the row's vlMensal not yet covered by a balance. Each
        ' consumption subtracts from it, and zero ends the search for that row.
        Dim vlVerbAjuste As Decimal
        Dim Linha As String = ""
        ' indexVerba counts passes through proximoVinculo for the current row. Above 20, the code
        ' moves on to reverIndexStore, then to cross-matrícula mode, and finally to the report.
        Dim indexVerba As Short
        Dim cdVinculoEmpregaticio As Short
        Dim mudouVinculo As Boolean
        Dim achouOutroVinculo As Boolean
        Dim ReverIndex As Boolean
        ' vlFoiAjusteComValor is the amount consumed in the latest step. It is the amount the
        ' stored procedure receives for ordinary rows and for every nextRegister posting.
        Dim vlFoiAjusteComValor As Decimal
        Dim strCampoVinculo As String = ""
        Dim relacaoEmpregatio As String
        Dim sqlAjuste As String = ""
        Dim myswork As String = ""
        Dim proximaVerba As Boolean

        ' proximoVinculoEmpreg is the reference whose balance is being tried. It differs from
        ' cdVinculoEmpregaticio when verificaOutroVinculo picked a balance of another reference.
        ' firstSequencia stays 0 until the row has switched reference once, and reverIndexStore's
        ' extra scan runs only while it is 0.
        Dim proximoVinculoEmpreg As Short
        Dim firstSequencia As Short

        ' In the zero-lotação fallback, existeDown False restricts the scan to other references,
        ' and True allows any reference. myBusca is set after reverIndexStore posts an allocation,
        ' so the nextRegister leftover scan does not post the same row again. integracao9222
        ' becomes -1 when a 9222 row is parked and 1 when a 9222 row ends fully covered. The
        ' parking check is bypassed when integracao9222 holds -999.
        Dim existeDown As Boolean
        Dim existeDespesa9222 As Boolean
        Dim myBusca As Boolean
        Dim integracao9222 As Short

        Dim Interno As clsContainer
        Dim vrSaldoporLotacao As Decimal

        ' Interno is a local container of parked 9222 rows. It holds the row keys,
        ' cdIndiceContador with the balance index at parking time, the remainder in vlValor, and
        ' both reference columns, which the final subProcessaRetencao9222Container passes use as
        ' match keys.
        Interno = New clsContainer()
        Interno.AddField("cdMatricula", enuContainerDataType.itInteger)
        Interno.AddField("sqContrato", enuContainerDataType.itInteger)
        Interno.AddField("cdVerba", enuContainerDataType.itInteger)
        Interno.AddField("dtCompetencia", enuContainerDataType.itDate)
        Interno.AddField("tpCalculo", enuContainerDataType.itInteger)
        Interno.AddField("sqHabilitacao", enuContainerDataType.itInteger)

        Interno.AddField("inRetificacao", enuContainerDataType.itDate)
        Interno.AddField("cdLocalContabil", enuContainerDataType.itInteger)
        Interno.AddField("cdLocalContabilTemp", enuContainerDataType.itInteger)
        Interno.AddField("cdIndiceContador", enuContainerDataType.itInteger)
        Interno.AddField("vlValor", enuContainerDataType.itCurrency)
        Interno.AddField("cdReferencia", enuContainerDataType.itInteger)
        Interno.AddField("cdReferenciaFuncionario", enuContainerDataType.itInteger)

        ' Flag que indica se existe Retificação Negativo para a Ficha Funcional
        ' Sera usado para gerar a tabela ICMovimentoAjuste
        glfTemRetificacao_SaldoNegativo = False

        ' These setup calls run before locInterrompe is tested and before the query. The query and
        ' the loop read locAtualizarVerbasRetencao, locAtualizarVerbasRetencao9111 and
        ' locVerbaFichaRetencao. CarregarSaldoParaRetencao is the only one of these calls that
        ' receives the employee selection.
        Call CarregaVerbasRetencaoDiferente9999()

        Call SelecionaVerbasparaRetencao()

        Call CriaTabelaWorkRetencao()

        Call SelecaoVerbasparaAtualizar()

        Call CarregarSaldoParaRetencao(dadosSelecaoFuncionario)

        ' A nonzero locInterrompe after loading ends the method before any row is read, so no
        ' report is started or finalized.
        If locInterrompe <> 0 Then
            Exit Sub
        End If

        ' Limpando o Flag do Processado do Saldo de Retenção.
        Call InicializaFlagTabelaWorkRetencao()

        ' Linha is a 132-character buffer that supMontaLinha fills column by column for the report
        ' lines.
        Linha = Space(132)

        ' When the split list has an upper bound above zero, the query orders by cdEventoRetencao
        ' first, so rows sharing a retention event are consumed one after another. For example, a
        ' two-code list gives a bound of 1 and sets proximaVerba.
        If UBound6(Split6(locAtualizarVerbasRetencao9111, ",", -1, CompareMethod.Binary), 1) > 0 Then
            proximaVerba = True
        Else
            proximaVerba = False
        End If

        'Para não ficar com verbas duplicadas na retenção, ali no SQL
        'coloquei o distinc e a tabela de verbas trabalho só pode
        'utilizar as verbas da pasta 4, que são as verbas de Retenção, como
        'no programa é utilizado o cdverba que é usado para retenção, pode
        'acontecer de existir o mesmo cdverba para dois tipo de campo no 9111
        'como 0132 despesa e o mesmo 0132 como retenção. Cuidado,
        'não irá duplicar as despesas, isso esta sendo tratado na tabela de Despesa.

        'O cdverba não existe é somente para controlar.

        glbSQL = "Select "
        ' Besides the work-table columns, the query returns cdReferencia, cdMatriculaRetencao,
        ' sqContratoRetencao and cdReferenciaFuncionario. The loop and the deferred 9222 passes
        ' read these.
        glbSQL = glbSQL & " cdMatricula , Sqcontrato, DtCompetencia, tpCalculo, " & _
                                "sqHabilitacao, cdverba, inRetificacao, dtPagamento, vlComplemento, " & _
                                "vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, " & _
                                "qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, " & _
                                "InHabilitadoMovto, vlMedia, cdVinculoEmpregaticio, cdCategoriaEconomica, " & _
                                "cdTipoDespesa, cdlocal, cdEventoRetencao, cdCategoriaRetencao, " & _
                                "cdLocalContabil, cdLocalContabilDespesa, cdVerbaRetencao, " & _
                                "cdTipoDespesaRetencao, CampoNivel1, CampoNivel2, CampoNivel3, CampoNivel4, " & _
                                "CampoNivel5, CampoNivel6, CampoNivel7, CampoNivel8, CampoNivel9, " & _
                                "CampoNivel10, CampoNivel11, CampoNivel12, CampoNivel13, CampoNivel14, " & _
                                "CampoNivel15, CampoNivel16, CampoNivel17, CampoNivel18, CampoNivel19, " & _
                                "CampoNivel20, CampoNivel21, cdLocalContabilTemp, cdLocalContabil_Origem "


        ' inReferencia "V" or "I" selects which column is aliased as cdReferencia. Any other value
        ' yields a constant 0, so cdReferencia is always present in the result.
        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
            strCampoVinculo = "cdVinculoEmpregaticio"
        ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
            strCampoVinculo = "nrSequenciaIndicador"
        End If

        If strCampoVinculo <> "" Then
            glbSQL = glbSQL & "," & strCampoVinculo & " as cdReferencia "
        Else
            glbSQL = glbSQL & " , 0 as cdReferencia "
        End If

        'Verificar se existe vínculo da retenção
        glbSQL = glbSQL & " , cdMatriculaRetencao, sqContratoRetencao "

        glbSQL = glbSQL & " , cdReferenciaFuncionario "

        glbSQL = glbSQL & "  from " & locTabelaWorkFicha
        ' Mid drops the last character of locAtualizarVerbasRetencao. For example, "10,20,"
        ' becomes "10,20" inside the IN list.
        glbSQL = glbSQL & " where cdVerba in (" & Mid(locAtualizarVerbasRetencao, 1, Len6(locAtualizarVerbasRetencao) - 1) & ")"

        ' Vai ordernar pelo codigo do evento de retenção para vmais de uma verba retenção do mesmo codigo
        ' atualizar o saldo de retenção de uma única vez
        ' esta sendo tratado na chamada do PackageWork para não alterar o sqcontrato errado 
        ' devido a atualização do saldo de apenas uma verba

        glbSQL = glbSQL & " order by "
        ' Within a matrícula and contract, vlMensal descending puts larger values first, so they
        ' claim balance before smaller ones.
        If proximaVerba = True Then
            glbSQL = glbSQL & " cdEventoRetencao ASC , "
        End If
        glbSQL = glbSQL & " cdMatricula,sqContrato "

        ' Nova Coluna
        glbSQL = glbSQL & " ,vlMensal Desc"

        ' If the query cannot be opened the method ends before any report is started.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Rst) Then
            Exit Sub
        End If

        ' The procedure is generated for this run, and every saldo posting below executes it by
        ' name.
        Call CriaStoreProcedureVerbasRetencao(locNomeTabelaRetencaoWork)

        Dim tentativas As Short = 0

        ' funExisteSPIntegracao confirms the generated procedure exists. If it does not, creation
        ' is retried inside the loop, and the existence check is repeated after each attempt.
        If Not funExisteSPIntegracao(locNomeTabelaRetencaoWork) Then

            tentativas = 1

            Do

                Call CriaStoreProcedureVerbasRetencao(locNomeTabelaRetencaoWork)

                If funExisteSPIntegracao(locNomeTabelaRetencaoWork) Then
                    Exit Do
                End If

                tentativas = tentativas + 1

            Loop While tentativas <= 20

            ' Reaching the counter limit means the procedure could not be created. The user is
            ' told, and the method ends before any row is processed.
            If tentativas >= 20 Then
                supSMsgBox("Após 20 tentativas, não foi possível criar a estrutura de otimização da integração contábil. Geração cancelada.", vbInformation + vbOKOnly)
                Exit Sub
            End If

        End If

        ' codigoVerba and retificacao are the look-ahead state of the current row: the verba and
        ' inRetificacao of a non-B row. They are cleared to 0 and "" for B rows and at the end of
        ' data, which sends those rows down the ordinary allocation path.
        Dim codigoVerba As Short
        Dim retificacao As String = ""
        ' Each outer iteration starts a group from the current row's keys. GoTo check then sends
        ' every row of that group through nextFuncionario, and the first row that differs falls to
        ' fimRegistro and begins the next iteration.
        While Not Rst.EOF

            ultimaMatricula = Rst.Fields("cdMatricula").Value
            ultimoContrato = Rst.Fields("Sqcontrato").Value
            ultimoIndexLido = Rst.Fields("cdverba").Value
            UltimoFuncionario = Rst.Fields("DtCompetencia").Value
            UltimoTipoCalculo = Rst.Fields("tpCalculo").Value
            ultimaHabilitacao = Rst.Fields("sqHabilitacao").Value

            indexVerba = 0
            cdVinculoEmpregaticio = 0
            mudouVinculo = False
            proximoVinculoEmpreg = 0
            firstSequencia = 0

            ' A new matrícula clears the Sequencia/ultimoContrato02 marker, so the previous
            ' employee's balances are no longer excluded in the nextRegister leftover scan.
            If ultimaMatricula <> Sequencia Then
                Sequencia = 0
                ultimoContrato02 = 0
            End If

            ' The reference starts as the row's cdReferencia when a reference mode is configured.
            ' A null cdReferencia, or no mode, leaves it at 0.
            If Trim(locContainerICTipo.FieldByName("inReferencia").Value) <> "" Then
                If Not IsNull(Rst("cdReferencia").Value) Then
                    cdVinculoEmpregaticio = Rst("cdReferencia").Value
                End If
            End If

            ' At the group's first row, check compares the keys just read with the same row, so
            ' processing starts at nextFuncionario.
            GoTo check

' This is the per-row entry point. Progress is shown, and DoEvents6 is called between rows before
' locInterrompe is tested.
nextFuncionario:
            contador = contador + 1
            PMsg.Text = "Atualizando Verbas de Retenção..." & contador & " de " & Rst.RecordCount
            PMsg.Refresh()
            DoEvents6()

            achouOutroVinculo = True

            If locInterrompe <> 0 Then
                GoTo fimRegistro
            End If

            myBusca = False
            ' The remainder starts as the row's full vlMensal, and valorTotal starts from the same
            ' value below.
            vlVerbAjuste = CDbl(Rst.Fields("vlMensal").Value)
            Dim valorTotal As Double

            ' For a non-B row, the next record is peeked and the cursor is moved back. When the
            ' next record has the same matrícula, contract and verba and is a B row, valorTotal
            ' becomes the net of the pair: next minus current for a C row, current minus next
            ' otherwise. For example, C 100 followed by B 60 gives -40, which later takes the
            ' negative path, while C 100 followed by B 150 gives 50.
            If Rst.Fields("inRetificacao").Value <> "B" Then
                If (Rst.AbsolutePosition + 1) <= Rst.RecordCount Then
                    codigoVerba = Rst.Fields("cdverba").Value
                    retificacao = Rst.Fields("inRetificacao").Value
                    valorTotal = vlVerbAjuste
                    Rst.MoveNext()
                    If Not Rst.EOF Then
                        ' A next record from another matrícula or contract clears
                        ' achouOutroVinculo, which marks the current row as the last of its
                        ' contract. Reaching the end of data does the same.
                        If Not (ultimaMatricula = Rst.Fields("cdMatricula").Value And ultimoContrato = Rst.Fields("Sqcontrato").Value) Then
                            achouOutroVinculo = False
                        ElseIf codigoVerba = Rst.Fields("cdverba").Value AndAlso Rst.Fields("inRetificacao").Value = "B" Then
                            If retificacao = "C" Then
                                valorTotal = CDbl(Rst.Fields("vlMensal").Value) - valorTotal
                            Else
                                valorTotal -= CDbl(Rst.Fields("vlMensal").Value)
                            End If
                        End If
                    Else
                        achouOutroVinculo = False
                    End If
                    Rst.MovePrevious()

                    ' A C row that is the last of its contract skips allocation: valorTotal
                    ' becomes minus its own vlMensal (80 becomes -80) and the row goes straight to
                    ' nextRegister. All other rows start the balance search at proximoVinculo.
                    If achouOutroVinculo OrElse retificacao <> "C" Then
                        GoTo proximoVinculo
                    End If
                    valorTotal = valorTotal * -1
                    Sequencia = Rst.Fields("cdMatricula").Value
                    ultimoContrato02 = Rst.Fields("Sqcontrato").Value
                    ultimoIndexLido = Rst.Fields("cdverba").Value
                    ' Flag que indica se existe Retificação Negativo para a Ficha Funcional
                    ' Sera usado para gerar a tabela ICMovimentoAjuste
                    glfTemRetificacao_SaldoNegativo = True
                    GoTo nextRegister
                Else
                    codigoVerba = 0
                    retificacao = ""
                    valorTotal = 0
                End If
            Else
                codigoVerba = 0
                retificacao = ""
                valorTotal = 0
            End If

' This starts a pass over locVerbaFichaRetencao from index 1, and indexVerba counts the pass for
' this row.
proximoVinculo:
            indexVerba = indexVerba + 1
            i = 1
            GoTo testaVerba

verificaVerba:
            ' A balance with the same matrícula, contract and current reference is tried first.
            ' Otherwise verificaOutroVinculo may pick a balance of another reference.
            If locVerbaFichaRetencao(i).cdMatricula = Rst.Fields("cdMatricula").Value And locVerbaFichaRetencao(i).Sqcontrato = Rst.Fields("Sqcontrato").Value _
                        And locVerbaFichaRetencao(i).cdReferencia = cdVinculoEmpregaticio Then
                proximoVinculoEmpreg = cdVinculoEmpregaticio
            Else
                GoTo verificaOutroVinculo
            End If

calculaSaldo:
            ' Only a positive balance with a positive remainder is consumed here; anything else
            ' moves on to the next entry.
            If Not (locVerbaFichaRetencao(i).vlSaldo > 0 And vlVerbAjuste > 0) Then
                GoTo proximaVerbaFicha
            End If

            vrSaldoporLotacao = 0
            ' When locTem9222 is set, the available amount is the lotação balance for the row's
            ' cdLocalContabil_Origem, this verba and the reference (the alternative reference when
            ' one was chosen). Otherwise it is the entry's vlSaldo.
            If locTem9222 Then
                If proximoVinculoEmpreg = cdVinculoEmpregaticio Then
                    vrSaldoporLotacao = funBuscaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(i).cdverba, cdVinculoEmpregaticio, glfContainerSaldoporLotacao)
                Else
                    vrSaldoporLotacao = funBuscaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(i).cdverba, proximoVinculoEmpreg, glfContainerSaldoporLotacao)
                End If
            Else
                vrSaldoporLotacao = CDbl(locVerbaFichaRetencao(i).vlSaldo)
            End If

            ' When there is no lotação balance, every entry is scanned for a positive lotação
            ' balance, at most twice. The first scan accepts only entries of a reference other
            ' than the current one. If none matched, existeDown is set and the second scan accepts
            ' any reference.
            If vrSaldoporLotacao <= 0 Then
                existeDown = False
                Do
                    For y = 1 To UBound6(locVerbaFichaRetencao, 1)
                        vrSaldoporLotacao = 0
                        vrSaldoporLotacao = funBuscaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(y).cdverba, locVerbaFichaRetencao(y).cdReferencia, glfContainerSaldoporLotacao)

                        ' A match also needs a positive entry balance and either a positive
                        ' remainder or, for a negative net with nothing left, a zero remainder.
                        If vrSaldoporLotacao > 0 And (Not (locVerbaFichaRetencao(y).cdReferencia = cdVinculoEmpregaticio) Or existeDown) _
                            AndAlso (locVerbaFichaRetencao(y).vlSaldo > 0 And vlVerbAjuste > 0 Or locVerbaFichaRetencao(y).vlSaldo > 0 And vlVerbAjuste = 0 And valorTotal < 0) Then
                            existeDown = True
                            ' Each match consumes the smaller of the entry balance and the
                            ' remainder. For example, balance 30 and remainder 100 post 30 and
                            ' leave 70, while balance 80 and remainder 50 post 50 and leave the
                            ' entry at 30.
                            If locVerbaFichaRetencao(y).vlSaldo < vlVerbAjuste Then
                                vlFoiAjusteComValor = locVerbaFichaRetencao(y).vlSaldo
                                vlVerbAjuste = vlVerbAjuste - locVerbaFichaRetencao(y).vlSaldo
                                locVerbaFichaRetencao(y).vlSaldo = locVerbaFichaRetencao(y).vlSaldo - locVerbaFichaRetencao(y).vlSaldo
                                Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(y).cdverba, locVerbaFichaRetencao(y).cdReferencia, locVerbaFichaRetencao(y).vlSaldo * -1, glfContainerSaldoporLotacao)
                            Else
                                vlFoiAjusteComValor = vlVerbAjuste
                                locVerbaFichaRetencao(y).vlSaldo = locVerbaFichaRetencao(y).vlSaldo - vlFoiAjusteComValor
                                Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(y).cdverba, locVerbaFichaRetencao(y).cdReferencia, vlFoiAjusteComValor * -1, glfContainerSaldoporLotacao)
                                vlVerbAjuste = 0
                            End If

                            ' Atualiza Saldo 
                            glbSQL = "Exec SP_" & locNomeTabelaRetencaoWork
                            glbSQL = glbSQL & " " & Rst.Fields("cdMatricula").Value
                            glbSQL = glbSQL & ", " & Rst.Fields("Sqcontrato").Value
                            glbSQL = glbSQL & "," & Rst.Fields("cdverba").Value
                            glbSQL = glbSQL & ",'" & Format6(Rst.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "'"
                            glbSQL = glbSQL & "," & Rst.Fields("tpCalculo").Value
                            glbSQL = glbSQL & "," & Rst.Fields("sqHabilitacao").Value
                            glbSQL = glbSQL & ",'" & Rst.Fields("inRetificacao").Value & "'"

                            'ou seja se tem registro 9222, para que não considere a lotação do 9222, no campo Lotaçao do 9384
                            If existeDown Then
                                glbSQL = glbSQL & "," & Format6(locVerbaFichaRetencao(y).cdEvento, "0000", 0, 0)
                            Else
                                glbSQL = glbSQL & "," & Format6(locVerbaFichaRetencao(y).cdEvento, "0000", 0, 0)
                            End If

                            glbSQL = glbSQL & ",'" & locVerbaFichaRetencao(y).cdCategoriaEconomica & "'"
                            glbSQL = glbSQL & "," & locVerbaFichaRetencao(y).cdTipoDespesa

                            ' Ordinary rows post the amount consumed. A retificação row with a
                            ' non-positive net posts its full vlMensal instead.
                            If valorTotal > 0 Or codigoVerba = 0 Or retificacao = "" Then
                                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(vlFoiAjusteComValor)
                            Else
                                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Rst.Fields("vlMensal").Value)
                            End If

                            glbSQL = glbSQL & "," & locVerbaFichaRetencao(y).cdMatricula
                            glbSQL = glbSQL & "," & locVerbaFichaRetencao(y).Sqcontrato & ";"
                            myswork = myswork & glbSQL

                            ' The command is run at once and myswork is emptied afterwards. A
                            ' failure ends the method.
                            If Not supCreateRecordset(myswork, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                Exit Sub
                            End If

                            ' Alterei de posição pois a matricula pode haver alteração
                            myswork = ""
                            ' The work rows matching the entry's event and expense type, plus this
                            ' row's reference, matrícula and contract, take the entry's economic
                            ' category.
                            glbSQL = "UPDATE " & locTabelaWorkFicha
                            glbSQL = glbSQL & " SET CDCATEGORIAECONOMICA = " & locVerbaFichaRetencao(y).cdCategoriaEconomica
                            glbSQL = glbSQL & " WHERE  CDVERBA = " & locVerbaFichaRetencao(y).cdEvento
                            glbSQL = glbSQL & " AND CDTIPODESPESA = " & locVerbaFichaRetencao(y).cdTipoDespesa
                            ' Validar quando Exitir 9222 no Mês
                            glbSQL = glbSQL & " AND CDVINCULOEMPREGATICIO = " & Rst.Fields("cdReferencia").Value
                            glbSQL = glbSQL & " AND CDMATRICULA = " & Rst.Fields("cdMatricula").Value
                            glbSQL = glbSQL & " AND Sqcontrato = " & Rst.Fields("Sqcontrato").Value
                            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                Exit Sub
                            End If

                            ' A successful allocation clears the negative-retificação flag.
                            glfTemRetificacao_SaldoNegativo = False

                            'Funcionário possuia Retificação em Aberto ou Inativo, que não sera efetivado na Retenção
                            If vlVerbAjuste = 0 Or ((valorTotal < 0) Or (codigoVerba <> 0) Or (retificacao <> "")) Then
                                GoTo reverIndexStore
                            End If

                        End If
                    Next y

                    ' There are at most two scans: a hit in the first ends the loop, otherwise the
                    ' second runs with existeDown set.
                    If existeDown Then
                        Exit Do
                    End If
                    existeDown = True
                Loop
            End If

            ' Rows with a positive net, or with no look-ahead state, take the ordinary allocation.
            ' Rows with a non-positive net go to the else branch.
            If valorTotal > 0 Or codigoVerba = 0 Or retificacao = "" Then

                ' Balances of expense type 3 trigger parking of event 9222 rows. The first time
                ' such a row is seen, it is stored in Interno with the balance index and the
                ' remainder, and the balance is left untouched. A row already stored just moves on
                ' to the next entry.
                If locVerbaFichaRetencao(i).cdTipoDespesa = 3 And Not integracao9222 = -999 Then

                    existeDespesa9222 = funEncontrouVerba9222Container(Rst.Fields("cdMatricula").Value, Rst.Fields("Sqcontrato").Value, Rst.Fields("cdverba").Value, Interno)

                    If Rst("cdEventoRetencao").Value = 9222 And Not existeDespesa9222 Then
                        integracao9222 = -1

                        Interno.Insert()
                        Interno.FieldByName("cdMatricula").AsInteger = Rst.Fields("cdMatricula").Value
                        Interno.FieldByName("Sqcontrato").AsInteger = Rst.Fields("Sqcontrato").Value
                        Interno.FieldByName("cdLocalContabil").AsInteger = Rst.Fields("cdLocalContabil").Value
                        Interno.FieldByName("cdIndiceContador").AsInteger = i

                        Interno.FieldByName("cdVerba").AsInteger = Rst.Fields("cdverba").Value
                        Interno.FieldByName("vlValor").AsCurrency = vlVerbAjuste

                        Interno.FieldByName("dtCompetencia").AsString = Rst.Fields("DtCompetencia").Value

                        Interno.FieldByName("tpCalculo").AsInteger = Rst.Fields("tpCalculo").Value
                        Interno.FieldByName("sqHabilitacao").AsInteger = Rst.Fields("sqHabilitacao").Value

                        Interno.FieldByName("inRetificacao").AsString = Rst.Fields("inRetificacao").Value

                        Interno.FieldByName("cdReferencia").AsInteger = Rst.Fields("cdReferencia").Value
                        ' A null cdReferenciaFuncionario is stored as 0, so the final pass keyed
                        ' on that field can still compare it.
                        Interno.FieldByName("cdReferenciaFuncionario").AsInteger = If(IsNull(Rst("cdReferenciaFuncionario").Value), 0, Rst("cdReferenciaFuncionario").Value)

                        GoTo proximaVerbaFicha
                    ElseIf Rst("cdEventoRetencao").Value = 9222 And existeDespesa9222 Then
                        GoTo proximaVerbaFicha
                    End If
                End If


                ' When the entry balance is smaller than the remainder, the balance is used up.
                ' Both values are rounded to two decimals through Format6 "0.00"; for example,
                ' balance 30.456 and remainder 100 leave a remainder of 69.54 and a balance of 0.
                If locVerbaFichaRetencao(i).vlSaldo < vlVerbAjuste Then
                    vlFoiAjusteComValor = locVerbaFichaRetencao(i).vlSaldo
                    Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(i).cdverba, locVerbaFichaRetencao(i).cdReferencia, locVerbaFichaRetencao(i).vlSaldo * -1, glfContainerSaldoporLotacao)
                    vlVerbAjuste = Round(CDbl(vlVerbAjuste) - CDbl(Format6(locVerbaFichaRetencao(i).vlSaldo, "0.00", 0, 0)), 2)
                    locVerbaFichaRetencao(i).vlSaldo = Round(CDbl(Format6(locVerbaFichaRetencao(i).vlSaldo, "0.00", 0, 0)) - CDbl(Format6(locVerbaFichaRetencao(i).vlSaldo, "0.00", 0, 0)), 2)
                Else
                    ' Otherwise the amount is capped by the lotação balance when that is smaller
                    ' and not negative. For example, remainder 50, entry balance 80 and lotação 20
                    ' post 20, leave the entry at 60 and the remainder at 30.
                    If vrSaldoporLotacao < vlVerbAjuste And vrSaldoporLotacao >= 0 Then
                        vlFoiAjusteComValor = CDbl(vrSaldoporLotacao)
                    Else
                        vlFoiAjusteComValor = CDbl(vlVerbAjuste)
                    End If
                    locVerbaFichaRetencao(i).vlSaldo = Round(CDbl(Format6(locVerbaFichaRetencao(i).vlSaldo, "0.00", 0, 0)) - CDbl(Format6(vlFoiAjusteComValor, "0.00", 0, 0)), 2)

                    Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(i).cdverba, locVerbaFichaRetencao(i).cdReferencia, vlFoiAjusteComValor * -1, glfContainerSaldoporLotacao)

                    If vrSaldoporLotacao < vlVerbAjuste Then
                        vlVerbAjuste = vlVerbAjuste - vrSaldoporLotacao
                    Else
                        vlVerbAjuste = 0
                    End If

                End If

            Else

                ' With a non-positive net, a C row with balance and remainder is only marked and
                ' sent to nextRegister. Any other case posts nothing here, raises the negative
                ' flag and goes to nextRegister the same way.
                If locVerbaFichaRetencao(i).vlSaldo > 0 And vlVerbAjuste > 0 And CDec(valorTotal) < 0 And retificacao = "C" Then
                    Sequencia = Rst.Fields("cdMatricula").Value
                    ultimoContrato02 = Rst.Fields("Sqcontrato").Value
                    ultimoIndexLido = Rst.Fields("cdverba").Value
                    GoTo nextRegister
                Else
                    vlFoiAjusteComValor = 0
                    ' Flag que indica se existe Retificação Negativo para a Ficha Funcional
                    ' Sera usado para gerar a tabela ICMovimentoAjuste
                    glfTemRetificacao_SaldoNegativo = True
                    Sequencia = Rst.Fields("cdMatricula").Value
                    ultimoContrato02 = Rst.Fields("Sqcontrato").Value
                    ultimoIndexLido = Rst.Fields("cdverba").Value
                    GoTo nextRegister
                End If

            End If

            ' Processo não finalizado para o vinculo fica como -1 para processar outro
            ' que finalizou
            If vlVerbAjuste = 0 And Rst.Fields("cdEventoRetencao").Value = 9222 And integracao9222 = -1 Then
                integracao9222 = 1
            End If

            ' Atualiza Saldo 
            glbSQL = "Exec SP_" & locNomeTabelaRetencaoWork
            glbSQL = glbSQL & " " & Rst.Fields("cdMatricula").Value
            glbSQL = glbSQL & "," & Rst.Fields("Sqcontrato").Value
            glbSQL = glbSQL & "," & Rst.Fields("cdverba").Value
            glbSQL = glbSQL & ",'" & Format6(Rst.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "'"
            glbSQL = glbSQL & "," & Rst.Fields("tpCalculo").Value
            glbSQL = glbSQL & "," & Rst.Fields("sqHabilitacao").Value
            glbSQL = glbSQL & ",'" & Rst.Fields("inRetificacao").Value & "'"
            glbSQL = glbSQL & "," & Format6(locVerbaFichaRetencao(i).cdEvento, "0000", 0, 0)
            glbSQL = glbSQL & ",'" & locVerbaFichaRetencao(i).cdCategoriaEconomica & "'"
            glbSQL = glbSQL & "," & locVerbaFichaRetencao(i).cdTipoDespesa

            If valorTotal > 0 Or codigoVerba = 0 Or retificacao = "" Then
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(vlFoiAjusteComValor)
            Else
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Rst.Fields("vlMensal").Value)
            End If

            glbSQL = glbSQL & ",0,0;"

            myswork = myswork & glbSQL

            If Not supCreateRecordset(myswork, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Exit Sub
            End If

            myswork = ""

            ' This uses the same exit rule as the zero-lotação scan; otherwise the search
            ' continues with the next entry.
            If vlVerbAjuste = 0 Or ((valorTotal < 0) Or (codigoVerba <> 0) Or (retificacao <> "")) Then
                GoTo reverIndexStore
            End If
            GoTo proximaVerbaFicha

' A cdVinculoEmpregaticio of -1 is the cross-matrícula mode set after more than 20 passes. In that
' mode, entries of another matrícula and another reference become candidates.
verificaOutroVinculo:
            If cdVinculoEmpregaticio = -1 And locVerbaFichaRetencao(i).cdMatricula <> Rst.Fields("cdMatricula").Value And locVerbaFichaRetencao(i).cdReferencia <> Rst.Fields("cdReferencia").Value Then
                mudouVinculo = True
                proximoVinculoEmpreg = locVerbaFichaRetencao(i).cdReferencia
                GoTo calculaSaldo
            End If

            ' An entry with the same matrícula and contract but another reference is tried, and
            ' mudouVinculo records that a reference switch is possible after the pass.
            If locVerbaFichaRetencao(i).cdMatricula = Rst.Fields("cdMatricula").Value And locVerbaFichaRetencao(i).Sqcontrato = Rst.Fields("Sqcontrato").Value And Not (locVerbaFichaRetencao(i).cdReferencia = cdVinculoEmpregaticio) Then
                mudouVinculo = True
                proximoVinculoEmpreg = locVerbaFichaRetencao(i).cdReferencia
                GoTo calculaSaldo
            End If

proximaVerbaFicha:
            i = i + 1

' When the list is exhausted, control falls into reverIndexStore.
testaVerba:
            If i <= UBound6(locVerbaFichaRetencao, 1) Then
                GoTo verificaVerba
            End If

reverIndexStore:
            ' The extra scan runs only for a row still short after more than 20 passes and before
            ' any reference switch; otherwise control goes to nextRegister. Re-entering here with
            ' the remainder at zero therefore falls straight through.
            If Not (vlVerbAjuste > 0 And indexVerba > 20 And firstSequencia = 0) Then
                GoTo nextRegister
            End If

            ' For balances of this row's matrícula, contract and reference that have a positive
            ' lotação balance, the scan looks for entries of the row's cdLocalContabil that can
            ' still absorb the remainder. Entries whose balance is already 0 are included.
            For i = 1 To UBound6(locVerbaFichaRetencao, 1)

                If locVerbaFichaRetencao(i).cdMatricula = Rst.Fields("cdMatricula").Value _
                And locVerbaFichaRetencao(i).Sqcontrato = Rst.Fields("Sqcontrato").Value _
                And locVerbaFichaRetencao(i).cdReferencia = cdVinculoEmpregaticio _
                Then

                    vrSaldoporLotacao = 0
                    vrSaldoporLotacao = funBuscaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(i).cdverba, cdVinculoEmpregaticio, glfContainerSaldoporLotacao)

                    If (vrSaldoporLotacao > 0 And locVerbaFichaRetencao(i).cdReferencia = cdVinculoEmpregaticio) Then

                        For y = 1 To UBound6(locVerbaFichaRetencao, 1)

                            If Rst("cdLocalContabil").Value = locVerbaFichaRetencao(y).cdLocalContabil AndAlso (locVerbaFichaRetencao(y).vlSaldo > 0 And vlVerbAjuste > 0 Or locVerbaFichaRetencao(y).vlSaldo > 0 And vlVerbAjuste = 0 And valorTotal < 0 Or locVerbaFichaRetencao(y).vlSaldo = 0 And vlVerbAjuste > 0) Then

                                ' A row already parked in Interno is not posted here. With fewer
                                ' than 20 passes the inner scan stops; otherwise the row is
                                ' skipped entirely.
                                If funEncontrouVerba9222Container(Rst.Fields("cdMatricula").Value, Rst.Fields("Sqcontrato").Value, Rst.Fields("cdverba").Value, Interno) Then

                                    If indexVerba < 20 Then

                                        Exit For

                                    Else

                                        GoTo qtdeV9222Ajustado

                                    End If

                                Else

                                    ' The scan consumes up to the entry balance. When the
                                    ' remainder is smaller and the entry is positive, the entry is
                                    ' debited and the outer balance's verba under the row's
                                    ' reference is credited in lotação before the entry's own
                                    ' lotação is debited.
                                    If (locVerbaFichaRetencao(y).vlSaldo < vlVerbAjuste And locVerbaFichaRetencao(y).vlSaldo > 0) Then
                                        vlFoiAjusteComValor = locVerbaFichaRetencao(y).vlSaldo
                                        vlVerbAjuste = vlVerbAjuste - locVerbaFichaRetencao(y).vlSaldo
                                        locVerbaFichaRetencao(y).vlSaldo = locVerbaFichaRetencao(y).vlSaldo - locVerbaFichaRetencao(y).vlSaldo
                                        Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(y).cdverba, locVerbaFichaRetencao(y).cdReferencia, locVerbaFichaRetencao(y).vlSaldo * -1, glfContainerSaldoporLotacao)
                                    Else
                                        vlFoiAjusteComValor = vlVerbAjuste
                                        If (locVerbaFichaRetencao(y).vlSaldo > 0) Then
                                            locVerbaFichaRetencao(y).vlSaldo = locVerbaFichaRetencao(y).vlSaldo - vlFoiAjusteComValor
                                            Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(i).cdverba, Rst.Fields("cdReferencia").Value, vlFoiAjusteComValor, glfContainerSaldoporLotacao)
                                        End If
                                        Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(y).cdverba, locVerbaFichaRetencao(y).cdReferencia, vlFoiAjusteComValor * -1, glfContainerSaldoporLotacao)
                                        vlVerbAjuste = 0
                                    End If

                                    ' Atualiza Saldo 
                                    glbSQL = "Exec SP_" & locNomeTabelaRetencaoWork
                                    glbSQL = glbSQL & " " & Rst.Fields("cdMatricula").Value
                                    glbSQL = glbSQL & "," & Rst.Fields("Sqcontrato").Value
                                    glbSQL = glbSQL & "," & Rst.Fields("cdverba").Value
                                    glbSQL = glbSQL & ",'" & Format6(Rst.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "'"
                                    glbSQL = glbSQL & "," & Rst.Fields("tpCalculo").Value
                                    glbSQL = glbSQL & "," & Rst.Fields("sqHabilitacao").Value
                                    glbSQL = glbSQL & ",'" & Rst.Fields("inRetificacao").Value & "'"
                                    glbSQL = glbSQL & "," & Format6(locVerbaFichaRetencao(y).cdEvento, "0000", 0, 0)
                                    glbSQL = glbSQL & ",'" & locVerbaFichaRetencao(y).cdCategoriaEconomica & "'"
                                    glbSQL = glbSQL & "," & locVerbaFichaRetencao(y).cdTipoDespesa

                                    If valorTotal > 0 Or codigoVerba = 0 Or retificacao = "" Then
                                        glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(vlFoiAjusteComValor)
                                    Else
                                        glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Rst.Fields("vlMensal").Value)
                                    End If

                                    glbSQL = glbSQL & ",0,0;"

                                    myswork = myswork & glbSQL

                                    If Not supCreateRecordset(myswork, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                        Exit Sub
                                    End If

                                    myswork = ""
                                    ' myBusca records that this row was posted here, which keeps
                                    ' the nextRegister leftover scan from posting it again.
                                    myBusca = True

                                    ' Alterei de posição pois a matricula pode haver alteração
                                    glbSQL = "UPDATE " & locTabelaWorkFicha
                                    glbSQL = glbSQL & " SET CDCATEGORIAECONOMICA = " & locVerbaFichaRetencao(y).cdCategoriaEconomica
                                    glbSQL = glbSQL & " WHERE  CDVERBA = " & locVerbaFichaRetencao(y).cdEvento
                                    glbSQL = glbSQL & " AND CDTIPODESPESA = " & locVerbaFichaRetencao(y).cdTipoDespesa
                                    glbSQL = glbSQL & " AND CDVINCULOEMPREGATICIO = " & Rst.Fields("cdReferencia").Value
                                    glbSQL = glbSQL & " AND CDMATRICULA = " & Rst.Fields("cdMatricula").Value
                                    glbSQL = glbSQL & " AND Sqcontrato = " & Rst.Fields("Sqcontrato").Value
                                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                        Exit Sub
                                    End If

                                    ' When the balance belongs to another matrícula, the row's
                                    ' retention-owner columns are set to that matrícula and
                                    ' contract. This applies only to work rows whose
                                    ' cdVerbaRetencao equals the entry's event.
                                    If locVerbaFichaRetencao(y).cdMatricula <> Rst.Fields("cdMatricula").Value Then
                                        glbSQL = "UPDATE " & locTabelaWorkFicha
                                        glbSQL = glbSQL & " SET  cdMatricularetencao = " & locVerbaFichaRetencao(y).cdMatricula
                                        glbSQL = glbSQL & " , sqContratoretencao = " & locVerbaFichaRetencao(y).Sqcontrato
                                        glbSQL = glbSQL & " WHERE  CDVERBA = " & Rst.Fields("cdVerba").Value
                                        glbSQL = glbSQL & " AND CDTIPODESPESA = " & Rst.Fields("cdTipoDespesa").Value
                                        glbSQL = glbSQL & " AND CDVINCULOEMPREGATICIO = " & Rst.Fields("cdReferencia").Value
                                        glbSQL = glbSQL & " AND CDMATRICULA = " & Rst.Fields("cdMatricula").Value
                                        glbSQL = glbSQL & " AND Sqcontrato = " & Rst.Fields("Sqcontrato").Value
                                        glbSQL = glbSQL & " AND CDVERBAretencao = " & locVerbaFichaRetencao(y).cdEvento
                                        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                            Exit Sub
                                        End If
                                    End If

                                    glfTemRetificacao_SaldoNegativo = False

                                    'Funcionário possuia Retificação em Aberto ou Inativo, que não sera efetivado na Retenção
                                    If vlVerbAjuste = 0 Or ((valorTotal < 0) Or (codigoVerba <> 0) Or (retificacao <> "")) Then
                                        GoTo reverIndexStore
                                    End If
                                End If
                            End If
                        Next y
                    End If

                End If

            Next i

            ' After the extra scan, a reference switch seen during the pass restarts the search on
            ' that reference with the pass counter reset. Otherwise, a shortfall after more than
            ' 20 passes restarts the search in cross-matrícula mode (-1). In both cases
            ' firstSequencia 1 keeps reverIndexStore from repeating.
            If mudouVinculo Then
                cdVinculoEmpregaticio = proximoVinculoEmpreg
                indexVerba = 0
                firstSequencia = 1
                GoTo proximoVinculo
            ElseIf mudouVinculo = False And vlVerbAjuste > 0 And indexVerba > 20 Then
                cdVinculoEmpregaticio = -1
                indexVerba = 0
                firstSequencia = 1
                GoTo proximoVinculo
            End If


nVerba:

            ' While parked 9222 rows exist the report block is skipped unless the filter is "M",
            ' and the row moves on; those rows are allocated after the loop.
            If Interno.Count > 0 And dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
                GoTo qtdeV9222Ajustado
            End If

            ' The header is started once per run, with the company name, title, reference month
            ' and column captions in the <@...@> form that supInicializaRelatorio receives.
            If Not imp Then
                imp = True
                supInicializaRelatorio(179, "<" & "@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<" & "@" & "Saldo Insuficiente na Verba Retenção  " & "@>" & "<" & "@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<" & "@" & "Matrícula/Contr. Verba   Valor    Vínculo Empregatício" & "@>", Nothing)
            End If

            supImprimeLinha(Linha, "")

            ' The columns are fixed: matrícula with width 7 at position 1, contract 2 at 9, verba
            ' 4 at 17, value 10 at 22, and the current reference 3 at 33.
            Call supMontaLinha(Linha, Rst.Fields("cdMatricula").Value, 7, "D", 1)
            Call supMontaLinha(Linha, Rst.Fields("Sqcontrato").Value, 2, "D", 9)
            Call supMontaLinha(Linha, Rst.Fields("cdverba").Value, 4, "D", 17)
            Call supMontaLinha(Linha, funFormataValor(Rst.Fields("vlMensal").Value, 2), 10, "D", 22)
            Call supMontaLinha(Linha, CStr(cdVinculoEmpregaticio), 3, "D", 33)

            supImprimeLinha(Linha, "")

            ' The caption names the reference column according to inReferencia, matching the
            ' column chosen for cdReferencia in the query.
            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                strCampoVinculo = "Vínculo"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                strCampoVinculo = "Seq. do Indicador"
            End If

            Call supMontaLinha(Linha, "Verba, Categoria e " & strCampoVinculo & " da Retenção onde não encontrou Saldo, Local Contábil: " & Rst.Fields("cdLocalContabil").Value, 132, "E", 1)
            supImprimeLinha(Linha, "")

            relacaoEmpregatio = "Verba Contábil Cat.Econômica Vínculo Empregatício Valor da Verba"
            supImprimeLinha(relacaoEmpregatio, "")

            ' Lists every balance entry of the row's cdLocalContabil with its event, category,
            ' reference and vlVerba.
            For j As Integer = 1 To UBound6(locVerbaFichaRetencao, 1)
                If locVerbaFichaRetencao(j).cdLocalContabil = Rst.Fields("cdLocalContabil").Value Then
                    Call supMontaLinha(Linha, locVerbaFichaRetencao(j).cdEvento, 4, "E", 1)
                    Call supMontaLinha(Linha, locVerbaFichaRetencao(j).cdCategoriaEconomica, 12, "E", 15)
                    Call supMontaLinha(Linha, locVerbaFichaRetencao(j).cdReferencia, 12, "E", 29)
                    Call supMontaLinha(Linha, funFormataValor(locVerbaFichaRetencao(j).vlVerba, 2), 15, "D", 50)
                    supImprimeLinha(Linha, "")
                End If
            Next
            relacaoEmpregatio = String6(132, "-")
            supImprimeLinha(relacaoEmpregatio, "")

            ' Marks that the report has content, so it is not flagged cancelled at the end.
            Estatistica = True

            GoTo qtdeV9222Ajustado

nextRegister:

            ' ReverIndex True makes the nextRegister postings use the consumed amount. The block
            ' below runs for a negative net, or for a shortfall with a non-positive net after a
            ' row was marked through Sequencia/ultimoContrato02.
            ReverIndex = True

            If vlVerbAjuste >= 0 And valorTotal < 0 Or Sequencia > 0 And ultimoContrato02 > 0 And vlVerbAjuste > 0 And valorTotal <= 0 Then

                ' The leftover search below uses reference 0.
                cdVinculoEmpregaticio = 0

                ' If entry i is still in range and is a positive balance of the row's contract, it
                ' takes the amount: B rows debit the balance and its lotação, and other rows
                ' credit them back. For example, a remainder of 40 on a C row raises a balance of
                ' 100 to 140.
                If i <= UBound6(locVerbaFichaRetencao, 1) AndAlso (Rst.Fields("cdMatricula").Value = locVerbaFichaRetencao(i).cdMatricula And Rst.Fields("Sqcontrato").Value = locVerbaFichaRetencao(i).Sqcontrato And locVerbaFichaRetencao(i).vlSaldo > 0) Then

                    If locVerbaFichaRetencao(i).vlSaldo < vlVerbAjuste And valorTotal > 0 Then

                        vlVerbAjuste = vlVerbAjuste - locVerbaFichaRetencao(i).vlSaldo
                        vlFoiAjusteComValor = locVerbaFichaRetencao(i).vlSaldo
                        If Rst.Fields("inRetificacao").Value = "B" Then
                            locVerbaFichaRetencao(i).vlSaldo = locVerbaFichaRetencao(i).vlSaldo - vlFoiAjusteComValor
                            Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(i).cdverba, locVerbaFichaRetencao(i).cdReferencia, vlFoiAjusteComValor * -1, glfContainerSaldoporLotacao)
                        Else
                            locVerbaFichaRetencao(i).vlSaldo = locVerbaFichaRetencao(i).vlSaldo + vlVerbAjuste
                            Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(i).cdverba, locVerbaFichaRetencao(i).cdReferencia, vlFoiAjusteComValor, glfContainerSaldoporLotacao)
                        End If
                    Else
                        vlFoiAjusteComValor = vlVerbAjuste
                        If Rst.Fields("inRetificacao").Value = "B" Then
                            locVerbaFichaRetencao(i).vlSaldo = locVerbaFichaRetencao(i).vlSaldo - vlFoiAjusteComValor
                            Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(i).cdverba, locVerbaFichaRetencao(i).cdReferencia, vlFoiAjusteComValor * -1, glfContainerSaldoporLotacao)
                        Else
                            locVerbaFichaRetencao(i).vlSaldo = locVerbaFichaRetencao(i).vlSaldo + vlFoiAjusteComValor
                            Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(i).cdverba, locVerbaFichaRetencao(i).cdReferencia, vlFoiAjusteComValor, glfContainerSaldoporLotacao)
                        End If
                        vlVerbAjuste = 0
                    End If

                    If valorTotal < 0 Then

                        ' A negative net is recorded once in
                        ' ICMovimentoAjusteNegativoTipoDespesa4. The lookup on matrícula,
                        ' contract, calculation type, habilitação, verba and the positive amount
                        ' (-40 is stored as 40) decides whether to insert, and its result is read
                        ' from glbSnapShot.
                        sqlAjuste = "Select top 1 cdMatricula from ICMovimentoAjusteNegativoTipoDespesa4"
                        sqlAjuste = sqlAjuste & " WHERE CDMATRICULA = " & Rst.Fields("cdMatricula").Value
                        sqlAjuste = sqlAjuste & " and  sqContrato = " & Rst.Fields("Sqcontrato").Value
                        sqlAjuste = sqlAjuste & " and  tpCalculo = " & Rst.Fields("tpCalculo").Value
                        sqlAjuste = sqlAjuste & " and  sqHabilitacao = " & Rst.Fields("sqHabilitacao").Value
                        sqlAjuste = sqlAjuste & " and  cdverbaAjuste = " & Rst.Fields("cdverba").Value
                        sqlAjuste = sqlAjuste & " and  vlNegativo = " & supConverteNumeroFormatoAmericano(valorTotal * -1)

                        If Not supCreateRecordset(sqlAjuste, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                            Exit Sub
                        End If

                        If glbSnapShot.EOF Then

                            ' Columns not known at this point receive -1. The competência goes in
                            ' as a #mm/dd/yyyy# literal, and the category is double-quoted with
                            ' inner quotes doubled by supDuplicaAspas.
                            sqlAjuste = "INSERT INTO ICMovimentoAjusteNegativoTipoDespesa4 ("
                            sqlAjuste = sqlAjuste & " cdMatricula, "
                            sqlAjuste = sqlAjuste & " sqContrato,"
                            sqlAjuste = sqlAjuste & " tpCalculo,"
                            sqlAjuste = sqlAjuste & " sqHabilitacao,"
                            sqlAjuste = sqlAjuste & " cdContaContabil,"
                            sqlAjuste = sqlAjuste & " cdDespesa,"
                            sqlAjuste = sqlAjuste & " cdFornecedor,"
                            sqlAjuste = sqlAjuste & " cdLocalContabil,"

                            sqlAjuste = sqlAjuste & " vlNegativo,"

                            sqlAjuste = sqlAjuste & " cdContaContabilAjuste,"
                            sqlAjuste = sqlAjuste & " cdLotacaoAjuste,"
                            sqlAjuste = sqlAjuste & " cdVerbaAjuste,"
                            sqlAjuste = sqlAjuste & " cdVerbaRetencaoAjuste,"
                            sqlAjuste = sqlAjuste & " cdCategoriaEconomicaAjuste,"
                            sqlAjuste = sqlAjuste & " cdCategoriaRetencaoAjuste,"
                            sqlAjuste = sqlAjuste & " cdTipoDespesaAjuste,"
                            sqlAjuste = sqlAjuste & " cdTipoDespesaRetencaoAjuste,"
                            sqlAjuste = sqlAjuste & " dtLancamentoAjuste,"
                            sqlAjuste = sqlAjuste & " idLancamentoAjuste,"
                            sqlAjuste = sqlAjuste & " tpNaturezaAjuste,"
                            sqlAjuste = sqlAjuste & " dsContaAjuste )"

                            sqlAjuste = sqlAjuste & " values ("
                            sqlAjuste = sqlAjuste & Rst.Fields("cdMatricula").Value & ","
                            sqlAjuste = sqlAjuste & Rst.Fields("Sqcontrato").Value & ","
                            sqlAjuste = sqlAjuste & Rst.Fields("tpCalculo").Value & ","
                            sqlAjuste = sqlAjuste & Rst.Fields("sqHabilitacao").Value & ","

                            sqlAjuste = sqlAjuste & -1 & ","
                            sqlAjuste = sqlAjuste & -1 & ","
                            sqlAjuste = sqlAjuste & -1 & ","
                            sqlAjuste = sqlAjuste & -1 & ","

                            sqlAjuste = sqlAjuste & supConverteNumeroFormatoAmericano(valorTotal * -1) & ","

                            sqlAjuste = sqlAjuste & -1 & ","
                            sqlAjuste = sqlAjuste & -1 & ","
                            sqlAjuste = sqlAjuste & Rst.Fields("cdverba").Value & ","
                            sqlAjuste = sqlAjuste & Rst.Fields("cdVerbaRetencao").Value & ","
                            sqlAjuste = sqlAjuste & """" & supDuplicaAspas(Rst.Fields("cdCategoriaEconomica").Value) & ""","

                            sqlAjuste = sqlAjuste & -1 & ","
                            sqlAjuste = sqlAjuste & Rst.Fields("cdTipoDespesa").Value & ","
                            sqlAjuste = sqlAjuste & Rst.Fields("cdTipoDespesaRetencao").Value & ","
                            sqlAjuste = sqlAjuste & "#" & Format6(Rst.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#,"
                            sqlAjuste = sqlAjuste & -1 & ","
                            sqlAjuste = sqlAjuste & -1 & ","
                            sqlAjuste = sqlAjuste & -1 & ")"

                            Call supCreateRecordset(sqlAjuste, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                            ' Flag que indica se existe Retificação Negativo para a Ficha Funcional
                            ' Sera usado para gerar a tabela ICMovimentoAjuste
                            glfTemRetificacao_SaldoNegativo = True

                        End If

                    End If

                    ' With nothing left and a negative net, the posting is followed by a MoveNext,
                    ' so the block below records the next row's matrícula and contract in
                    ' Sequencia/ultimoContrato02. The MovePrevious further down returns the cursor
                    ' to the current row.
                    If vlVerbAjuste = 0 And valorTotal < 0 Then
                        myswork = ""

                        ' Atualiza Saldo 
                        glbSQL = "Exec SP_" & locNomeTabelaRetencaoWork
                        glbSQL = glbSQL & " " & Rst.Fields("cdMatricula").Value
                        glbSQL = glbSQL & "," & Rst.Fields("Sqcontrato").Value
                        glbSQL = glbSQL & "," & Rst.Fields("cdverba").Value
                        glbSQL = glbSQL & ",'" & Format6(Rst.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "'"
                        glbSQL = glbSQL & "," & Rst.Fields("tpCalculo").Value
                        glbSQL = glbSQL & "," & Rst.Fields("sqHabilitacao").Value
                        glbSQL = glbSQL & ",'" & Rst.Fields("inRetificacao").Value & "'"
                        glbSQL = glbSQL & "," & Format6(locVerbaFichaRetencao(i).cdEvento, "0000", 0, 0)
                        glbSQL = glbSQL & ",'" & locVerbaFichaRetencao(i).cdCategoriaEconomica & "'"
                        glbSQL = glbSQL & "," & locVerbaFichaRetencao(i).cdTipoDespesa

                        ' ReverIndex was set True on entry to nextRegister, so this posts
                        ' vlFoiAjusteComValor.
                        If valorTotal > 0 Or codigoVerba = 0 Or retificacao = "" Or ReverIndex Then
                            glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(vlFoiAjusteComValor)
                        Else
                            glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Rst.Fields("vlMensal").Value)
                        End If

                        glbSQL = glbSQL & ",0,0;"

                        myswork = myswork & glbSQL

                        If Not supCreateRecordset(myswork, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                            Exit Sub
                        End If

                        myswork = ""
                        Rst.MoveNext()
                    Else
                        ' Atualiza Saldo 
                        glbSQL = "Exec SP_" & locNomeTabelaRetencaoWork
                        glbSQL = glbSQL & " " & Rst.Fields("cdMatricula").Value
                        glbSQL = glbSQL & "," & Rst.Fields("Sqcontrato").Value
                        glbSQL = glbSQL & "," & Rst.Fields("cdverba").Value
                        glbSQL = glbSQL & ",'" & Format6(Rst.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "'"
                        glbSQL = glbSQL & "," & Rst.Fields("tpCalculo").Value
                        glbSQL = glbSQL & "," & Rst.Fields("sqHabilitacao").Value
                        glbSQL = glbSQL & ",'" & Rst.Fields("inRetificacao").Value & "'"
                        glbSQL = glbSQL & "," & Format6(locVerbaFichaRetencao(i).cdEvento, "0000", 0, 0)
                        glbSQL = glbSQL & ",'" & locVerbaFichaRetencao(i).cdCategoriaEconomica & "'"
                        glbSQL = glbSQL & "," & locVerbaFichaRetencao(i).cdTipoDespesa

                        If valorTotal > 0 Or codigoVerba = 0 Or retificacao = "" Or valorTotal < 0 And codigoVerba <> 0 And retificacao <> "" Or ReverIndex Then
                            glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(vlFoiAjusteComValor)
                        Else
                            glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Rst.Fields("vlMensal").Value)
                        End If

                        glbSQL = glbSQL & ",0,0;"

                        myswork = myswork & glbSQL

                        If Not supCreateRecordset(myswork, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                            Exit Sub
                        End If

                        myswork = ""
                    End If

                    ' Records the row now under the cursor as the last marked one.
                    If Not Rst.EOF Then
                        Sequencia = Rst.Fields("cdMatricula").Value
                        ultimoContrato02 = Rst.Fields("Sqcontrato").Value
                        ultimoIndexLido = Rst.Fields("cdverba").Value
                    End If

                    ' Flag que indica se existe Retificação Negativo para a Ficha Funcional
                    ' Sera usado para gerar a tabela ICMovimentoAjuste
                    glfTemRetificacao_SaldoNegativo = True

                    ' A remainder left after the credit or debit restarts consumption at
                    ' calculaSaldo with the same entry.
                    If vlVerbAjuste > 0 Then
                        ReverIndex = False
                        GoTo calculaSaldo
                    End If

                    If vlVerbAjuste = 0 Or ((valorTotal < 0) Or (codigoVerba <> 0) Or (retificacao <> "")) Then
                        ' This steps the cursor back one row and clears ReverIndex before the row
                        ' is finished. After the MoveNext in the zero-remainder branch, it returns
                        ' the cursor to the current row.
                        Rst.MovePrevious()
                        ReverIndex = False
                    End If

                Else

                    ' This is the leftover scan over entries of reference cdVinculoEmpregaticio (0
                    ' here). It excludes the marked matrícula and contract unless the filter is
                    ' "M", uses the same debit-for-B, credit-otherwise rule, and inserts an
                    ' adjustment row directly for a negative net.
                    For y = 1 To UBound6(locVerbaFichaRetencao, 1)
                        If (locVerbaFichaRetencao(y).cdReferencia = cdVinculoEmpregaticio) Then
                            If Not ((Sequencia = locVerbaFichaRetencao(y).cdMatricula) And (ultimoContrato02 = locVerbaFichaRetencao(y).Sqcontrato)) Or dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                                If ((locVerbaFichaRetencao(y).vlSaldo > 0) And (vlVerbAjuste > 0)) Or (locVerbaFichaRetencao(y).vlSaldo > 0 And vlVerbAjuste = 0 And valorTotal < 0) Then
                                    If locVerbaFichaRetencao(y).vlSaldo < vlVerbAjuste Then
                                        vlFoiAjusteComValor = locVerbaFichaRetencao(y).vlSaldo
                                        vlVerbAjuste = vlVerbAjuste - locVerbaFichaRetencao(y).vlSaldo
                                        locVerbaFichaRetencao(y).vlSaldo = locVerbaFichaRetencao(y).vlSaldo - locVerbaFichaRetencao(y).vlSaldo
                                        Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(y).cdverba, locVerbaFichaRetencao(y).cdReferencia, locVerbaFichaRetencao(y).vlSaldo * -1, glfContainerSaldoporLotacao)
                                    Else
                                        vlFoiAjusteComValor = vlVerbAjuste

                                        If Rst.Fields("inRetificacao").Value = "B" Then
                                            locVerbaFichaRetencao(y).vlSaldo = locVerbaFichaRetencao(y).vlSaldo - vlFoiAjusteComValor
                                            Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(y).cdverba, locVerbaFichaRetencao(y).cdReferencia, vlFoiAjusteComValor * -1, glfContainerSaldoporLotacao)
                                        Else
                                            locVerbaFichaRetencao(y).vlSaldo = locVerbaFichaRetencao(y).vlSaldo + vlFoiAjusteComValor
                                            Call subAtualizaSaldoporLotacaoContainer(Rst.Fields("cdLocalContabil_Origem").Value, locVerbaFichaRetencao(y).cdverba, locVerbaFichaRetencao(y).cdReferencia, vlFoiAjusteComValor, glfContainerSaldoporLotacao)
                                        End If

                                        If valorTotal < 0 Then
                                            sqlAjuste = "INSERT INTO ICMovimentoAjusteNegativoTipoDespesa4 ("
                                            sqlAjuste = sqlAjuste & " cdMatricula, "
                                            sqlAjuste = sqlAjuste & " sqContrato,"
                                            sqlAjuste = sqlAjuste & " tpCalculo,"
                                            sqlAjuste = sqlAjuste & " sqHabilitacao,"
                                            sqlAjuste = sqlAjuste & " cdContaContabil,"
                                            sqlAjuste = sqlAjuste & " cdDespesa,"
                                            sqlAjuste = sqlAjuste & " cdFornecedor,"
                                            sqlAjuste = sqlAjuste & " cdLocalContabil,"

                                            sqlAjuste = sqlAjuste & " vlNegativo,"

                                            sqlAjuste = sqlAjuste & " cdContaContabilAjuste,"
                                            sqlAjuste = sqlAjuste & " cdLotacaoAjuste,"
                                            sqlAjuste = sqlAjuste & " cdVerbaAjuste,"
                                            sqlAjuste = sqlAjuste & " cdVerbaRetencaoAjuste,"
                                            sqlAjuste = sqlAjuste & " cdCategoriaEconomicaAjuste,"
                                            sqlAjuste = sqlAjuste & " cdCategoriaRetencaoAjuste,"
                                            sqlAjuste = sqlAjuste & " cdTipoDespesaAjuste,"
                                            sqlAjuste = sqlAjuste & " cdTipoDespesaRetencaoAjuste,"
                                            sqlAjuste = sqlAjuste & " dtLancamentoAjuste,"
                                            sqlAjuste = sqlAjuste & " idLancamentoAjuste,"
                                            sqlAjuste = sqlAjuste & " tpNaturezaAjuste,"
                                            sqlAjuste = sqlAjuste & " dsContaAjuste )"

                                            sqlAjuste = sqlAjuste & " values ("
                                            sqlAjuste = sqlAjuste & Rst.Fields("cdMatricula").Value & ","
                                            sqlAjuste = sqlAjuste & Rst.Fields("Sqcontrato").Value & ","
                                            sqlAjuste = sqlAjuste & Rst.Fields("tpCalculo").Value & ","
                                            sqlAjuste = sqlAjuste & Rst.Fields("sqHabilitacao").Value & ","

                                            sqlAjuste = sqlAjuste & -1 & ","
                                            sqlAjuste = sqlAjuste & -1 & ","
                                            sqlAjuste = sqlAjuste & -1 & ","
                                            sqlAjuste = sqlAjuste & -1 & ","

                                            sqlAjuste = sqlAjuste & supConverteNumeroFormatoAmericano(valorTotal * -1) & ","

                                            sqlAjuste = sqlAjuste & -1 & ","
                                            sqlAjuste = sqlAjuste & -1 & ","
                                            sqlAjuste = sqlAjuste & Rst.Fields("cdverba").Value & ","
                                            sqlAjuste = sqlAjuste & Rst.Fields("cdVerbaRetencao").Value & ","
                                            sqlAjuste = sqlAjuste & """" & supDuplicaAspas(Rst.Fields("cdCategoriaEconomica").Value) & ""","

                                            sqlAjuste = sqlAjuste & -1 & ","
                                            sqlAjuste = sqlAjuste & Rst.Fields("cdTipoDespesa").Value & ","
                                            sqlAjuste = sqlAjuste & Rst.Fields("cdTipoDespesaRetencao").Value & ","
                                            sqlAjuste = sqlAjuste & "#" & Format6(Rst.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#,"
                                            sqlAjuste = sqlAjuste & -1 & ","
                                            sqlAjuste = sqlAjuste & -1 & ","
                                            sqlAjuste = sqlAjuste & -1 & ")"

                                            ' The insert and the posting below are skipped when
                                            ' reverIndexStore already posted this row.
                                            If Not myBusca Then
                                                Call supCreateRecordset(sqlAjuste, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                                            End If

                                            ' Flag que indica se existe Retificação Negativo para a Ficha Funcional
                                            ' Sera usado para gerar a tabela ICMovimentoAjuste
                                            glfTemRetificacao_SaldoNegativo = True

                                        End If
                                        vlVerbAjuste = 0
                                    End If

                                    ' Atualiza Saldo 
                                    glbSQL = "Exec SP_" & locNomeTabelaRetencaoWork
                                    glbSQL = glbSQL & " " & Rst.Fields("cdMatricula").Value
                                    glbSQL = glbSQL & "," & Rst.Fields("Sqcontrato").Value
                                    glbSQL = glbSQL & "," & Rst.Fields("cdverba").Value
                                    glbSQL = glbSQL & ",'" & Format6(Rst.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "'"
                                    glbSQL = glbSQL & "," & Rst.Fields("tpCalculo").Value
                                    glbSQL = glbSQL & "," & Rst.Fields("sqHabilitacao").Value
                                    glbSQL = glbSQL & ",'" & Rst.Fields("inRetificacao").Value & "'"
                                    glbSQL = glbSQL & "," & Format6(locVerbaFichaRetencao(y).cdEvento, "0000", 0, 0)
                                    glbSQL = glbSQL & ",'" & locVerbaFichaRetencao(y).cdCategoriaEconomica & "'"
                                    glbSQL = glbSQL & "," & locVerbaFichaRetencao(y).cdTipoDespesa

                                    If valorTotal > 0 Or codigoVerba = 0 Or retificacao = "" Then
                                        glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(vlFoiAjusteComValor)
                                    Else
                                        glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Rst.Fields("vlMensal").Value)
                                    End If

                                    glbSQL = glbSQL & ",0,0;"

                                    myswork = myswork & glbSQL

                                    If Not myBusca Then
                                        If Not supCreateRecordset(myswork, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                            Exit Sub
                                        End If
                                    End If

                                    myswork = ""

                                    ' Marks this row so later scans skip its own balances.
                                    Sequencia = Rst.Fields("cdMatricula").Value
                                    ultimoContrato02 = Rst.Fields("Sqcontrato").Value
                                    ultimoIndexLido = Rst.Fields("cdverba").Value

                                    ' Flag que indica se existe Retificação Negativo para a Ficha Funcional
                                    ' Sera usado para gerar a tabela ICMovimentoAjuste
                                    glfTemRetificacao_SaldoNegativo = True

                                    ' The scan stops after one posting when nothing remains or the
                                    ' row carries look-ahead state.
                                    If vlVerbAjuste = 0 Or ((valorTotal < 0) Or (codigoVerba <> 0) Or (retificacao <> "")) Then
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next y

                End If

            End If

            ' For a row with an ordinary shortfall, passes up to 20 retry from proximoVinculo on
            ' reference 0. Beyond 20, filter "M" requests interruption, a row not yet switched
            ' gets the reverIndexStore scan, and a row already switched is reported as short.
            If vlVerbAjuste > 0 And (valorTotal > 0 Or codigoVerba = 0 Or retificacao = "") Then
                If vlVerbAjuste > 0 And indexVerba > 20 Then
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                        locInterrompe = -1
                    End If
                    If firstSequencia <= 0 Then
                        GoTo reverIndexStore
                    End If
                    GoTo nVerba
                End If
                cdVinculoEmpregaticio = 0
                GoTo proximoVinculo
            End If

qtdeV9222Ajustado:

            ' Advances to the next record; the end of data leaves the loop directly.
            Rst.MoveNext()
            If Rst.EOF Then
                Exit While
            End If

check:
            ' Rows of the same group continue at nextFuncionario. A different group ends this
            ' iteration, so the loop head takes that row's keys.
            If ultimaMatricula = Rst.Fields("cdMatricula").Value And ultimoContrato = Rst.Fields("Sqcontrato").Value And UltimoFuncionario = Rst.Fields("DtCompetencia").Value And UltimoTipoCalculo = Rst.Fields("tpCalculo").Value And ultimaHabilitacao = Rst.Fields("sqHabilitacao").Value Then
                GoTo nextFuncionario
            End If

fimRegistro:
            ' An interruption ends the loop after the current row.
            If locInterrompe <> 0 OrElse Rst.EOF Then
                Exit While
            End If

        End While

        Rst.Close()

        ' Runs any command still pending in myswork.
        If myswork <> "" Then
            If Not supCreateRecordset(myswork, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Exit Sub
            End If
            myswork = ""
        End If


        ' Parked 9222 rows are resolved in up to four passes: keyed by cdReferenciaFuncionario,
        ' then cdReferencia, then with no key, then cdReferencia with the final flag True. The
        ' Count checks make a later pass run only when rows remain after the earlier ones.
        If Interno.Count > 0 Then
            subProcessaRetencao9222Container(Interno, "cdReferenciaFuncionario", False)
            If Interno.Count > 0 Then
                subProcessaRetencao9222Container(Interno, "cdReferencia", False)
            End If
            If Interno.Count > 0 Then
                subProcessaRetencao9222Container(Interno, "", False)
            End If
            If Interno.Count > 0 Then
                subProcessaRetencao9222Container(Interno, "cdReferencia", True)
            End If
        End If

        ' Todas verbas que o evento de retenção não existe na tabela de empenho
        ' atualizar o vinculo de retenção com 0 para abater o saldo de retenção
        glbSQL = "UPDATE " & locTabelaWorkFicha
        glbSQL = glbSQL & " SET cdMatriculaRetencao = 0 , sqContratoRetencao = 0 "
        glbSQL = glbSQL & " WHERE  cdMatriculaRetencao IS NULL AND  sqContratoRetencao IS NULL "

        ' Not of the result, compared with 0, holds when the update succeeded. Only then is the
        ' retention work table cleared and the report finalized.
        If (Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)) = 0 Then

            Call LimpaTabelaWorkRetencao()

            DoEvents6()

            ' A report with no printed block is marked cancelled before being finalized.
            If Estatistica = False Then
                glbRelatorioCancelado = True
            End If

            supFinalizaRelatorio(Nothing)

        End If

    End Sub

End Class
