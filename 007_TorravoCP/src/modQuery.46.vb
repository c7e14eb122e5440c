' Builds views in the CP database that expose tables from the database named glbPrefixoPPA plus
' "PPA", plus one view in the movement database. Most functions follow the same order: look in
' SYSOBJECTS for a user table with the view's name, rename that table to a BKP copy so the name is
' free, drop any old view, then create the view. Banco and Agencia run the same steps through
' fugExisteTabela, supExisteSQL and supExecutaSQL instead. All functions share the globals glbSQL
' and glbSnapShot, so each query overwrites what the previous one left there. Each function
' returns a Boolean inside its Object result.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery

    ''' <summary>
    ''' Creates the Municipio view over PPAMunicipioIBGE with renamed columns, and then the
    ''' MunicipioIBGE view over the same table.
    ''' </summary>
    Private Function funCriaViewMunicipio() As Object

        ' Starts as False so every early exit and every failed step below returns False.
        funCriaViewMunicipio = False

        ' XTYPE='U' matches only user tables, so an existing view named Municipio does not trigger
        ' the rename.
        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'Municipio' AND XTYPE='U'"

        ' (Not r) = 0 holds only when the call returns True (or -1). The query result is then read
        ' from glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            ' A row means a real table holds the name. The recordset is closed in both branches
            ' before glbSnapShot is reused by the next query.
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                ' The table's data survives as MunicipioBKP. If the rename fails, the function
                ' exits with False rather than trying to create a view over a name a table still
                ' holds.
                glbSQL = "SP_RENAME 'Municipio', 'MunicipioBKP' "
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) <> 0 Then
                    Exit Function
                End If
            Else
                glbSnapShot.Close()
            End If

            ' The result is ignored, so a missing view does not stop the function; this drop runs
            ' whether or not a table was renamed.
            supCreateRecordset("DROP VIEW Municipio", 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = "CREATE VIEW Municipio AS "
            glbSQL = glbSQL & "SELECT "
            glbSQL = glbSQL & "  cdMunicipioIBGE cdMunicipio, "
            glbSQL = glbSQL & "  dsNomeMunicipio nmMunicipio, "
            ' The abbreviation is the first four characters of the name; for example, "Campinas"
            ' gives "Camp".
            glbSQL = glbSQL & "  SUBSTRING(dsNomeMunicipio,1,4) sgMunicípio, "
            glbSQL = glbSQL & "  dsUF sgUF "
            ' The source database is the prefix followed by "PPA". For example, prefix "X" reads
            ' XPPA.dbo.PPAMunicipioIBGE.
            glbSQL = glbSQL & "FROM " + glbPrefixoPPA + "PPA.dbo.PPAMunicipioIBGE "

            ' MunicipioIBGE is only rebuilt after the Municipio view was created.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then

                supCreateRecordset("DROP VIEW MunicipioIBGE", 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)

                ' The source table is checked through glbDataBasePAODBC, not the CP connection
                ' used for the views. When it is absent, funSolicitacao_295269 runs before the
                ' view is created.
                If Not fugExisteTabela("PPAMunicipioIBGE", glbDataBasePAODBC) Then
                    Call funSolicitacao_295269()
                End If

                glbSQL = "CREATE VIEW MunicipioIBGE AS "
                glbSQL = glbSQL & "SELECT *"
                glbSQL = glbSQL & "FROM " + glbPrefixoPPA + "PPA.dbo.PPAMunicipioIBGE"

                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                    funCriaViewMunicipio = True
                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' Same rename, drop and create order as funCriaViewMunicipio, exposing every column of
    ''' PPABairro as the Bairro view.
    ''' </summary>
    Private Function funCriaViewBairro() As Object

        funCriaViewBairro = False

        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'Bairro' AND XTYPE='U'"

        If (Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "SP_RENAME 'Bairro', 'BairroBKP' "
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) <> 0 Then
                    Exit Function
                End If
            Else
                glbSnapShot.Close()
            End If

            supCreateRecordset("DROP VIEW Bairro", 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = "CREATE VIEW Bairro AS "
            glbSQL = glbSQL & "SELECT * "
            glbSQL = glbSQL & "FROM " + glbPrefixoPPA + "PPA.dbo.PPABairro"

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                funCriaViewBairro = True
            End If

        End If
    End Function

    ''' <summary>
    ''' Same steps, exposing PPANaturezaCredito as the NaturezaCredito view.
    ''' </summary>
    Private Function funCriaViewNaturezaCredito() As Object

        funCriaViewNaturezaCredito = False

        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'NaturezaCredito' AND XTYPE='U'"

        If (Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "SP_RENAME 'NaturezaCredito', 'NaturezaCreditoBKP' "
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) <> 0 Then
                    Exit Function
                End If
            Else
                glbSnapShot.Close()
            End If

            supCreateRecordset("DROP VIEW NaturezaCredito", 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = "CREATE VIEW NaturezaCredito AS "
            glbSQL = glbSQL & "SELECT * "
            glbSQL = glbSQL & "FROM " + glbPrefixoPPA + "PPA.dbo.PPANaturezaCredito"

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                funCriaViewNaturezaCredito = True
            End If

        End If
    End Function

    ''' <summary>
    ''' Replaces a Banco table with a view over PPABanco, using fugExisteTabela for the table check
    ''' instead of a SYSOBJECTS query.
    ''' </summary>
    Private Function funCriaViewBanco() As Object

        ' Local string, so this function leaves glbSQL untouched.
        Dim strSQL As String

        If fugExisteTabela("Banco", glbDataBaseCPODBC) Then
            ' A failed rename returns False before anything is dropped.
            If Not supExisteSQL("SP_RENAME 'Banco', 'BancoBKP' ", 0, glbDataBaseCPODBC) Then
                funCriaViewBanco = False
                Exit Function
            End If
        End If

        ' The drop result is ignored, as in the other functions.
        Call supExecutaSQL("DROP VIEW Banco", 128, glbDataBaseCPODBC)

        ' The view is only created when PPABanco has the ATIVO column. Otherwise the function
        ' still returns True, with any old Banco view already dropped and no new one created.
        If fugExisteCampoTabela("ATIVO", "PPABanco", enuBancoFinanceira.PPA) Then

            strSQL = "CREATE VIEW Banco AS "
            strSQL = strSQL & "SELECT * "
            strSQL = strSQL & "FROM " + glbPrefixoPPA + "PPA.dbo.PPABanco"

            If Not supExecutaSQL(strSQL, 512, glbDataBaseCPODBC) Then
                funCriaViewBanco = False
                Exit Function
            End If
        End If

        funCriaViewBanco = True

    End Function

    ''' <summary>
    ''' Replaces an Agencia table with a view over PPAAgencia, joined to bairro and municipality
    ''' names. It uses the same helpers and order as funCriaViewBanco.
    ''' </summary>
    Private Function funCriaViewAgencia() As Object

        Dim strSQL As String

        If fugExisteTabela("Agencia", glbDataBaseCPODBC) Then
            If Not supExisteSQL("SP_RENAME 'Agencia', 'AgenciaBKP' ", 0, glbDataBaseCPODBC) Then
                funCriaViewAgencia = False
                Exit Function
            End If
        End If

        Call supExecutaSQL("DROP VIEW Agencia", 128, glbDataBaseCPODBC)

        ' The view is only built when PPAAgencia has ID_PPABAIRRO, the column the joins need.
        ' Otherwise the function returns True with no Agencia view.
        If fugExisteCampoTabela("ID_PPABAIRRO", "PPAAgencia", enuBancoFinanceira.PPA) Then
            strSQL = "CREATE VIEW Agencia AS "
            strSQL = strSQL & "SELECT PPAAgencia.*,"
            ' COALESCE turns the nulls from the left joins into empty strings, so an agency
            ' without a bairro still appears with '' names.
            strSQL = strSQL & "      COALESCE(PPABairro.nmBairro,'') nmBairro,"
            strSQL = strSQL & "      COALESCE(PPAMunicipioIBGE.dsNomeMunicipio, '') nmMunicipio,"
            strSQL = strSQL & "      COALESCE(PPAMunicipioIBGE.dsUF, '') nmUF"
            strSQL = strSQL & "  FROM " + glbPrefixoPPA + "PPA.dbo.PPAAgencia PPAAgencia"
            strSQL = strSQL & "  LEFT JOIN " + glbPrefixoPPA + "PPA.dbo.PPABairro PPABairro ON (PPABairro.ID = PPAAgencia.ID_PPABAIRRO)"
            ' The municipality is reached only through the bairro, so an agency with no bairro
            ' also gets an empty municipality and UF.
            strSQL = strSQL & "  LEFT JOIN " + glbPrefixoPPA + "PPA.dbo.PPAMunicipioIBGE PPAMunicipioIBGE ON (PPAMunicipioIBGE.ID = PPABairro.ID_PPAMunicipioIBGE)"

            If Not supExecutaSQL(strSQL, 512, glbDataBaseCPODBC) Then
                funCriaViewAgencia = False
                Exit Function
            End If
        End If

        funCriaViewAgencia = True

    End Function

    ''' <summary>
    ''' Same rename, drop and create steps, exposing PPATipoContaCorrente as the TipoContaCorrente
    ''' view.
    ''' </summary>
    Private Function funCriaViewTipoContaCorrente() As Object

        funCriaViewTipoContaCorrente = False

        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'TipoContaCorrente' AND XTYPE='U'"

        If (Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "SP_RENAME 'TipoContaCorrente', 'TipoContaCorrenteBKP' "
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) <> 0 Then
                    Exit Function
                End If
            Else
                glbSnapShot.Close()
            End If

            supCreateRecordset("DROP VIEW TipoContaCorrente", 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = "CREATE VIEW TipoContaCorrente AS "
            glbSQL = glbSQL & "SELECT * "
            glbSQL = glbSQL & "FROM " + glbPrefixoPPA + "PPA.dbo.PPATipoContaCorrente"

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                funCriaViewTipoContaCorrente = True
            End If

        End If
    End Function

    ''' <summary>
    ''' Same steps, exposing PPALocalExtra as the LocalExtra view.
    ''' </summary>
    Private Function funCriaViewLocalExtra() As Object

        funCriaViewLocalExtra = False

        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'LocalExtra' AND XTYPE='U'"

        If (Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "SP_RENAME 'LocalExtra', 'LocalExtraBKP' "
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) <> 0 Then
                    Exit Function
                End If
            Else
                glbSnapShot.Close()
            End If

            supCreateRecordset("DROP VIEW LocalExtra", 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = "CREATE VIEW LocalExtra AS "
            glbSQL = glbSQL & "SELECT * "
            glbSQL = glbSQL & "FROM " + glbPrefixoPPA + "PPA.dbo.PPALocalExtra"

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                funCriaViewLocalExtra = True
            End If

        End If
    End Function

    ''' <summary>
    ''' Same steps, exposing PPAContaCorrenteFornecedor as the ContaCorrenteFornecedor view.
    ''' </summary>
    Private Function funCriaViewContaCorrenteFornecedor() As Object

        funCriaViewContaCorrenteFornecedor = False

        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'ContaCorrenteFornecedor' AND XTYPE='U'"

        If (Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "SP_RENAME 'ContaCorrenteFornecedor', 'ContaCorrenteFornecedorBKP' "
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) <> 0 Then
                    Exit Function
                End If
            Else
                glbSnapShot.Close()
            End If

            supCreateRecordset("DROP VIEW ContaCorrenteFornecedor", 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = "CREATE VIEW ContaCorrenteFornecedor AS "
            glbSQL = glbSQL & "SELECT * "
            glbSQL = glbSQL & "FROM " + glbPrefixoPPA + "PPA.dbo.PPAContaCorrenteFornecedor"

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                funCriaViewContaCorrenteFornecedor = True
            End If

        End If
    End Function

    ''' <summary>
    ''' Rebuilds SaldoPagamentoEmpenhoAUDESP in the movement database. The view sums debit and
    ''' credit movements per commitment, sub-commitment, payment sequence, AUDESP month and payment
    ''' date.
    ''' </summary>
    Private Function funCriaViewSaldoPagamentoEmpenhoAUDESP() As Object

        funCriaViewSaldoPagamentoEmpenhoAUDESP = False

        ' Unlike the other functions, there is no table check here. Any existing view is dropped
        ' and the result is ignored.
        glbSQL = "drop view SaldoPagamentoEmpenhoAUDESP"

        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "create view SaldoPagamentoEmpenhoAUDESP as  "
        glbSQL = glbSQL & "select * from ( "
        glbSQL = glbSQL & "select speAGroup.cdUnidadeGestora   "
        glbSQL = glbSQL & ", speAGroup.inVencimento   "
        glbSQL = glbSQL & ", speAGroup.dtAnoEmissao   "
        glbSQL = glbSQL & ", speAGroup.nrEmpenho   "
        glbSQL = glbSQL & ", speAGroup.nrSequenciaSubempenho   "
        glbSQL = glbSQL & ", speAGroup.nrSequenciaPagamento    "
        ' Month mapping: a null or 'n' idBcteFinanceiro keeps the calendar month, 'm' and 'p' map
        ' to 13, 'f' maps to 14, and any other value maps to -1.
        glbSQL = glbSQL & ", case when coalesce(m.idBcteFinanceiro,'n') = 'n' then speAGroup.dtMesMovimento  "
        glbSQL = glbSQL & "when m.idBcteFinanceiro = 'm' then 13  "
        glbSQL = glbSQL & "when m.idBcteFinanceiro = 'p' then 13 "
        glbSQL = glbSQL & "when m.idBcteFinanceiro = 'f' then 14 "
        glbSQL = glbSQL & "else -1 "
        glbSQL = glbSQL & "end dtMesMovimentoAUDESP   "
        glbSQL = glbSQL & ", speAGroup.dtPagamento    "
        glbSQL = glbSQL & ", sum(speAGroup.vlDebito  ) vlDebito   "
        glbSQL = glbSQL & ", sum(speAGroup.vlCredito) vlCredito "
        glbSQL = glbSQL & "from ( "
        ' Movement types 4 and 6 take the date of the matched row from the self join, falling back
        ' to their own dtMovimento when there is no match. Type 8 uses dtVencimento. Every other
        ' type uses dtMovimento.
        glbSQL = glbSQL & "select case when mve.idTipoMovimento in (4,6) then  coalesce(mveSeqSys.dtMovimento , mve.dtMovimento)  "
        glbSQL = glbSQL & "   when mve.idTipoMovimento in (8) then  mve.dtVencimento  "
        glbSQL = glbSQL & "   else mve.dtMovimento  "
        glbSQL = glbSQL & "end DtPagamento  "
        ' Types 3, 5 and 7 are keyed by their own nrSequencia; the rest by nrSequenciaSistema.
        ' This key is what joins to Movimento below.
        glbSQL = glbSQL & ", case when mve.idTipoMovimento in (3,5,7) then mve.nrSequencia "
        glbSQL = glbSQL & "   else mve.nrSequenciaSistema "
        glbSQL = glbSQL & "end nrSequenciaPagamento "
        glbSQL = glbSQL & ", Month(mve.dtMovimento) dtMesMovimento "
        ' Example: a type 4 row with inVencimento 1 and vlMovimento 100 gives vlDebito 100 and
        ' vlCredito 0. Type 7 counts as a debit only when inVencimento is 5.
        glbSQL = glbSQL & ", case when  "
        glbSQL = glbSQL & "        (mve.idTipoMovimento = 3 And mve.inVencimento in (2,3))  "
        glbSQL = glbSQL & "      Or (mve.idTipoMovimento = 4 And mve.inVencimento in (1,4))  "
        glbSQL = glbSQL & "      Or (mve.idTipoMovimento = 5 And mve.inVencimento in (2,3))  "
        glbSQL = glbSQL & "      Or (mve.idTipoMovimento = 7 And mve.inVencimento  =   5  )  "
        glbSQL = glbSQL & "         then mve.vlMovimento "
        glbSQL = glbSQL & "   else 0 "
        glbSQL = glbSQL & "end vlDebito "
        ' Mirror of the debit rule. A type 3 row with inVencimento 4 is a credit, and type 8
        ' counts as a credit only when inVencimento is 5. A type 5 row can only ever be a debit
        ' and a type 6 row only a credit.
        glbSQL = glbSQL & ", case when  "
        glbSQL = glbSQL & "        (mve.idTipoMovimento = 3 And mve.inVencimento in (1,4))  "
        glbSQL = glbSQL & "      Or (mve.idTipoMovimento = 4 And mve.inVencimento in (2,3))  "
        glbSQL = glbSQL & "      Or (mve.idTipoMovimento = 6 And mve.inVencimento in (2,3))  "
        glbSQL = glbSQL & "      Or (mve.idTipoMovimento = 8 And mve.inVencimento  =   5  ) "
        glbSQL = glbSQL & "         then mve.vlMovimento "
        glbSQL = glbSQL & "   else 0 "
        glbSQL = glbSQL & "end vlCredito "
        glbSQL = glbSQL & ", mve.*   "
        glbSQL = glbSQL & "from MovimentoVencimentoEmpenho mve "
        ' The self join matches a row to the one whose nrSequencia equals its nrSequenciaSistema
        ' within the same unit, year, commitment, sub-commitment, inVencimento and dtVencimento.
        glbSQL = glbSQL & "left join ( "
        glbSQL = glbSQL & "        SELECT *  "
        glbSQL = glbSQL & "         FROM MovimentoVencimentoEmpenho  "
        glbSQL = glbSQL & "        where 1=1 "
        glbSQL = glbSQL & ") mveSeqSys "
        glbSQL = glbSQL & "on mve.cdUnidadeGestora        = mveSeqSys.cdUnidadeGestora "
        glbSQL = glbSQL & "AND mve.dtAnoEmissao            = mveSeqSys.dtAnoEmissao "
        glbSQL = glbSQL & "AND mve.nrEmpenho               = mveSeqSys.nrEmpenho  "
        glbSQL = glbSQL & "AND mve.nrSequenciaSubempenho   = mveSeqSys.nrSequenciaSubempenho "
        glbSQL = glbSQL & "AND mve.nrSequenciaSistema      = mveSeqSys.nrSequencia "
        glbSQL = glbSQL & "AND mve.inVencimento            = mveSeqSys.inVencimento "
        glbSQL = glbSQL & "AND mve.dtVencimento            = mveSeqSys.dtVencimento "
        glbSQL = glbSQL & " "
        ' Only movement types 3 to 8 enter the sums; other types are excluded before grouping.
        glbSQL = glbSQL & "where mve.idTipoMovimento in ( 3 ,4,5,6,7,8)  "
        glbSQL = glbSQL & ")speAGroup "
        ' This is an inner join, so a movement whose payment sequence has no Movimento row in the
        ' same unit is left out of the view.
        glbSQL = glbSQL & "join Movimento m  "
        glbSQL = glbSQL & "on speAGroup.cdUnidadeGestora = m.cdUnidadeGestora  "
        glbSQL = glbSQL & "and speAGroup.nrSequenciaPagamento  = m.nrSequencia  "
        glbSQL = glbSQL & "group by speAGroup.cdUnidadeGestora    "
        glbSQL = glbSQL & ", speAGroup.inVencimento   "
        glbSQL = glbSQL & ", speAGroup.dtAnoEmissao   "
        glbSQL = glbSQL & ", speAGroup.nrEmpenho   "
        glbSQL = glbSQL & ", speAGroup.nrSequenciaSubempenho   "
        glbSQL = glbSQL & ", speAGroup.nrSequenciaPagamento    "
        ' The CASE is repeated rather than grouping by its alias, because the alias cannot be
        ' referenced in GROUP BY. Both copies must stay identical.
        glbSQL = glbSQL & ", case when coalesce(m.idBcteFinanceiro,'n') = 'n' then speAGroup.dtMesMovimento  "
        glbSQL = glbSQL & "when m.idBcteFinanceiro = 'm' then 13  "
        glbSQL = glbSQL & "when m.idBcteFinanceiro = 'p' then 13 "
        glbSQL = glbSQL & "when m.idBcteFinanceiro = 'f' then 14 "
        glbSQL = glbSQL & "else -1 "
        glbSQL = glbSQL & "end  "
        glbSQL = glbSQL & ", speAGroup.dtPagamento    "
        glbSQL = glbSQL & ")SaldoPagamentoEmpenhoAudesp "
        ' Month-14 rows from this calculation are discarded and replaced by the month-14 rows of
        ' SaldoPagamentoEmpenho. UNION ALL keeps duplicates, and the second select's ten columns
        ' must stay in the same order as the first.
        glbSQL = glbSQL & "where dtMesMovimentoAUDESP <> 14 "
        glbSQL = glbSQL & "union all  "
        glbSQL = glbSQL & "select cdUnidadeGestora   ,inVencimento  ,dtAnoEmissao  ,nrEmpenho  ,nrSequenciaSubempenho  ,nrSequenciaPagamento   ,dtMesMovimento   ,dtPagamento   ,vlDebito   ,vlCredito "
        glbSQL = glbSQL & "from SaldoPagamentoEmpenho where dtMesMovimento = 14 "

        ' Returns True only when the CREATE VIEW succeeds.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then

            funCriaViewSaldoPagamentoEmpenhoAUDESP = True

        End If

    End Function

End Module
