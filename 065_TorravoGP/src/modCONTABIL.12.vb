Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary.VB6Methods
Partial Module modCONTABIL

    ''' <summary>
    ''' Splits each employee's pay items in PTabelaWorkFicha across the projects in ProjetoMovimento
    ''' for the competence range PDataDe..PDataAte. PTabelaWorkFicha is a table name concatenated
    ''' into every statement. The routine clears earlier project records first, then, per project
    ''' movement, writes a share row to the work table and to ProjetoFichaFinanceira and lowers the
    ''' unsplit balance.
    ''' </summary>
    Public Sub RateioFolhaProjeto_Contabil(ByVal PTabelaWorkFicha As Object,
                                           ByVal PDataDe As Object,
                                           ByVal PDataAte As Object,
                                           ByVal PTipo As Object)

        Dim wOK As Boolean
        ' Balance left after the share, floored at 0. Example: 1000.00 − 233.33 = 766.67.
        Dim wVlrMensal As Double
        ' Days or hours charged to the project: vlInformado when above 0, otherwise vlgerado,
        ' capped at qtMensalTotal.
        Dim wVerbaCalcula As Double
        ' The project's share of the item: balance / wQtdCalcula * wVerbaCalcula, truncated to 2
        ' decimals. Example: 1000.00 / 30 * 7 = 233.333 gives 233.33.
        Dim wVlrMensalCalcula As Double
        ' The divisor of the split: qtIntegral for type "I", qtMensalTotal for type "M". No share
        ' is computed when it is 0.
        Dim wQtdCalcula As Double
        ' Quantity left after this project, floored at 0.
        Dim wQtdMensal As Double
        Dim wTipoRateio As String = ""

        '--> Monta SQL para exclusao do recordset da ficha financeira
        glbSQL = "Delete * from ProjetoFichaFinanceira"
        '--> Complementa Sql com parâmetro de competência
        glbSQL = glbSQL & " where dtCompetencia between #" & Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"
        ' Only records of tpCalculo 9 for this period, this PTipo and the contracts in the work
        ' table are cleared, so a rerun starts from an empty set for them.
        glbSQL = glbSQL & " and tpCalculo = 9"

        '--> Complementa o parâmetro de Inhabilitadomovto
        glbSQL = glbSQL & " and InHabilitadoMovto = '" & PTipo & "'"

        '--> Complementa SQL
        glbSQL = glbSQL & " and exists(Select cdMatricula from " & PTabelaWorkFicha
        ' Both cdMatricula and sqContrato are matched, because one employee can hold several
        ' contracts.
        glbSQL = glbSQL & " where " & PTabelaWorkFicha & ".cdMatricula = ProjetoFichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and " & PTabelaWorkFicha & ".sqContrato = ProjetoFichaFinanceira.sqContrato)"

        '--> Executa o comando
        wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Dynaset, glbPlataforma)

        '--> Monta a SQL para o recordset

        glbSQL = "Select * from ProjetoMovimento"
        '--> Complementa Sql com parâmetro de competência
        glbSQL = glbSQL & " where dtCompetencia between #" & Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"

        '--> Complementa SQL
        glbSQL = glbSQL & " and exists(Select cdMatricula from " & PTabelaWorkFicha
        ' Only movements of contracts present in the work table are split.
        glbSQL = glbSQL & " where " & PTabelaWorkFicha & ".cdMatricula = ProjetoMovimento.cdMatricula"
        glbSQL = glbSQL & " and " & PTabelaWorkFicha & ".sqContrato = ProjetoMovimento.sqContrato)"

        '--> Cria o recordset snpWork que será usado para ler a tabela cheia
        wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Snapshot, glbPlataforma, snpWork)

        ' The delete above has already run even when this select fails.
        If wOK Then

            '--> Verifica se o objeto está no EOF
            If snpWork.EOF = False Then

                '--> Inicializa os campos da tabela que será gerada

                '--> Monta SQL de gravação nao gravar quando for ferias
                glbSQL = "Update " & PTabelaWorkFicha & " set vlMensalTotal = vlMensal "

                '--> Executa o comando
                wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Dynaset, glbPlataforma)

                '--> Verifica a plataforma da base de dados
                If (glbPlataforma = 2 Or glbPlataforma = 3) Then

                    '--> SQL para plataformas SQLServer ou Oraccle
                    glbSQL = "UPDATE " & PTabelaWorkFicha & " SET "
                    ' qtMensalTotal is the contract's total quantity on items 2200/2250 for the
                    ' period. It caps each project's days and is the divisor for the "M" split.
                    ' With no matching rows, SUM gives NULL.
                    glbSQL = glbSQL & PTabelaWorkFicha & ".qtMensalTotal = (Select sum(FichaFinanceira.qtMensal) "
                    glbSQL = glbSQL & " from FichaFinanceira"
                    glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & PTabelaWorkFicha & ".cdMatricula"

                    '--> SQL para plataformas SQLServer ou Oraccle
                    glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & PTabelaWorkFicha & ".sqContrato) "
                    '--> Complementa Sql com parâmetro de competência
                    glbSQL = glbSQL & " and dtCompetencia between #" & Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"

                    '--> PEGA VERBAS DE RATEIO PARA O PROJETO
                    glbSQL = glbSQL & " and tpCalculo = 9 "
                    glbSQL = glbSQL & " and sqHabilitacao = 1 "
                    glbSQL = glbSQL & " and cdVerba in (2200, 2250)"
                    ' This closes the correlated subquery opened in the SET clause.
                    glbSQL = glbSQL & " and vlMensal > 0)"

                Else

                    '--> SQL para outras plataformas
                    glbSQL = "UPDATE " & PTabelaWorkFicha & ", FichaFinanceira SET "
                    glbSQL = glbSQL & PTabelaWorkFicha & ".qtMensalTotal = Funcionario.qtMensal "
                    ' This branch is a multi-table UPDATE, so the WHERE clause both joins the
                    ' tables and filters the FichaFinanceira rows.
                    glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & PTabelaWorkFicha & ".cdMatricula"

                    glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & PTabelaWorkFicha & ".sqContrato) "
                    '--> Complementa Sql com parâmetro de competência
                    glbSQL = glbSQL & " and dtCompetencia between #" & Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"

                    '--> PEGA VERBAS DE RATEIO PARA O PROJETO
                    glbSQL = glbSQL & " and tpCalculo = 9 "
                    glbSQL = glbSQL & " and sqHabilitacao = 1 "
                    glbSQL = glbSQL & " and cdVerba in (2200, 2250)"
                    ' No closing parenthesis here because this branch has no subquery.
                    glbSQL = glbSQL & " and vlMensal > 0"

                End If

                '--> Executa o comando
                wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Dynaset, glbPlataforma)

                '--> Verifica se o comando foi executado
                If wOK = False Then
                    '--> Sai da rotina
                    Exit Sub
                End If

            End If

            '--> Loop principal da tabela
            Do While snpWork.EOF = False

                '--> Monta a SQL para o recordset
                glbSQL = "Select * from ProjetoVerba"
                glbSQL = glbSQL & " where cdProjeto =" & snpWork!cdProjeto.Value

                '--> Complementa Sql com parâmetro de competência
                glbSQL = glbSQL & "   and dtInicioValidade <=#" & Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"
                ' Newest first, so the first row gives the latest rule start date on or before the
                ' period end. Only that date is used below.
                glbSQL = glbSQL & " order by dtInicioValidade Desc"

                '--> Executa o comando
                wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Snapshot, glbPlataforma)

                '--> Verifica se o objeto está no EOF
                If wOK = False Then
                    '--> Sai da rotina
                    Exit Sub
                End If

                ' Reset for every project so a previous project's date is not reused when this
                ' project has no rule. In that case the project is skipped.
                glbParametro1 = ""

                '--> Verifica se o objeto está no EOF
                If glbSnapShot.EOF Then
                Else
                    '--> Passa data de início de validade para glbParametro1
                    glbParametro1 = glbSnapShot!dtInicioValidade.Value
                End If

                '--> Fecha o recordset
                glbSnapShot.Close()

                '--> Verifica se data da validade é uma data válida
                If IsDate6(glbParametro1) Then

                    '--> Monta a SQL
                    glbSQL = "Select Projeto.cdProjeto as Projeto, Projeto.cdContabilProjeto as Contabil, " & PTabelaWorkFicha & ".*  from Projeto, ProjetoVerba, " & PTabelaWorkFicha
                    ' Reads the contract's work rows whose pay item is in the project's rule set
                    ' for the chosen validity date.
                    glbSQL = glbSQL & "   where " & PTabelaWorkFicha & ".cdMatricula =" & snpWork!cdMatricula.Value
                    glbSQL = glbSQL & "   and " & PTabelaWorkFicha & ".sqContrato =" & snpWork!Sqcontrato.Value
                    glbSQL = glbSQL & "   and Projeto.cdProjeto = " & snpWork!cdProjeto.Value
                    glbSQL = glbSQL & "   and ProjetoVerba.cdProjeto = Projeto.cdProjeto"
                    glbSQL = glbSQL & "   and dtInicioValidade =#" & Format6(glbParametro1, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "   and " & PTabelaWorkFicha & ".cdVerba = ProjetoVerba.cdVerba"
                    ' Only the employee's unsplit rows are read. Rows inserted below carry the
                    ' project code in cdProjeto.
                    glbSQL = glbSQL & "   and " & PTabelaWorkFicha & ".cdProjeto = 0"
                    ' vlMensal here is the balance still to split. Earlier projects in this run
                    ' have already lowered it (see the update of the work table below).
                    glbSQL = glbSQL & "   and vlMensal > 0"

                    '--> Executa o SQL
                    wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Snapshot, glbPlataforma, snpWork1)

                    '--> Verifica se o objeto está no EOF()
                    If wOK = False Then
                        '--> Sai da rotina
                        Exit Sub
                    End If

                    '--> Laço principal do movimento
                    Do While snpWork1.EOF = False

                        '--> Trata os parâmetros para realizar o cálculo

                        '--> Inicializa as variáveis de deferência
                        wVlrMensalCalcula = 0
                        ' Reset for every item so a skipped calculation does not carry the
                        ' previous item's values into the writes.
                        wVlrMensal = 0
                        wQtdMensal = 0

                        '--> Verifica se o valor informado é maior que zero
                        If snpWork!vlInformado.Value > 0 Then

                            '--> Inicializa variável com o salário do funcionário p/ ser utilizado no cálculo
                            wVerbaCalcula = snpWork!vlInformado.Value

                        Else

                            '--> Inicializa variável com o salário do funcionário p/ ser utilizado no cálculo
                            wVerbaCalcula = snpWork!vlgerado.Value

                        End If

                        '--> Verifica se a media esta maior que a quantidade mensal do funcionario
                        If wVerbaCalcula > snpWork1!QtMensalTotal.Value Then

                            '--> Inicializa com a quantidade de dias da regra ativa no projeto
                            wVerbaCalcula = snpWork1!QtMensalTotal.Value

                        End If

                        '--> Pega o tipo de rateio, (I) por integral e (M) por horas mensais
                        wTipoRateio = funTipoRateio(snpWork!cdProjeto.Value, snpWork1!cdVerba.Value)

                        '--> Verifica conteúdo do tipo de verba
                        Select Case wTipoRateio

                            '--> Por integral
                            Case "I"

                                '--> Inicializa com os dias integral do cálculo
                                wQtdCalcula = snpWork1!qtIntegral.Value

                                '--> Por mensais
                            Case "M"

                                '--> Inicializa com a quantidade mensal total
                                wQtdCalcula = snpWork1!QtMensalTotal.Value

                        End Select

                        '--> Verifica se há necessidade de calcular
                        If wQtdCalcula > 0 And wVerbaCalcula > 0 Then

                            '--> Tratar o valor do mensal
                            wVlrMensalCalcula = TruncaDecimal(((snpWork1!vlMensal.Value / wQtdCalcula) * wVerbaCalcula), 2)

                        End If

                        '--> Calcula o saldo a distribuir
                        wVlrMensal = funFormataValor((snpWork1!vlMensal.Value - wVlrMensalCalcula), 2)

                        '--> Verificar se o valor é negativo
                        If wVlrMensal < 0 Then

                            '--> Inicializa?
                            wVlrMensal = 0

                        End If

                        ' The guard is needed because qtMensalTotal is NULL when the contract has
                        ' no 2200/2250 items. In that case wQtdMensal stays 0.
                        If Not IsNull(snpWork1!QtMensalTotal.Value) Then

                            '--> Calcula o saldo a distribuir
                            wQtdMensal = funFormataValor((snpWork1!QtMensalTotal.Value - wVerbaCalcula), 2)

                        End If

                        '--> Verificar se a quantidade é negativo
                        If wQtdMensal < 0 Then

                            '--> Inicializa?
                            wQtdMensal = 0

                        End If

                        '--> Verifica se há valor a receber
                        If wVlrMensalCalcula > 0 Then

                            '--> Monta a sql para gravar o valor calculado
                            glbSQL = "INSERT INTO " & PTabelaWorkFicha
                            glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, "
                            glbSQL = glbSQL & "cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, "
                            glbSQL = glbSQL & "vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, "
                            glbSQL = glbSQL & "qtHorasIntegral, qtHorasMensal, InHabilitadoMovto, cdFilial, cdLocal,"
                            glbSQL = glbSQL & "cdLocalLot,nrSequenciaIndicadorContabil,cdProjeto,cdContabilProjeto) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & snpWork1!cdMatricula.Value & ", "
                            glbSQL = glbSQL & snpWork1!Sqcontrato.Value & ", "
                            glbSQL = glbSQL & "#" & Format6(snpWork1!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#, "
                            glbSQL = glbSQL & snpWork1!tpCalculo.Value & ", "
                            glbSQL = glbSQL & snpWork1!sqHabilitacao.Value & ", "
                            glbSQL = glbSQL & snpWork1!cdVerba.Value & ", "
                            glbSQL = glbSQL & "'" & snpWork1!inRetificacao.Value & "', "
                            glbSQL = glbSQL & "#" & Format6(snpWork1!DtPagamento.Value, "mm/dd/yyyy", 0, 0) & "#, "
                            glbSQL = glbSQL & "'" & snpWork1!vlComplemento.Value & "', "
                            ' Values are positional: this one goes to vlBaseCalculo, keeping the
                            ' balance the share was taken from.
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!vlMensal.Value) & ", "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!vlIntegral.Value) & ", "
                            ' The project's share goes into vlMensal.
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(wVlrMensalCalcula) & ", "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!qtIntegral.Value) & ", "
                            ' The days or hours charged to the project go into qtMensal.
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(wVerbaCalcula) & ", "
                            glbSQL = glbSQL & "'R', "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!vlAuxiliar.Value) & ", "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!qtHorasIntegral.Value) & ", "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!qtHorasMensal.Value) & ", "
                            glbSQL = glbSQL & "'" & snpWork1!InHabilitadoMovto.Value & "',"
                            glbSQL = glbSQL & snpWork1!cdFilial.Value & ","
                            glbSQL = glbSQL & snpWork1!cdlocal.Value & ","
                            glbSQL = glbSQL & snpWork1!cdLocalLot.Value & ","
                            glbSQL = glbSQL & snpWork1!nrSequenciaIndicadorContabil.Value & ","
                            ' The project code is written into cdProjeto, so this new row is not
                            ' read again as a source row by the cdProjeto = 0 filter.
                            glbSQL = glbSQL & snpWork1!Projeto.Value & ","
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1!Contabil.Value) & ")"

                            '--> Executa o comando
                            wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Dynaset, glbPlataforma)

                            '--> Verifica se o objeto está no EOF
                            If wOK = False Then

                                '--> Sai da rotina
                                Exit Sub

                            End If

                            '--> Monta a sql para gravar o valor calculado
                            glbSQL = "INSERT INTO ProjetoFichaFinanceira"
                            glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, "
                            glbSQL = glbSQL & "cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, "
                            glbSQL = glbSQL & "vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, "
                            glbSQL = glbSQL & "qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & snpWork1!cdMatricula.Value & ", "
                            glbSQL = glbSQL & snpWork1!Sqcontrato.Value & ", "
                            glbSQL = glbSQL & "#" & Format6(snpWork1!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#, "
                            glbSQL = glbSQL & snpWork1!tpCalculo.Value & ", "
                            ' In ProjetoFichaFinanceira the sqHabilitacao column receives the
                            ' project code, not the habilitation sequence. Per-project rows are
                            ' told apart from the remainder row, which has sqHabilitacao = 0, by
                            ' this value.
                            glbSQL = glbSQL & snpWork1!Projeto.Value & ", "
                            glbSQL = glbSQL & snpWork1!cdVerba.Value & ", "
                            glbSQL = glbSQL & "'" & snpWork1!inRetificacao.Value & "', "
                            glbSQL = glbSQL & "#" & Format6(snpWork1!DtPagamento.Value, "mm/dd/yyyy", 0, 0) & "#, "
                            glbSQL = glbSQL & "'" & snpWork1!vlComplemento.Value & "', "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!vlMensal.Value) & ", "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!vlIntegral.Value) & ", "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(wVlrMensalCalcula) & ", "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!qtIntegral.Value) & ", "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(wVerbaCalcula) & ", "
                            glbSQL = glbSQL & "'R', "
                            ' The vlAuxiliar column of ProjetoFichaFinanceira receives the
                            ' project's accounting code (cdContabilProjeto), since this table has
                            ' no cdContabilProjeto column.
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!Contabil.Value) & ", "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!qtHorasIntegral.Value) & ", "
                            glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!qtHorasMensal.Value) & ", "
                            ' InHabilitadoMovto is set to PTipo, the same value the opening delete
                            ' filters on, so a rerun for the same period and PTipo removes these
                            ' rows.
                            glbSQL = glbSQL & "'" & PTipo & "')"

                            '--> Executa o comando
                            wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Dynaset, glbPlataforma)

                            '--> Verifica se o objeto está no EOF
                            If wOK = False Then

                                '--> Sai da rotina
                                Exit Sub

                            End If

                            '--> Verifica se os valores são iguais para não gerar duplicadade
                            If snpWork1!VlMensalTotal.Value = snpWork1!vlMensal.Value Then

                                '--> Monta a sql para gravar o valor calculado
                                glbSQL = "INSERT INTO ProjetoFichaFinanceira"
                                ' On the first project's split, this inserts the remainder row.
                                ' Later projects update that row (sqHabilitacao = 0) instead of
                                ' adding another one.
                                glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, "
                                glbSQL = glbSQL & "cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, "
                                glbSQL = glbSQL & "vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, "
                                glbSQL = glbSQL & "qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & snpWork1!cdMatricula.Value & ", "
                                glbSQL = glbSQL & snpWork1!Sqcontrato.Value & ", "
                                glbSQL = glbSQL & "#" & Format6(snpWork1!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#, "
                                glbSQL = glbSQL & snpWork1!tpCalculo.Value & ", "
                                ' snpWork1!cdProjeto is always 0 here because of the cdProjeto = 0
                                ' filter, so the remainder row gets sqHabilitacao = 0, the key the
                                ' update below looks for.
                                glbSQL = glbSQL & snpWork1!cdProjeto.Value & ", "
                                glbSQL = glbSQL & snpWork1!cdVerba.Value & ", "
                                glbSQL = glbSQL & "'" & snpWork1!inRetificacao.Value & "', "
                                glbSQL = glbSQL & "#" & Format6(snpWork1!DtPagamento.Value, "mm/dd/yyyy", 0, 0) & "#, "
                                glbSQL = glbSQL & "'" & snpWork1!vlComplemento.Value & "', "
                                glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!vlMensal.Value) & ", "
                                glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!vlIntegral.Value) & ", "
                                glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(wVlrMensal) & ", "
                                glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!qtIntegral.Value) & ", "
                                ' The remainder quantity on the first split is qtIntegral less
                                ' this project's quantity, e.g. 30 − 10 = 20.
                                glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!qtIntegral.Value - wVerbaCalcula) & ", "
                                glbSQL = glbSQL & "'R', "
                                glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!Contabil.Value) & ", "
                                glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!qtHorasIntegral.Value) & ", "
                                glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWork1!qtHorasMensal.Value) & ", "
                                glbSQL = glbSQL & "'" & PTipo & "')"

                                '--> Executa o comando
                                wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Dynaset, glbPlataforma)

                                '--> Verifica se o objeto está no EOF
                                If wOK = False Then

                                    '--> Sai da rotina
                                    Exit Sub

                                End If

                            Else

                                '--> Trata o campo vlMensal
                                glbSQL = "Update ProjetoFichaFinanceira"
                                glbSQL = glbSQL & " set vlMensal = " & supConverteNumeroFormatoAmericano(wVlrMensal)
                                ' On later splits the quantity left is qtMensalTotal less this
                                ' project's quantity, floored at 0.
                                glbSQL = glbSQL & ", qtMensal = " & supConverteNumeroFormatoAmericano(wQtdMensal)
                                glbSQL = glbSQL & ", inGerado = 'R'"
                                glbSQL = glbSQL & "   where cdMatricula =" & snpWork!cdMatricula.Value
                                glbSQL = glbSQL & "   and   sqContrato =" & snpWork!Sqcontrato.Value
                                glbSQL = glbSQL & "   and   cdVerba = " & snpWork1!cdVerba.Value
                                ' sqHabilitacao = 0 selects the remainder row. The per-project
                                ' rows hold the project code in that column.
                                glbSQL = glbSQL & "   and   sqHabilitacao = 0"

                                '--> Executa o comando
                                wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Dynaset, glbPlataforma)

                                '--> Verifica se o objeto está no EOF
                                If wOK = False Then

                                    '--> Sai da rotina
                                    Exit Sub

                                End If

                            End If

                            '--> Trata o campo vlMensal
                            glbSQL = "Update " & PTabelaWorkFicha
                            ' Lowers the unsplit balance, so the next project's share is taken
                            ' from what is left. Once it reaches 0, the vlMensal > 0 filter drops
                            ' the item. Example: 1000.00 less 233.33 leaves 766.67.
                            glbSQL = glbSQL & " set vlMensal = " & supConverteNumeroFormatoAmericano(wVlrMensal)
                            glbSQL = glbSQL & ", qtMensal = " & supConverteNumeroFormatoAmericano(wQtdMensal)
                            glbSQL = glbSQL & ", inGerado = 'R'"
                            glbSQL = glbSQL & "   where " & PTabelaWorkFicha & ".cdMatricula =" & snpWork!cdMatricula.Value
                            glbSQL = glbSQL & "   and " & PTabelaWorkFicha & ".sqContrato =" & snpWork!Sqcontrato.Value
                            glbSQL = glbSQL & "   and cdVerba = " & snpWork1!cdVerba.Value
                            glbSQL = glbSQL & "   and " & PTabelaWorkFicha & ".cdProjeto = 0"

                            '--> Executa o comando
                            wOK = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpen_Dynaset, glbPlataforma)

                            '--> Verifica se o objeto está no EOF
                            If wOK = False Then

                                '--> Sai da rotina
                                Exit Sub

                            End If

                        End If

                        '--> Le o próximo registro
                        snpWork1.MoveNext()

                        '--> Loop principal da tabela
                    Loop

                    '--> Fecha o recordset
                    snpWork1.Close()

                End If

                '--> Le o próximo registro
                snpWork.MoveNext()

                '--> Loop principal da tabela
            Loop

            '--> Fecha o recordset
            snpWork.Close()

        End If

    End Sub

End Module
