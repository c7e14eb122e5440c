' Builds two timer-named scratch tables in the company database for the base year typed in
' mskAnoBase, provided the DIRF value update for that year has been recorded. For each name it
' first drops any constraints and any table left under that name, then creates the table. The
' first table, keyed on person, registration and contract, is filled either from external-entity
' payments of the year or from Funcionario rows matched to that year's DirfValor table. The second
' table gets a single CPF column and is left empty here. Both names are kept in LocTabelaWork2 and
' LocTabelaWork3 rather than in locals.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class clrComprovante
	Inherits SULibrary.SUControlador

    Private Sub TabelaValidaCompCria()

        ' AuditaBaseDados is asked about "DIRFValor" plus the typed year; a False answer shows the
        ' warning and leaves before any table is created or dropped.
        If Not AuditaBaseDados("GP", "DIRFValor" & mskAnoBase.Text, "", "", 0) Then
            supSMsgBox("Para a geração de compravante do ano base " & mskAnoBase.Text & ", é necessário gerar a atualização de valores da DIRF.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The name is "Work2" plus the Timer6 value formatted to six digits, so a reading of 45000
        ' gives Work2045000.
        LocTabelaWork2 = "Work2" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' From here on a runtime error moves on to the next statement, so a failing drop, create
        ' or insert does not end the routine.
        On Error Resume Next
        Dim LocComp As String = ""

        ' Lists the objects whose parent is the table of that name, found through its sysindexes
        ' rows, so they can be dropped before the table itself.
        glbSQL = "SELECT *"
        glbSQL = glbSQL & " from sysobjects"
        glbSQL = glbSQL & " WHERE parent_obj in"
        glbSQL = glbSQL & " (Select sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysobjects"
        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.name = '" & LocTabelaWork2 & "')"
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma) Then
            ' When no child objects come back, the sysindexes rows of the table are read instead
            ' and each index name is dropped as a constraint.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "Select sysindexes.*"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = '" & LocTabelaWork2 & "'"
                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma) Then
                    While Not glbSnapShot.EOF
                        glbSQL = "ALTER TABLE " & LocTabelaWork2 & " "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Fields("Name").Value
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then
                        End If
                        glbSnapShot.MoveNext()
                    End While
                End If
            Else
                ' Child objects were found, so each one is dropped by name; a False result from
                ' the drop is ignored.
                While Not glbSnapShot.EOF
                    glbSQL = "ALTER TABLE " & LocTabelaWork2 & " "
                    glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Fields("Name").Value
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then
                    End If
                    glbSnapShot.MoveNext()
                End While
            End If
            glbSnapShot.Close()

        End If

        ' Counts sysobjects rows with this name; a leftover table is dropped so the CREATE below
        ' starts from an empty table.
        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL & " Where Name = '" & LocTabelaWork2 & "'"
        ' A failed count query ends the routine here, before the table is created.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma) Then Exit Sub
        If glbSnapShot.Fields("Numero").Value > 0 Then
            glbSQL = "Drop Table " & LocTabelaWork2 & ""
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then
            End If
        End If
        glbSnapShot.Close()

        ' A person can hold several registrations and contracts, so those three columns carry NOT
        ' NULL and form the key added below.
        glbSQL = "CREATE TABLE " & LocTabelaWork2 & " ("
        glbSQL = glbSQL & "cdPessoa FLOAT NOT NULL,"
        glbSQL = glbSQL & "cdMatricula FLOAT NOT NULL,"
        glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdFilial SMALLINT,"
        glbSQL = glbSQL & "cdLocal SMALLINT,"
        glbSQL = glbSQL & "dtAdmissao DateTime,"
        glbSQL = glbSQL & "dtRescisao DateTime,"
        glbSQL = glbSQL & "cdVinculoEmpregaticio SMALLINT)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then
        End If

        ' The clustered primary key on (cdPessoa, cdMatricula, sqContrato) makes a second insert
        ' of the same triple fail; the inserts below ignore that result and go on.
        glbSQL = "ALTER TABLE " & LocTabelaWork2 & " WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_" & LocTabelaWork2 & " PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL & "(cdPessoa,cdMatricula,sqContrato)"
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then
        End If

        'Carregar os funcionários
        If chkTerceiros.Value <> 0 Then

            ' Both branches build the same column list; locUtilizaTerceirosCP picks the
            ' EntidadeExternaOutros and EntidadeExternaPagamentoOutros tables instead of
            ' EntidadeExterna and EntidadeExternaPagamento.
            If Not locUtilizaTerceirosCP Then
                'Carrega funcionários 
                glbSQL = " select DISTINCT EntidadeExterna.CdPessoa, EntidadeExterna.cdEntidade as CdMatricula, "
                glbSQL = glbSQL & " EntidadeExternaPagamento.cdFilialPagamento as cdfilial, EntidadeExternaPagamento.cdlocal, "
                ' These rows have no admission, dismissal or contract of their own, so constants
                ' fill those columns and sqContrato is always 0.
                glbSQL = glbSQL & " null as dtAdmissao, 0 as cdVinculoEmpregaticio, 0 as SqContrato, null as dtrescisao"
                glbSQL = glbSQL & " FROM EntidadeExterna, EntidadeExternaFormaPagamento,EntidadeExternaPagamento"
                glbSQL = glbSQL & " where (EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade)  "
                glbSQL = glbSQL & " and   (EntidadeExternaFormaPagamento.cdFormaPagamento = EntidadeExternaPagamento.cdFormaPagamento) "
                ' Keeps only entities with tpInscricao 1 or 2 that have a payment dated in the
                ' base year.
                glbSQL = glbSQL & " and   (EntidadeExterna.tpInscricao in(1,2)) "
                glbSQL = glbSQL & " AND Year(dtPagamento) = " & locAnoBase

                ' A numeric first entry in glbSelecaoAutonomo2 limits the query to the listed
                ' entity codes; otherwise every matching entity is loaded.
                If Val(glbSelecaoAutonomo2(1)) > 0 Then
                    glbSQL = glbSQL & " and EntidadeExternaPagamento.cdEntidade in("

                    ' Non-blank entries are appended with a trailing comma, so entries "12", ""
                    ' and "30" build "in(12,30," before the cut below.
                    For locIndex = 1 To VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
                        If Trim(glbSelecaoAutonomo2(locIndex)) <> "" Then
                            glbSQL = glbSQL & glbSelecaoAutonomo2(locIndex) & ","
                        End If
                    Next

                    ' Removes the last character, the trailing comma, and closes the list, giving
                    ' "in(12,30)".
                    glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1) & ")"
                End If

            Else
                'Carrega funcionários 
                glbSQL = "Select DISTINCT EntidadeExternaOutros.CdPessoa, EntidadeExternaOutros.cdEntidade as CdMatricula, "
                glbSQL = glbSQL & " EntidadeExternaPagamentoOutros.cdFilialPagamento as cdfilial, EntidadeExternaPagamentoOutros.cdlocal, "
                glbSQL = glbSQL & " null as dtAdmissao, 0 as cdVinculoEmpregaticio, 0 as SqContrato, null as dtrescisao"
                glbSQL = glbSQL & " FROM EntidadeExternaOutros, EntidadeExternaFormaPagamento,EntidadeExternaPagamentoOutros"
                glbSQL = glbSQL & " where (EntidadeExternaOutros.cdEntidade = EntidadeExternaPagamentoOutros.cdEntidade)  "
                glbSQL = glbSQL & " and   (EntidadeExternaFormaPagamento.cdFormaPagamento = EntidadeExternaPagamentoOutros.cdFormaPagamento) "
                glbSQL = glbSQL & " and   (EntidadeExternaOutros.tpInscricao in(1,2)) "
                glbSQL = glbSQL & " AND Year(dtPagamento) = " & locAnoBase

                ' Same code list as in the other branch, applied to
                ' EntidadeExternaPagamentoOutros.
                If Val(glbSelecaoAutonomo2(1)) > 0 Then
                    glbSQL = glbSQL & " and EntidadeExternaPagamentoOutros.cdEntidade in("

                    For locIndex = 1 To VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
                        If Trim(glbSelecaoAutonomo2(locIndex)) <> "" Then
                            glbSQL = glbSQL & glbSelecaoAutonomo2(locIndex) & ","
                        End If
                    Next

                    glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1) & ")"
                End If
            End If

            ' If the selection fails the routine ends with the work table created but empty.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma) Then Exit Sub

            ' Rows are inserted one by one with their values joined into the SQL text; DISTINCT in
            ' the query keeps identical rows from repeating.
            While Not glbSnapShot.EOF

                glbSQL = "INSERT INTO " & LocTabelaWork2 & " ("
                glbSQL = glbSQL & "CdPessoa,"
                glbSQL = glbSQL & "cdMatricula,"
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "cdFilial,"
                glbSQL = glbSQL & "cdLocal,"
                glbSQL = glbSQL & "dtAdmissao,"
                glbSQL = glbSQL & "dtrescisao,"
                glbSQL = glbSQL & "cdVinculoEmpregaticio"
                glbSQL = glbSQL & ") VALUES ( "
                glbSQL = glbSQL & glbSnapShot.Fields("cdPessoa").Value
                glbSQL = glbSQL & "," & glbSnapShot.Fields("cdMatricula").Value
                glbSQL = glbSQL & "," & glbSnapShot.Fields("sqContrato").Value
                glbSQL = glbSQL & "," & glbSnapShot.Fields("cdFilial").Value
                glbSQL = glbSQL & "," & glbSnapShot.Fields("cdlocal").Value
                ' Admission and dismissal dates are written as Null and the link type as 0,
                ' whatever the query returned for them.
                glbSQL = glbSQL & ",Null"
                glbSQL = glbSQL & ",Null"
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then
                End If
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

            ' Each entity whose local has a deactivation date in LOCAL is moved to that local's
            ' CDLOCALDESTINO; this remapping is done only for the external-entity rows.
            glbSQL = "UPDATE " & LocTabelaWork2
            glbSQL = glbSQL & " SET CDLOCAL = CDLOCALDESTINO"
            glbSQL = glbSQL & " FROM " & LocTabelaWork2
            glbSQL = glbSQL & " INNER JOIN LOCAL ON (LOCAL.CDLOCAL = " & LocTabelaWork2 & ".CDLOCAL )"
            glbSQL = glbSQL & " WHERE NOT LOCAL.DTDESATIVACAOLOCAL IS NULL "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then Exit Sub

        Else
            ' Employees are copied with one INSERT ... SELECT; the columns come from Funcionario
            ' while every filter below is applied to the alias FUN.
            glbSQL = "INSERT INTO " & LocTabelaWork2 & " SELECT Distinct "
            glbSQL = glbSQL & " Funcionario.cdPessoa,"
            glbSQL = glbSQL & " Funcionario.cdMatricula,"
            glbSQL = glbSQL & " Funcionario.sqContrato,"
            glbSQL = glbSQL & " Funcionario.cdFilial,"
            glbSQL = glbSQL & " Funcionario.cdLocal,"
            glbSQL = glbSQL & " Funcionario.dtAdmissao,"
            glbSQL = glbSQL & " Funcionario.dtRescisao,"
            glbSQL = glbSQL & " Funcionario.cdVinculoEmpregaticio"
            glbSQL = glbSQL & " FROM Funcionario"
            ' Because the self-join is only on cdPessoa, every contract row of a person is copied
            ' once any contract of that person passes the filters, and DISTINCT removes the
            ' repeats the join creates.
            glbSQL = glbSQL & " inner join Funcionario FUN on (Fun.CdPessoa = funcionario.cdpessoa)"
            glbSQL = glbSQL & " , DirfValor" & locAnoBase & " Where "
            ' Set before funSQLSelecao builds the filter so dismissed employees are selected as
            ' well.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            LocComp = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            ' The first four characters of the returned condition are dropped before it is placed
            ' after Where, and "Funcionario" is renamed to "FUN" so the filter applies to the
            ' alias.
            LocComp = Mid(LocComp, 5)
            LocComp = Replace(LocComp, "Funcionario", "FUN")
            glbSQL = glbSQL & LocComp

            'Verifica ano base
            glbSQL = glbSQL & " and (year(FUN.DtAdmissao) <= " & locAnoBase & ")"

            ' Keeps only contracts with a row in that year's DirfValor table, matched on
            ' registration and contract.
            glbSQL = glbSQL & " and (FUN.cdmatricula = DirfValor" & locAnoBase & ".cdmatricula "
            glbSQL = glbSQL & " and FUN.sqContrato = DirfValor" & locAnoBase & ".sqContrato) "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then
            End If

        End If

        ' Adding 110 to the Timer6 value keeps this name apart from the first one taken just
        ' before; 45000 gives Work3045110.
        LocTabelaWork3 = "Work3" & VB6Methods.Format6(VB6Methods.Timer6() + 110, "000000", 0, 0)

        ' Same constraint cleanup as for the first table, aimed at the second name.
        glbSQL = "SELECT *"
        glbSQL = glbSQL & " from sysobjects"
        glbSQL = glbSQL & " WHERE parent_obj in"
        glbSQL = glbSQL & " (Select sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysobjects"
        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.name = '" & LocTabelaWork3 & "')"
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "Select sysindexes.*"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = '" & LocTabelaWork3 & "'"
                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma) Then
                    While Not glbSnapShot.EOF
                        glbSQL = "ALTER TABLE " & LocTabelaWork3 & " "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Fields("Name").Value
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then
                        End If
                        glbSnapShot.MoveNext()
                    End While
                End If
            Else
                While Not glbSnapShot.EOF
                    glbSQL = "ALTER TABLE " & LocTabelaWork3 & " "
                    glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Fields("Name").Value
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then
                    End If
                    glbSnapShot.MoveNext()
                End While
            End If
            glbSnapShot.Close()

        End If

        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL & " Where Name = '" & LocTabelaWork3 & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma) Then Exit Sub
        If glbSnapShot.Fields("Numero").Value > 0 Then
            glbSQL = "Drop Table " & LocTabelaWork3 & ""
            ' Unlike the other drops, this one runs straight through
            ' glbDatabaseEmpresaODBC.Execute instead of supCreateRecordset.
            glbDatabaseEmpresaODBC.Execute(glbSQL, 64)
        End If
        glbSnapShot.Close()

        ' The table holds only NrCPF, with no key, and nothing is written to it in this routine.
        glbSQL = "CREATE TABLE " & LocTabelaWork3 & " ("
        glbSQL = glbSQL & "NrCPF FLOAT)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecute, glbPlataforma) Then
        End If

    End Sub

End Class
