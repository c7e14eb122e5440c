' Finds idEstorno = 1 rows under cdContaCorrenteTCE 29 whose liquidation date differs from the
' date on the idEstorno = 0 row they are paired with. It lists those rows and posts balancing
' entries for them. CarregaAjusteEstornoLiquidacao puts the grouped rows into the "Consulta" field
' of a new glfContainer record, together with the name "AjustaEstornoLiquidacao".
' ImprimeEstornoLiquidacao formats one of those rows per call. AjustaEstornoLiquidacao reads
' "Consulta" from glfContainer's current record, so the load must run first and glfContainer must
' sit on that record. The posting writes movements with idFatoContabil 137, and the load query
' skips groups already matched by such rows, so a second load does not offer them again.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsAjusteMovtoCC

    ''' <summary>
    ''' Builds the adjustment list in two queries. The first copies the needed MOVIMENTO and
    ''' MovimentoCC_TCE columns into a uniquely named global temporary table. The second pairs and
    ''' groups that table's rows. A record is added to glfContainer only when the second query
    ''' returns at least one row. The temporary table is dropped on both the normal path and the
    ''' error path.
    ''' </summary>
    Public Sub CarregaAjusteEstornoLiquidacao()

        Dim lcAjuste As clsContainer
        Dim lcTable As String

        ' Receives the rows of the second query. If there are any, they are loaded into the
        ' container stored under "Consulta".
        lcAjuste = New clsContainer
        ' The "##" prefix makes this a SQL Server global temporary table, so both recordset calls
        ' and the later drop can reach it. The suffix is the timer value rounded by CInt and
        ' multiplied by 100. For example, a timer value of 45296.7 rounds to 45297 and gives the
        ' suffix 4529700.
        lcTable = "##AjustesEstornoLiquidacoes" & CInt(VB6Methods.Timer6()) * 100

        ' Shows the hourglass while the queries run. The only place that sets the default pointer
        ' again is the successful drop after L1.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' From here on, any runtime error jumps to L0, which tries to drop the temporary table and
        ' leaves the method.
        On Error GoTo L0

        ' The statement is written across many lines for readability. Replace removes every
        ' vbNewLine, so the server receives a single line and the trailing padding is what
        ' separates the tokens. The inner query mcc29 keeps MovimentoCC_TCE rows with
        ' cdContaCorrenteTCE 29 in the selected UGs, and signs each amount: 'D' stays positive and
        ' any other idTipoValor becomes negative. The outer join then takes nrSequencia and
        ' nrSequenciaSistema from the MOVIMENTO row whose nrSequencia equals
        ' mcc29.nrSequenciaSistema. Rows without such a row are dropped.
        glbSQL = Trim(Replace("" & vbNewLine & _
                                 "   select                                                                                                     " & vbNewLine & _
                                 "          mcc29.cdUnidadeGestora                                                                              " & vbNewLine & _
                                 "        , mcc29.cdContaContabil                                                                               " & vbNewLine & _
                                 "        , mcc29.cdContaCorrenteTCE                                                                            " & vbNewLine & _
                                 "        , mcc29.cdOrgao                                                                                       " & vbNewLine & _
                                 "        , mcc29.cdUnidadeOrcamentaria                                                                         " & vbNewLine & _
                                 "        , mcc29.cdUnidadeExecutora                                                                            " & vbNewLine & _
                                 "        , mcc29.dtAnoEmissao                                                                                  " & vbNewLine & _
                                 "        , mcc29.nrEmpenho                                                                                     " & vbNewLine & _
                                 "        , mcc29.idTipoValor                                                                                   " & vbNewLine & _
                                 "        , mcc29.dtLiquidacao                                                                                  " & vbNewLine & _
                                 "        , mcc29.VlMovimentoTCE                                                                                " & vbNewLine & _
                                 "        , mcc29.idBcteFinanceiro                                                                              " & vbNewLine & _
                                 "        , mcc29.idEstorno                                                                                     " & vbNewLine & _
                                 "        , mcc29.idFatoContabil                                                                                " & vbNewLine & _
                                 "        , mp.nrSequencia                                                                                      " & vbNewLine & _
                                 "        , mp.nrSequenciaSistema                                                                               " & vbNewLine & _
                                 "     into " & lcTable & "                                                                             " & vbNewLine & _
                                 "     from (                                                                                                   " & vbNewLine & _
                                 "           select                                                                                             " & vbNewLine & _
                                 "                  mtce.cdUnidadeGestora                                                                       " & vbNewLine & _
                                 "                , mtce.cdContaContabil                                                                        " & vbNewLine & _
                                 "                , mtce.cdContaCorrenteTCE                                                                     " & vbNewLine & _
                                 "                , mtce.cdOrgao                                                                                " & vbNewLine & _
                                 "                , mtce.cdUnidadeOrcamentaria                                                                  " & vbNewLine & _
                                 "                , mtce.cdUnidadeExecutora                                                                     " & vbNewLine & _
                                 "                , mtce.dtAnoEmissao                                                                           " & vbNewLine & _
                                 "                , mtce.nrEmpenho                                                                              " & vbNewLine & _
                                 "                , idTipoValor                                                                                 " & vbNewLine & _
                                 "                , mtce.dtLiquidacao                                                                           " & vbNewLine & _
                                 "                , mtce.vlMovimento * case when mtce.idTipoValor = 'D' then 1 else -1 end VlMovimentoTCE       " & vbNewLine & _
                                 "                , mtce.idBcteFinanceiro                                                                       " & vbNewLine & _
                                 "                , m.idFatoContabil                                                                            " & vbNewLine & _
                                 "                , m.nrSequencia                                                                               " & vbNewLine & _
                                 "                , m.nrSequenciaSistema                                                                        " & vbNewLine & _
                                 "                , m.idEstorno                                                                                 " & vbNewLine & _
                                 "             from MOVIMENTO m                                                                                 " & vbNewLine & _
                                 "             join MovimentoCC_TCE mtce                                                                        " & vbNewLine & _
                                 "               on m.cdUnidadeGestora = mtce.cdUnidadeGestora                                                  " & vbNewLine & _
                                 "              and m.nrSequencia      = mtce.nrSequencia                                                       " & vbNewLine & _
                                 "            where 1=1                                                                                         " & vbNewLine & _
                                 "              and mtce.cdContaCorrenteTCE  = 29                                                               " & vbNewLine & _
                                 "              and mtce.cdUnidadeGestora in " & glfInUG & "                                                    " & vbNewLine & _
                                 "          )mcc29                                                                                              " & vbNewLine & _
                                 "    join MOVIMENTO mp                                                                                         " & vbNewLine & _
                                 "       on mcc29.cdUnidadeGestora   = mp.cdUnidadeGestora                                                      " & vbNewLine & _
                                 "      and mcc29.nrSequenciaSistema = mp.nrSequencia                                                           " & vbNewLine & _
                                 "                                                                                                              " & vbNewLine & _
                                 "                                                                                                              " & vbNewLine & _
                                 "", vbNewLine, ""))

        ' Runs the SELECT ... INTO that creates and fills the temporary table. If it reports
        ' failure, the method returns at once: the table was not created, so there is nothing to
        ' drop.
        If Not supCreateRecordset(glbSQL, _
                              TipoParametro.enuOpen, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.enuStrickt, _
                              glbPlataforma) Then Exit Sub

        ' The derived table Atual pairs each idEstorno = 1 row (alias Estorno) with idEstorno = 0
        ' rows (alias lancamento) of the same UG whose nrSequencia equals the Estorno row's
        ' nrSequenciaSistema. It keeps only pairs whose two dtLiquidacao values differ. It groups
        ' by the Estorno keys plus both dates and sums the signed Estorno amounts. The outer query
        ' drops zero sums and sets idTipoValor again from the sign of the sum. For example, two
        ' Estorno rows of -100 and -50 give VlMovimento -150 and idTipoValor 'C'.
        glbSQL = Trim(Replace("" & vbNewLine & _
                                 "   select                                                                                                                       " & vbNewLine & _
                                 "          cdUnidadeGestora                                                                                                      " & vbNewLine & _
                                 "        , cdContaContabil                                                                                                       " & vbNewLine & _
                                 "        , cdContaCorrenteTCE                                                                                                    " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "        , cdOrgao                                                                                                               " & vbNewLine & _
                                 "        , cdUnidadeOrcamentaria                                                                                                 " & vbNewLine & _
                                 "        , cdUnidadeExecutora                                                                                                    " & vbNewLine & _
                                 "        , dtAnoEmissao                                                                                                          " & vbNewLine & _
                                 "        , nrEmpenho                                                                                                             " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "        , case when VlMovimento < 0 then 'C' else 'D' end idTipoValor                                                           " & vbNewLine & _
                                 "        , LancdtLiquidacao                                                                                                      " & vbNewLine & _
                                 "        , dtLiquidacao                                                                                                          " & vbNewLine & _
                                 "        , VlMovimento                                                                                                           " & vbNewLine & _
                                 "     from                                                                                                                       " & vbNewLine & _
                                 "          (                                                                                                                     " & vbNewLine & _
                                 "             select                                                                                                             " & vbNewLine & _
                                 "                    Estorno.cdUnidadeGestora                                                                                    " & vbNewLine & _
                                 "                  , Estorno.cdContaContabil                                                                                     " & vbNewLine & _
                                 "                  , Estorno.cdContaCorrenteTCE                                                                                  " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                  , Estorno.cdOrgao                                                                                             " & vbNewLine & _
                                 "                  , Estorno.cdUnidadeOrcamentaria                                                                               " & vbNewLine & _
                                 "                  , Estorno.cdUnidadeExecutora                                                                                  " & vbNewLine & _
                                 "                  , Estorno.dtAnoEmissao                                                                                        " & vbNewLine & _
                                 "                  , Estorno.nrEmpenho                                                                                           " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                  , Estorno.idTipoValor                                                                                         " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                  , lancamento.dtLiquidacao              LancdtLiquidacao                                                       " & vbNewLine & _
                                 "                  , Estorno.dtLiquidacao                                                                                        " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                  , Sum(Estorno.VlMovimentoTCE)      VlMovimento                                                                " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "               from (                                                                                                           " & vbNewLine & _
                                 "                      select     * from " & lcTable & "  where idestorno = 0                                            " & vbNewLine & _
                                 "                    ) lancamento                                                                                                " & vbNewLine & _
                                 "               join (                                                                                                           " & vbNewLine & _
                                 "                      select     * from " & lcTable & "  where idestorno = 1                                            " & vbNewLine & _
                                 "                    ) Estorno                                                                                                   " & vbNewLine & _
                                 "                 on lancamento.cdUnidadeGestora = Estorno.cdUnidadeGestora                                                      " & vbNewLine & _
                                 "                and lancamento.nrsequencia      = Estorno.nrSequenciaSistema                                                    " & vbNewLine & _
                                 "       left   join                                                                                                              " & vbNewLine & _
                                 "                   (                                                                                                            " & vbNewLine & _
                                 "                              select                                                                                            " & vbNewLine & _
                                 "                                     mtce.cdUnidadeGestora                                                                      " & vbNewLine & _
                                 "                                   , mtce.cdContaContabil                                                                       " & vbNewLine & _
                                 "                                   , mtce.cdContaCorrenteTCE                                                                    " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                                   , mtce.cdOrgao                                                                               " & vbNewLine & _
                                 "                                   , mtce.cdUnidadeOrcamentaria                                                                 " & vbNewLine & _
                                 "                                   , mtce.cdUnidadeExecutora                                                                    " & vbNewLine & _
                                 "                                   , mtce.dtAnoEmissao                                                                          " & vbNewLine & _
                                 "                                   , mtce.nrEmpenho                                                                             " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                                   , idTipoValor                                                                                " & vbNewLine & _
                                 "                                   , mtce.dtLiquidacao                                                                          " & vbNewLine & _
                                 "                                   , mtce.vlMovimento * case when mtce.idTipoValor = 'D' then 1 else -1 end VlMovimentoTCE      " & vbNewLine & _
                                 "                                   , mtce.idBcteFinanceiro                                                                      " & vbNewLine & _
                                 "                                   , m.idFatoContabil                                                                           " & vbNewLine & _
                                 "                                   , m.nrSequencia                                                                              " & vbNewLine & _
                                 "                                   , m.nrSequenciaSistema                                                                       " & vbNewLine & _
                                 "                                   , m.idEstorno                                                                                " & vbNewLine & _
                                 "                                from MOVIMENTO m                                                                                " & vbNewLine & _
                                 "                         LEFT   join MovimentoCC_TCE mtce                                                                       " & vbNewLine & _
                                 "                                  on m.cdUnidadeGestora = mtce.cdUnidadeGestora                                                 " & vbNewLine & _
                                 "                                 and m.nrSequencia      = mtce.nrSequencia                                                      " & vbNewLine & _
                                 "                               where 1=1                                                                                        " & vbNewLine & _
                                 "                                 and mtce.cdContaCorrenteTCE  = 29                                                              " & vbNewLine & _
                                 "                                 and m.idFatoContabil = 137                                                                     " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                   )as AjusteFeito                                                                                              " & vbNewLine & _
                                 "                 on estorno.cdUnidadeGestora       = AjusteFeito.cdUnidadeGestora                                               " & vbNewLine & _
                                 "                and estorno.cdContaContabil        = AjusteFeito.cdContaContabil                                                " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                and Estorno.cdOrgao                = AjusteFeito.cdOrgao                                                        " & vbNewLine & _
                                 "                and Estorno.cdUnidadeOrcamentaria  = AjusteFeito.cdUnidadeOrcamentaria                                          " & vbNewLine & _
                                 "                and Estorno.cdUnidadeExecutora     = AjusteFeito.cdUnidadeExecutora                                             " & vbNewLine & _
                                 "                and Estorno.dtAnoEmissao           = AjusteFeito.dtAnoEmissao                                                   " & vbNewLine & _
                                 "                and Estorno.nrEmpenho              = AjusteFeito.nrEmpenho                                                      " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                and estorno.dtLiquidacao           = AjusteFeito.dtLiquidacao                                                   " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "              where 1=1                                                                                                         " & vbNewLine & _
                                 "                and Estorno.cdUnidadeGestora in " & glfInUG & "                                                                 " & vbNewLine & _
                                 "                and lancamento.dtLiquidacao <> Estorno.dtLiquidacao                                                             " & vbNewLine & _
                                 "                and AjusteFeito.cdUnidadeGestora is null                                                                        " & vbNewLine & _
                                 "           group by                                                                                                             " & vbNewLine & _
                                 "                    Estorno.cdUnidadeGestora                                                                                    " & vbNewLine & _
                                 "                  , Estorno.cdContaContabil                                                                                     " & vbNewLine & _
                                 "                  , Estorno.cdContaCorrenteTCE                                                                                  " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                  , Estorno.cdOrgao                                                                                             " & vbNewLine & _
                                 "                  , Estorno.cdUnidadeOrcamentaria                                                                               " & vbNewLine & _
                                 "                  , Estorno.cdUnidadeExecutora                                                                                  " & vbNewLine & _
                                 "                  , Estorno.dtAnoEmissao                                                                                        " & vbNewLine & _
                                 "                  , Estorno.nrEmpenho                                                                                           " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                  , Estorno.idTipoValor                                                                                         " & vbNewLine & _
                                 "                                                                                                                                " & vbNewLine & _
                                 "                  , lancamento.dtLiquidacao                                                                                     " & vbNewLine & _
                                 "                  , Estorno.dtLiquidacao                                                                                        " & vbNewLine & _
                                 "          )Atual                                                                                                                " & vbNewLine & _
                                 "    where 1=1                                                                                                                   " & vbNewLine & _
                                 "      and VlMovimento <> 0                                                                                                      " & vbNewLine & _
                                 " order by                                                                                                                       " & vbNewLine & _
                                 "          cdUnidadeGestora                                                                                                      " & vbNewLine & _
                                 "        , cdContaContabil                                                                                                       " & vbNewLine & _
                                 "", vbNewLine, ""))

        ' This query runs through the ODBC connection, unlike the temporary-table statements,
        ' which also pass glbDatabaseMvto and glbPlataforma. The global "##" table is what lets
        ' this connection see the data.
        If lcAjuste.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, TipoParametro.enuOpen, False) Then

            ' If the query succeeds but returns no rows, glfContainer gets no record and no
            ' adjustment is offered.
            If lcAjuste.EOF = False Then

                ' Appends a record describing this adjustment: option number 8, a title, and
                ' "AjustaEstornoLiquidacao", the name of the routine that applies it.
                glfContainer.Insert()
                glfContainer.FieldByName("Opcao").AsInteger = 8
                glfContainer.FieldByName("Titulo").AsString = "Estorno da Liquidação do Empenho"
                glfContainer.FieldByName("Executar").AsString = "AjustaEstornoLiquidacao"
                ' A fresh container is created for each load. LoadFromContainer then fills it from
                ' lcAjuste, whose variable is released at L1.
                glfContainer.FieldByName("Consulta").AsObject = New clsContainer

                glfContainer.FieldByName("Consulta").AsObject.LoadFromContainer(lcAjuste)

            End If

        End If

        ' The normal path skips the error handler and goes to the cleanup at L1.
        GoTo L1

' Error handler. It tries to drop the temporary table and leaves either way; both branches end in
' Exit Sub.
L0:
        If supCreateRecordset(" drop table " & lcTable & "  ", _
                              TipoParametro.enuOpen, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.enuStrickt, _
                              glbPlataforma) Then Exit Sub
        Exit Sub

' Normal cleanup. It drops the temporary table and sets the default mouse pointer again only if
' the drop succeeds.
L1:
        lcAjuste = Nothing

        If supCreateRecordset(" drop table " & lcTable & "  ", _
                              TipoParametro.enuOpen, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.enuStrickt, _
                              glbPlataforma) Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Prints one row of the list built by CarregaAjusteEstornoLiquidacao into a 132-column line.
    ''' supMontaLinha places each value by width, a one-letter flag ('E' or 'D') and a starting
    ''' column. The Trim calls only remove the padding around the field-name literals, which keeps
    ''' the source aligned; the padding does not reach FieldByName.
    ''' </summary>
    Public Sub ImprimeEstornoLiquidacao(ByVal parDados As clsContainer)

        Dim lcLinha As String

        ' Starts as 132 spaces so that every supMontaLinha call overwrites a fixed position in a
        ' line of full width.
        lcLinha = Space(132)

        ' The column header is printed only when parDados is at Index 1, so callers print the rows
        ' in order from the first.
        If parDados.Index = 1 Then

            Call supImprimeLinha("  UG     Conta  Orgão    Unidade Orc.   Unidade Exec.   Empenho       Dt.Liq.Lancamento  Dt.Liq.Estorno      Saldo Estorno ", "")

        End If

        ' The UG is zero-padded to four digits, so UG 7 prints as "0007" in columns 1 to 4.
        Call supMontaLinha(lcLinha, VB6Methods.Format6(parDados.FieldByName(Trim("  cdUnidadeGestora        ")).AsInteger, "0000", 0, 0), 4, "E", 1)
        Call supMontaLinha(lcLinha, parDados.FieldByName(Trim("         cdContaContabil         ")).AsInteger, 9, "D", 6)
        Call supMontaLinha(lcLinha, parDados.FieldByName(Trim("         cdOrgao                 ")).AsString, 4, "E", 17)
        Call supMontaLinha(lcLinha, parDados.FieldByName(Trim("         cdUnidadeOrcamentaria   ")).AsString, 4, "E", 26)
        Call supMontaLinha(lcLinha, parDados.FieldByName(Trim("         cdUnidadeExecutora      ")).AsString, 4, "E", 41)
        Call supMontaLinha(lcLinha, parDados.FieldByName(Trim("         nrEmpenho               ")).AsString, 7, "E", 57)
        ' The year is prefixed with "/" so it follows the empenho number in the next field, for
        ' example "/" plus a four-digit year fills the five-character width.
        Call supMontaLinha(lcLinha, "/" & parDados.FieldByName(Trim("   dtAnoEmissao            ")).AsString, 5, "D", 63)

        ' Two dates are printed: first LancdtLiquidacao, the date from the idEstorno = 0 side, and
        ' then dtLiquidacao, the date from the idEstorno = 1 side.
        Call supMontaLinha(lcLinha, VB6Methods.Format6(parDados.FieldByName(Trim("  LancdtLiquidacao        ")).AsDate, "dd/mm/yyyy", 0, 0), 10, "E", 71)
        Call supMontaLinha(lcLinha, VB6Methods.Format6(parDados.FieldByName(Trim("  dtLiquidacao            ")).AsDate, "dd/mm/yyyy", 0, 0), 10, "E", 90)

        ' VlMovimento keeps the sign set by the load query, so a 'C' group prints as negative. For
        ' example, -1234567.5 formats as "-1,234,567.50" under this pattern.
        Call supMontaLinha(lcLinha, VB6Methods.Format6(parDados.FieldByName(Trim("  VlMovimento             ")).AsCurrency, "#,###,###,##0.00", 0, 0), 19, "D", 104)

        ' supImprimeLinha sends the assembled line once all fields are in place.
        Call supImprimeLinha(lcLinha, "")

    End Sub

    ''' <summary>
    ''' Applies the list stored in glfContainer's current "Consulta" field inside one transaction.
    ''' For each new pair of UG and conta contábil, it posts three movements: one with
    ''' cdTipoMovimento 816 and two linked to it with types 464 and 465. It updates the account
    ''' balance twice, then writes two MovimentoCC_TCE rows per list row that point at those
    ''' movements. Any failure rolls the whole transaction back.
    ''' </summary>
    Public Sub AjustaEstornoLiquidacao()

        Dim lcContainerDB As clsContainerDB
        Dim lcAjuste As clsContainer
        Dim lcMovimento As clsMovimento

        Dim lcNrSequenciaLancamento As Integer
        Dim lcVlMovimento As Decimal


        lcAjuste = New clsContainer
        lcMovimento = New clsMovimento
        lcContainerDB = New clsContainerDB

        On Error GoTo L0

        ' Opens a writer for MovimentoCC_TCE on the Autoriza database. It is reused for every
        ' insert in the loop.
        lcContainerDB.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.Autoriza, TipoParametro.enuOpen)

        ' nrSequenciaCC_TCE is set as the key, and GeraId is switched on. The loop never assigns
        ' that column itself.
        lcContainerDB.CamposChave = "nrSequenciaCC_TCE"
        lcContainerDB.GeraId = True

        ' Replaces the empty container created above with the rows stored by
        ' CarregaAjusteEstornoLiquidacao. This requires glfContainer to be positioned on that
        ' record.
        lcAjuste = glfContainer.FieldByName("Consulta").AsObject

        ' The loop reads from the first row, so any earlier navigation of the shared container
        ' does not matter.
        lcAjuste.MoveFirst()

        ' lcVlLancamento and lcVlEstorno hold nrSequencia numbers, not amounts. They are the
        ' sequences of the 464 and 465 movements most recently posted for the current pair.
        Dim lccdUnidadeGestora As Integer
        Dim lccdContaContabil As Integer
        Dim lcVlLancamento As Integer
        Dim lcVlEstorno As Integer

        ' The -1 sentinels make the first row always count as a new pair of UG and conta.
        lccdUnidadeGestora = -1
        lccdContaContabil = -1

        ' Every write below joins this transaction. The handlers at L0 and L1 use glbInTransacao
        ' to decide whether to roll back.
        Call sugBeginTrans()

        While lcAjuste.EOF = False

            ' Starts a new group when either key differs from the previous row. This matches the
            ' ORDER BY of the load query.
            If lccdUnidadeGestora <> lcAjuste.FieldByName("cdUnidadeGestora").AsInteger Or _
                lccdContaContabil <> lcAjuste.FieldByName("cdContaContabil").AsInteger Then

                lccdUnidadeGestora = lcAjuste.FieldByName("cdUnidadeGestora").AsInteger
                lccdContaContabil = lcAjuste.FieldByName("cdContaContabil").AsInteger

                ' SumWhere totals vlMovimento over every row of the list with this UG and conta,
                ' not only the rows that follow. For example, rows of -150 and 40 give -110, and
                ' the absolute value 110 is posted.
                lcVlMovimento = lcAjuste.SumWhere("vlMovimento", "cdUnidadeGestora=" & lccdUnidadeGestora & _
                                                                 " AND cdContaContabil=" & lccdContaContabil & " ")

                lcMovimento.DescricaoLog = DESCRICAO_ROTINA

                ' The movement container is reset before each group, and the record is cleared
                ' again at the end of the group.
                lcMovimento.InicializaContainer()

                lcMovimento.Data("cdUnidadeGestora").AsInteger = lcAjuste.FieldByName("cdUnidadeGestora").AsInteger
                ' Header movement: nrSequenciaSistema 0 leaves it unlinked, and its nrSequencia
                ' becomes the link for the next two movements.
                lcMovimento.Data("nrSequenciaSistema").AsInteger = 0
                ' Every movement in the group is posted with the absolute value of the signed
                ' group total. The direction comes from the movement types, not from the sign.
                lcMovimento.Data("vlMovimento").AsCurrency = VB6Methods.Abs6(lcVlMovimento)
                lcMovimento.Data("dtMovimento").AsDate = glfDtMovimento
                lcMovimento.Data("idBcteFinanceiro").AsString = "M"
                lcMovimento.Data("cdUsuario").AsInteger = glbCdUsuario
                ' Fields that are not reassigned later, such as the value, date, user and
                ' idFatoContabil 137, keep these values for the 464 and 465 movements, because the
                ' same record is executed three times.
                lcMovimento.Data("cdTipoMovimento").AsInteger = 816
                lcMovimento.Data("cdHistoricoSistema").AsInteger = 816
                lcMovimento.Data("cdHistoricoPadrao").AsInteger = 816
                lcMovimento.Data("idFatoContabil").AsInteger = 137
                lcMovimento.Data("nrComplHistorico").AsInteger = funRetornaComplementoHistorico(lcAjuste.FieldByName("cdUnidadeGestora").AsInteger)
                lcMovimento.Data("idEstorno").AsInteger = 0

                ' A failed execution skips to L1, which rolls back the movements already posted in
                ' this transaction.
                If lcMovimento.Executar() = False Then GoTo L1

                ' The value read back from nrSequencia after Executar is used as
                ' nrSequenciaSistema of the two linked movements.
                lcNrSequenciaLancamento = lcMovimento.Data("nrSequencia").AsInteger

                lcMovimento.Data("nrSequenciaSistema").AsInteger = lcNrSequenciaLancamento
                ' nrSequencia is set to 0 again before each later Executar call, so each call gets
                ' its own sequence, which is read back afterwards.
                lcMovimento.Data("nrSequencia").AsInteger = 0
                lcMovimento.Data("cdContaContabil").AsInteger = lcAjuste.FieldByName("cdContaContabil").AsInteger
                lcMovimento.Data("cdContraPartida").AsInteger = lcAjuste.FieldByName("cdContaContabil").AsInteger
                lcMovimento.Data("cdTipoMovimento").AsInteger = 464
                lcMovimento.Data("cdHistoricoSistema").AsInteger = 464
                lcMovimento.Data("cdHistoricoPadrao").AsInteger = 816
                lcMovimento.Data("idEstorno").AsInteger = 0
                lcMovimento.Data("idSuperavitFinanceiro").AsString = funRetornaIdSuperavitFinanceiro(lcMovimento.Data("cdContaContabil").AsInteger)

                If lcMovimento.Executar() = False Then GoTo L1

                ' Keeps the sequence of the 464 movement. Rows whose idTipoValor becomes 'D' in
                ' the MovimentoCC_TCE writes point to it.
                lcVlLancamento = lcMovimento.Data("nrSequencia").AsInteger

                ' The balance of the conta contábil is updated with True for the 464 movement and
                ' False for the 465 movement, using the same amount both times.
                If funAtualizaSaldoContaContabil(True, _
                                                 lcMovimento.Data("cdUnidadeGestora").AsInteger, _
                                                 lcMovimento.Data("cdContaContabil").AsInteger, _
                                                 lcMovimento.Data("vlMovimento").AsCurrency) = False Then GoTo L1

                ' The 465 movement repeats the 464 setup with its own type. It is linked to the
                ' same header, and cdHistoricoPadrao stays 816.
                lcMovimento.Data("nrSequenciaSistema").AsInteger = lcNrSequenciaLancamento
                lcMovimento.Data("nrSequencia").AsInteger = 0
                lcMovimento.Data("cdContaContabil").AsInteger = lcAjuste.FieldByName("cdContaContabil").AsInteger
                lcMovimento.Data("cdContraPartida").AsInteger = lcAjuste.FieldByName("cdContaContabil").AsInteger
                lcMovimento.Data("cdTipoMovimento").AsInteger = 465
                lcMovimento.Data("cdHistoricoSistema").AsInteger = 465
                lcMovimento.Data("cdHistoricoPadrao").AsInteger = 816
                lcMovimento.Data("idEstorno").AsInteger = 0
                lcMovimento.Data("idSuperavitFinanceiro").AsString = funRetornaIdSuperavitFinanceiro(lcMovimento.Data("cdContaContabil").AsInteger)

                If lcMovimento.Executar() = False Then GoTo L1

                ' Keeps the sequence of the 465 movement. Rows whose idTipoValor becomes 'C' in
                ' the MovimentoCC_TCE writes point to it.
                lcVlEstorno = lcMovimento.Data("nrSequencia").AsInteger

                If funAtualizaSaldoContaContabil(False, _
                                                 lcMovimento.Data("cdUnidadeGestora").AsInteger, _
                                                 lcMovimento.Data("cdContaContabil").AsInteger, _
                                                 lcMovimento.Data("vlMovimento").AsCurrency) = False Then GoTo L1

                ' Clears the movement record once the three postings of the group are done.
                lcMovimento.Data.Data.DeleteAll()
            End If

            ' Clears the writer and its data so the list row below starts from an empty record.
            lcContainerDB.Clear()

            lcContainerDB.Data.DeleteAll()
            lcContainerDB.Data.Insert()
            ' Copies the current list row's fields into the new record, including dtLiquidacao
            ' (from the Estorno side), idTipoValor and the signed vlMovimento.
            lcContainerDB.Data.LoadRecordFromContainer(lcAjuste)

            If lcContainerDB.Data.EOF = False Then

                ' Both writes for this list row are inserts.
                lcContainerDB.Servico = enumContainerDBServico.enuInsert

                lcContainerDB("dtMovimento").AsDate = glfDtMovimento

                ' The first write flips idTipoValor. The next two lines then choose the movement
                ' and type from the flipped value: 'C' gives lcVlEstorno and 465, 'D' gives
                ' lcVlLancamento and 464. For example, a 'C' row of -150 is first written as 'D',
                ' 150, type 464, keeping the Estorno dtLiquidacao.
                lcContainerDB("idTipoValor").AsString = If(lcContainerDB("idTipoValor").AsString = "C", "D", "C")
                lcContainerDB("nrSequencia").AsInteger = If(lcContainerDB("idTipoValor").AsString = "C", lcVlEstorno, lcVlLancamento)
                lcContainerDB("cdTipoMovimento").AsInteger = If(lcContainerDB("idTipoValor").AsString = "C", 465, 464)

                lcContainerDB("idBcteFinanceiro").AsString = "M"
                lcContainerDB("dtAtual").AsDate = fugRetornaDataCorrente()
                lcContainerDB("dtAlteracao").AsDate = fugRetornaDataCorrente()
                lcContainerDB("cdUsuario").AsInteger = glbCdUsuario
                ' The stored amount is made positive, because the direction is carried by
                ' idTipoValor.
                lcContainerDB("vlMovimento").AsCurrency = VB6Methods.Abs6(lcContainerDB("vlMovimento").AsCurrency)

                ' The first of the two inserts for this list row. A failure rolls back the whole
                ' run.
                If lcContainerDB.Executar() = False Then GoTo L1


                lcContainerDB("dtMovimento").AsDate = glfDtMovimento

                ' Flipping again restores the row's original idTipoValor. Continuing the example,
                ' the 'C' row is now written as 'C', 150, type 465, pointing at lcVlEstorno.
                lcContainerDB("idTipoValor").AsString = If(lcContainerDB("idTipoValor").AsString = "C", "D", "C")
                lcContainerDB("nrSequencia").AsInteger = If(lcContainerDB("idTipoValor").AsString = "C", lcVlEstorno, lcVlLancamento)
                lcContainerDB("cdTipoMovimento").AsInteger = If(lcContainerDB("idTipoValor").AsString = "C", 465, 464)

                ' The second write carries the date from the idEstorno = 0 side. The first write
                ' keeps the Estorno date that the load query's AjusteFeito join looks for.
                lcContainerDB("dtLiquidacao").AsDate = lcAjuste.FieldByName("LancdtLiquidacao").AsDate
                lcContainerDB("idBcteFinanceiro").AsString = "M"
                lcContainerDB("dtAtual").AsDate = fugRetornaDataCorrente()
                lcContainerDB("dtAlteracao").AsDate = fugRetornaDataCorrente()
                lcContainerDB("cdUsuario").AsInteger = glbCdUsuario
                lcContainerDB("vlMovimento").AsCurrency = VB6Methods.Abs6(lcContainerDB("vlMovimento").AsCurrency)

                ' The second insert reuses the same record after the fields above were rewritten.
                If lcContainerDB.Executar() = False Then GoTo L1

            End If
            lcContainerDB.Clear()

            ' Moves to the next list row. A row with a new pair of UG and conta posts its own
            ' three movements before its MovimentoCC_TCE rows are written.
            lcAjuste.MoveNext()
        End While

        ' Commits only after every list row has been posted.
        Call sugCommitTrans()

        GoTo L1

' Runtime-error handler. It rolls back if a transaction is still open, records the error text, and
' then falls through into L1.
L0:
        If glbInTransacao = True Then

            Call sugRollback()

        End If

        Call subAddErroAjuste(Err.Description)

' Shared exit. A failed Executar or balance update jumps here directly, so the rollback check is
' repeated here; these failures add no error entry.
L1:
        If glbInTransacao = True Then

            Call sugRollback()

        End If

        ' Releases the local references. lcAjuste pointed at the container stored in glfContainer.
        lcAjuste = Nothing
        lcMovimento = Nothing
        lcContainerDB = Nothing

    End Sub

End Class
