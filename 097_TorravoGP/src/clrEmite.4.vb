' Builds a per-date timeline in the work-database table named by LocTabelaTemp for the employee
' and contract in the current snpProcesso row, combining cargo, lotação and filial history read
' from the company database. GravaTabelaTemp first empties that table and then runs three passes
' in a fixed order. Cargo changes insert rows, lotação transfers insert new dates or update the
' location on existing ones, and filial transfers do the same for the branch. The later passes
' look up dtHistorico in the table to choose between INSERT and UPDATE, so they depend on the rows
' the earlier passes left. Every database call goes through supCreateRecordset, where a zero
' return means success and any nonzero return ends the routine at that point.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum
Imports GP.modComum
Imports GP.modRotinas
Imports SUControls.clrSUForm
Imports SUControls.clrSUTela

Partial Public Class clrEmite
    Inherits SUControlador


    ''' <summary>
    ''' Fills LocTabelaTemp from scratch using shared state: snpProcesso supplies matrícula,
    ''' contract, admission, rescission and the current cargo, local and agent, and
    ''' dadosSelecaoFuncionario.dtAte is the upper date limit. The table is emptied first, so
    ''' calling it twice for the same employee gives the same rows rather than duplicates.
    ''' </summary>
    Private Sub GravaTabelaTemp()

        ' snpTabela1 holds single-row lookups against the company database (the next lotação or
        ' the next cargo), while snpTabela2 holds the lookup of an existing temp-table row by
        ' date.
        Dim snpTabela1 As DAORecordset
        Dim snpTabela2 As DAORecordset

        ' LocCdCargo and LocCdFuncaoCargo remember the last cargo/função pair inserted. They start
        ' at 0 and empty, and the cargo query only returns CdCargo > 0, so the first row read
        ' always counts as a change and is inserted.
        Dim LocCdCargo As Short
        Dim LocCdFuncaoCargo As String
        ' Counts rows read in the current loop so the code can tell when it is on the last one by
        ' comparing with RecordCount. It is reset before the lotação loop.
        Dim lsc0120RegistrosAchados As Short
        Dim lsc0000Comando As String

        LocCdCargo = 0
        LocCdFuncaoCargo = ""

        ' Clears the temp table. If this DELETE fails, the surrounding If skips every later pass,
        ' so no partial timeline is built on top of old rows.
        lsc0000Comando = String.Format("DELETE FROM {0}", LocTabelaTemp)

        If supCreateRecordset(lsc0000Comando, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tpDBOSnapshot, glbPlataforma) = 0 Then

            ' Reads cargo history from both HistoricoCargo and HistoricoCargoInfMan, keeping only
            ' positive cargos whose DtHistorico is not after dtValidade. The first table is
            ' filtered on dtValidade between admission and dtAte, and the second on dtHistorico in
            ' that range. UNION merges the two sets, and ORDER BY puts them in date, cargo, função
            ' order so change detection below works chronologically.
            lsc0000Comando = String.Format("SELECT DISTINCT 
                dtValidade
                ,CdCargo
                ,cdFuncaoCargo
                ,cdAgenteNocivo 
            FROM HistoricoCargo 
            WHERE cdMatricula = {0}
                AND sqContrato = {1}
                AND dtValidade <= '{2}'
                AND dtValidade >= '{3}'
                AND DtHistorico <= dtValidade
                AND CdCargo > 0 
            UNION 
            SELECT DISTINCT 
                dtValidade
                ,CdCargo
                ,cdFuncaoCargo
                ,cdAgenteNocivo 
            FROM HistoricoCargoInfMan 
            WHERE cdMatricula = {4}
                AND sqContrato = {5}
                AND dtHistorico <= '{6}'
                AND dtHistorico >= '{7}'
                AND CdCargo > 0 
                AND DtHistorico <= dtValidade
            ORDER BY dtValidade, CdCargo, cdFuncaoCargo ", snpProcesso("cdMatricula").Value,
                                                       snpProcesso("sqContrato").Value,
                                                       Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0),
                                                       Format6(snpProcesso("dtAdmissao").Value, "mm/dd/yyyy", 0, 0),
                                                       snpProcesso("cdMatricula").Value,
                                                       snpProcesso("sqContrato").Value,
                                                       Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0),
                                                       Format6(snpProcesso("dtAdmissao").Value, "mm/dd/yyyy", 0, 0))


            ' The cargo result goes into the shared snpwk2. The Try/Finally around the loop closes
            ' it on normal exit, on an exception and on any Exit Sub inside the loop.
            If supCreateRecordset(lsc0000Comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBODynaset,
                               glbPlataforma, snpwk2) = 0 Then
                Try
                    While Not snpwk2.EOF

                        lsc0120RegistrosAchados = lsc0120RegistrosAchados + 1

                        ' Only a change in cargo or função starts a new row. For example, rows
                        ' (01/01/2020, 10, "A"), (06/01/2020, 10, "A") and (01/01/2021, 12, "B")
                        ' give inserts for the first and third dates only.
                        If (snpwk2("cdCargo").Value <> LocCdCargo) Or (snpwk2("cdFuncaoCargo").Value <> LocCdFuncaoCargo) Then

                            LocCdCargo = snpwk2("cdCargo").Value
                            LocCdFuncaoCargo = snpwk2("cdFuncaoCargo").Value

                            ' Starts the INSERT with the date, cargo and função values only. The
                            ' location and agent values are appended by the branches below, and
                            ' the filial value and closing parenthesis are appended afterwards, so
                            ' the statement is incomplete until those lines run.
                            lsc0000Comando = String.Format("INSERT INTO {0}
                        (
                            dtHistorico 
                            ,CdCargo
                            ,cdFuncaoCargo
                            ,CdLocalTransf
                            ,cdAgenteNocivo
                            ,CdFilialTransf
                        )
                        VALUES
                        (
                            '{1}'
                            ,{2}
                            ,""{3}"" 
                        ", LocTabelaTemp, Format6(snpwk2("dtValidade").Value, "mm/dd/yyyy", 0, 0), snpwk2("cdCargo").Value,
                                                                                   supDuplicaAspas(snpwk2("cdFuncaoCargo").Value))

                            ' The location lookup is done only for the last cargo row. Every
                            ' earlier cargo row takes the employee's current cdlocal from
                            ' snpProcesso in the Else branch further down.
                            If lsc0120RegistrosAchados = snpwk2.RecordCount Then

                                ' Looks for a type "L" transfer with a positive location dated on
                                ' or after this cargo's dtValidade in both lotação tables. The
                                ' combined result is ordered by dtTransferencia, so the row read
                                ' first is the earliest of the candidates.
                                If supCreateRecordset(String.Format("SELECT TOP 1 
                                dtTransferencia
                                ,cdLocalTransf
                                ,cdAgenteNocivo 
                            FROM HistoricoLotacao
                            WHERE cdMatricula = {0}
                                AND sqContrato = {1}
                                AND dtTransferencia >= '{2}'
                                AND CdLocalTransf > 0
                                AND tpTransferencia = ""L""
                            UNION 
                            SELECT TOP 1 
                                dtTransferencia
                                ,cdLocalTransf
                                ,cdAgenteNocivo  
                            FROM HistoricoLotacaoInfMan
                            WHERE cdMatricula = {3}
                                AND sqContrato = {4}
                                AND dtTransferencia >= '{5}'
                                AND CdLocalTransf > 0
                                AND tpTransferencia = ""L"" 
                            ORDER BY dtTransferencia", snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value,
                                                           Format6(snpwk2("dtValidade").Value, "mm/dd/yyyy", 0, 0),
                                                           snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value,
                                                           Format6(snpwk2("dtValidade").Value, "mm/dd/yyyy", 0, 0)),
                                                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBODynaset,
                                                           glbPlataforma, snpTabela1) <> 0 Then
                                    ' Leaving here still runs the outer Finally, so snpwk2 is
                                    ' closed. The INSERT being built is never executed.
                                    Exit Sub
                                End If

                                Try
                                    If Not snpTabela1.EOF Then

                                        ' The location of that transfer becomes the CdLocalTransf
                                        ' value of the new cargo row.
                                        lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpTabela1("cdLocalTransf").Value)

                                        'se o agente nocivo do cargo for diferente do agente nocivo do último registro de lotação
                                        If snpwk2("cdAgenteNocivo").Value <> snpTabela1("cdAgenteNocivo").Value Then
                                            'se o agente nocivo do cargo for maior que zero
                                            If snpwk2("cdAgenteNocivo").Value > 0 Then
                                                lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpwk2("cdAgenteNocivo").Value)
                                            'se o agente nocivo do cargo for menor ou igual a zero
                                            Else
                                                lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpTabela1("cdAgenteNocivo").Value)
                                            End If
                                        'se o agente nocivo do cargo for igual ao agente nocivo do último registro de lotação
                                        Else
                                            lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpwk2("cdAgenteNocivo").Value)
                                        End If

                                    Else

                                        ' No later location transfer was found, so the employee's
                                        ' current location from snpProcesso and the cargo's own
                                        ' agent are used.
                                        lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpProcesso("cdlocal").Value)
                                        lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpwk2("cdAgenteNocivo").Value)

                                    End If
                                Finally
                                    ' The Finally closes the lookup even if reading a field or
                                    ' building the string throws.
                                    snpTabela1.Close()
                                End Try

                            Else

                                ' This is the path for every cargo row except the last: the
                                ' current location from snpProcesso plus the cargo row's own
                                ' agent.
                                lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpProcesso("cdlocal").Value)
                                lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpwk2("cdAgenteNocivo").Value)

                            End If


                            ' CdFilialTransf is written as 0 here. The filial pass at the end of
                            ' the routine is the only place that sets a branch value on existing
                            ' rows.
                            lsc0000Comando = lsc0000Comando & ",0"
                            lsc0000Comando = lsc0000Comando & ")"

                        End If


                        ' Runs the statement held in lsc0000Comando against the work database. A
                        ' nonzero return exits, and the Finally closes snpwk2 first.
                        If supCreateRecordset(lsc0000Comando, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tpDBOSnapshot, glbPlataforma) <> 0 Then
                            Exit Sub
                        End If

                        snpwk2.MoveNext()



                    End While
                Finally
                    snpwk2.Close()
                End Try

                ' Resets the counter so the lotação loop can detect its own last row with the same
                ' RecordCount comparison.
                lsc0120RegistrosAchados = 0

                '---------------------------------------------------------------------------------------
                ' Cabeça para lotação
                '---------------------------------------------------------------------------------------
                lsc0000Comando = "Select distinct dtTransferencia, cdLocalTransf, cdAgenteNocivo , CdFilialTransf FROM HistoricoLotacao"
                ' Builds the type "L" lotação query as a UNION of HistoricoLotacao and
                ' HistoricoLotacaoInfMan. Both halves carry the same filters: this matrícula and
                ' contract, not after dtAte, not on the admission date, not after rescission when
                ' one exists, and a positive location.
                lsc0000Comando = lsc0000Comando & " WHERE (cdMatricula =  " & snpProcesso("cdMatricula").Value
                lsc0000Comando = lsc0000Comando & "   And sqContrato =  " & snpProcesso("sqContrato").Value & ")"

                ' Busca a data para efeitos de estatística
                lsc0000Comando = lsc0000Comando & "   And dtTransferencia <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"

                ' Retira a lotação inicial
                lsc0000Comando = lsc0000Comando & "   And dtTransferencia <> #" & Format6(snpProcesso("dtAdmissao").Value,
                                                                                    "mm/dd/yyyy", 0, 0) & "#"
                ' The rescission limit is added only when dtRescisao holds a date, so employees
                ' still active are limited only by dtAte.
                If IsDate6(snpProcesso("dtRescisao").Value) Then
                    lsc0000Comando = lsc0000Comando & "   AND dtTransferencia <= #" & Format6(snpProcesso("dtRescisao").Value,
                                                                                         "mm/dd/yyyy", 0, 0) & "#"

                End If

                lsc0000Comando = lsc0000Comando & "   And (CdLocalTransf  > 0) "
                lsc0000Comando = lsc0000Comando & "   And (tpTransferencia = ""L"") "

                lsc0000Comando = lsc0000Comando & " UNION "
                lsc0000Comando = lsc0000Comando & " Select DISTINCT dtTransferencia, cdLocalTransf,  cdAgenteNocivo , CdFilialTransf "
                lsc0000Comando = lsc0000Comando & " FROM HistoricoLotacaoInfMan "
                lsc0000Comando = lsc0000Comando & " WHERE (cdMatricula =  " & snpProcesso("cdMatricula").Value
                lsc0000Comando = lsc0000Comando & "   And sqContrato =  " & snpProcesso("sqContrato").Value & ")"

                ' Busca a data para efeitos de estatística
                lsc0000Comando = lsc0000Comando & "   And dtTransferencia <= #" & Format6(dadosSelecaoFuncionario.dtAte,
                                                                                    "mm/dd/yyyy", 0, 0) & "#"

                ' Retira a lotação inicial
                lsc0000Comando = lsc0000Comando & "   And dtTransferencia <> #" & Format6(snpProcesso("dtAdmissao").Value,
                                                                                    "mm/dd/yyyy", 0, 0) & "#"

                ' The same rescission condition is repeated for the second table so both halves of
                ' the UNION cover the same period.
                If IsDate6(snpProcesso("dtRescisao").Value) Then
                    lsc0000Comando = lsc0000Comando & "   AND dtTransferencia <= #" & Format6(snpProcesso("dtRescisao").Value,
                                                                                         "mm/dd/yyyy", 0, 0) & "#"
                End If

                lsc0000Comando = lsc0000Comando & "   And (CdLocalTransf  > 0) "
                lsc0000Comando = lsc0000Comando & "   And (tpTransferencia = ""L"") "

                ' Ordering by date makes the last row read the latest transfer, which is the one
                ' that receives the cargo lookup below.
                lsc0000Comando = lsc0000Comando & " ORDER BY dtTransferencia, CdLocalTransf"


                ' If this query fails, the routine exits here and the filial pass never runs.
                If supCreateRecordset(lsc0000Comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBODynaset,
                                   glbPlataforma, snpwk2) = 0 Then


                    While Not snpwk2.EOF
                        lsc0120RegistrosAchados = lsc0120RegistrosAchados + 1

                        ' Checks whether the cargo pass already wrote a row for this transfer
                        ' date. That decides between inserting a new dated row and updating the
                        ' location on the existing one.
                        lsc0000Comando = String.Format("Select * from {0}", LocTabelaTemp)
                        lsc0000Comando = lsc0000Comando & String.Format(" WHERE dtHistorico = '{0}'",
                                                                        Format6(snpwk2("DtTransferencia").Value, "mm/dd/yyyy", 0, 0))

                        If supCreateRecordset(lsc0000Comando, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tpDBODynaset,
                                           glbPlataforma, snpTabela2) <> 0 Then

                            Exit Sub
                        End If

                        ' No row exists for this date, so a full new row is inserted. Its column
                        ' order differs from the cargo INSERT, and the values below are appended
                        ' in this order.
                        If snpTabela2.EOF Then
                            lsc0000Comando = String.Format("Insert into {0}", LocTabelaTemp)
                            lsc0000Comando = lsc0000Comando & " (dtHistorico, "
                            lsc0000Comando = lsc0000Comando & "CdLocalTransf,"
                            lsc0000Comando = lsc0000Comando & "CdCargo,"
                            lsc0000Comando = lsc0000Comando & "cdFuncaoCargo,"
                            lsc0000Comando = lsc0000Comando & "cdAgenteNocivo,"
                            lsc0000Comando = lsc0000Comando & "CdFilialTransf)"
                            lsc0000Comando = lsc0000Comando & " values ("
                            lsc0000Comando = lsc0000Comando & String.Format("'{0}'",
                                                                            Format6(snpwk2("DtTransferencia").Value,
                                                                                   "mm/dd/yyyy", 0, 0))

                            lsc0000Comando = lsc0000Comando & String.Format(",{0}", snpwk2("cdLocalTransf").Value)

                            ' For the last transfer only, the cargo is taken from history rather
                            ' than from the current cargo in snpProcesso.
                            If lsc0120RegistrosAchados = snpwk2.RecordCount Then
                                '-----------------------------------------------------------------------
                                '--- Se o último registro de lotação então pega o cargo atual
                                '-----------------------------------------------------------------------
                                If supCreateRecordset(" Select top 1 dtValidade, cdCargo, cdFuncaoCargo, cdAgenteNocivo  " &
                                                      "FROM HistoricoCargo " &
                                                      " WHERE cdMatricula =  " & snpProcesso("cdMatricula").Value &
                                                      "   And sqContrato =  " & snpProcesso("sqContrato").Value &
                                                      "   And dtValidade >= #" & Format6(snpwk2("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#" &
                                                      " UNION " &
                                                      " Select top 1 dtValidade, CdCargo, cdFuncaoCargo, cdAgenteNocivo from HistoricoCargoInfMan " &
                                                      " WHERE cdMatricula =  " & snpProcesso("cdMatricula").Value &
                                                      "   And sqContrato =  " & snpProcesso("sqContrato").Value &
                                                      "   And dtValidade >= #" & Format6(snpwk2("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#" &
                                                      "   And CdCargo > 0 " &
                                                      " ORDER BY dtValidade",
                                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                       TipoRecordset.tpDBODynaset,
                                                       glbPlataforma, snpTabela1) <> 0 Then

                                    Exit Sub
                                End If


                                If Not snpTabela1.EOF Then
                                    ' Cargo and função come from the found history row. The função
                                    ' text goes through supDuplicaAspas before it is wrapped in
                                    ' double quotes.
                                    lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpTabela1("cdCargo").Value)
                                    lsc0000Comando = lsc0000Comando & ",""" & supDuplicaAspas(snpTabela1("cdFuncaoCargo").Value) & """"

                                    'se o agente nocivo do cargo for diferente do agente nocivo do último registro de lotação
                                    If snpwk2("cdAgenteNocivo").Value <> snpTabela1("cdAgenteNocivo").Value Then
                                        'se o agente nocivo do cargo for maior que zero
                                        If snpwk2("cdAgenteNocivo").Value > 0 Then
                                            lsc0000Comando = lsc0000Comando & String.Format(",{0}", snpwk2("cdAgenteNocivo").Value)
                                        'se o agente nocivo do cargo for menor ou igual a zero
                                        Else
                                            lsc0000Comando = lsc0000Comando & String.Format(",{0}", snpTabela1("cdAgenteNocivo").Value)
                                        End If
                                    'se o agente nocivo do cargo for igual ao agente nocivo do último registro de lotação
                                    Else
                                        lsc0000Comando = lsc0000Comando & String.Format(",{0}", snpwk2("cdAgenteNocivo").Value)
                                    End If

                                Else

                                    ' No cargo history exists from that date on, so the current
                                    ' cargo and função from snpProcesso are stored with the
                                    ' lotação's agent.
                                    lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpProcesso("cdCargo").Value)
                                    lsc0000Comando = lsc0000Comando & ",""" & supDuplicaAspas(snpProcesso("cdFuncaoCargo").Value) & """"
                                    lsc0000Comando = lsc0000Comando & String.Format(",{0}", snpwk2("cdAgenteNocivo").Value)

                                End If

                                ' The lookup is closed only on this branch, because only the last
                                ' transfer opens it.
                                snpTabela1.Close()

                            Else

                                ' Transfers before the last one take the current cargo and função
                                ' from snpProcesso together with the transfer's agent.
                                lsc0000Comando = lsc0000Comando & String.Format(", {0}", snpProcesso("cdCargo").Value)
                                lsc0000Comando = lsc0000Comando & ",""" & supDuplicaAspas(snpProcesso("cdFuncaoCargo").Value) & """"
                                lsc0000Comando = lsc0000Comando & String.Format(",{0}", snpwk2("cdAgenteNocivo").Value)

                            End If

                            ' CdFilialTransf starts at 0 for lotação-created rows. The filial pass
                            ' updates it when a branch transfer shares the date.
                            lsc0000Comando = lsc0000Comando & ",0"


                            lsc0000Comando = lsc0000Comando & ")"
                        Else

                            ' A row already exists for this date, so only CdLocalTransf is
                            ' changed. The WHERE clause also matches that row's cargo, função and
                            ' filial, so other rows with the same date but different values are
                            ' left alone.
                            lsc0000Comando = "UPDATE " & LocTabelaTemp
                            lsc0000Comando = lsc0000Comando & " Set "
                            lsc0000Comando = lsc0000Comando & " CdLocalTransf = " & snpwk2("cdLocalTransf").Value
                            lsc0000Comando = lsc0000Comando & " Where dtHistorico = #" & Format6(snpwk2("DtTransferencia").Value,
                                                                                                "mm/dd/yyyy", 0, 0) & "#"

                            lsc0000Comando = lsc0000Comando & "   And CdCargo = " & snpTabela2("cdCargo").Value
                            lsc0000Comando = lsc0000Comando & "   And cdFuncaoCargo = """ & supDuplicaAspas(snpTabela2("cdFuncaoCargo").Value) & """"
                            lsc0000Comando = lsc0000Comando & "   And CdFilialTransf = " & snpTabela2("CdFilialTransf").Value

                        End If

                        ' Runs the INSERT or UPDATE built above, and exits if the call returns
                        ' nonzero.
                        If supCreateRecordset(lsc0000Comando, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tpDBOSnapshot,
                                           glbPlataforma) <> 0 Then

                            Exit Sub
                        End If

                        ' The temp-table lookup is closed before the next transfer opens a new one
                        ' into the same variable.
                        snpTabela2.Close()


                        snpwk2.MoveNext()

                    End While

                    snpwk2.Close()
                Else
                    Exit Sub
                End If

                '---------------------------------------------------------------------------------------
                ' Cabeça para Filial
                '---------------------------------------------------------------------------------------
                lsc0000Comando = "Select distinct dtTransferencia, cdLocalTransf,  cdAgenteNocivo , CdFilialTransf FROM HistoricoLotacao"
                ' The filial query mirrors the lotação one but selects type "F" transfers with a
                ' positive CdFilialTransf. It has no rescission filter and uses no row counter,
                ' since no last-row lookup is done here.
                lsc0000Comando = lsc0000Comando & " WHERE (cdMatricula =  " & snpProcesso("cdMatricula").Value
                lsc0000Comando = lsc0000Comando & "   And sqContrato =  " & snpProcesso("sqContrato").Value & ")"

                ' Busca a data para efeitos de estatística
                lsc0000Comando = lsc0000Comando & "   And dtTransferencia <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"

                ' Retira a lotação inicial
                lsc0000Comando = lsc0000Comando & "   And dtTransferencia <> #" & Format6(snpProcesso("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"

                lsc0000Comando = lsc0000Comando & "   And (CdFilialTransf > 0) "
                lsc0000Comando = lsc0000Comando & "   And (tpTransferencia = ""F"") "

                lsc0000Comando = lsc0000Comando & " UNION "
                lsc0000Comando = lsc0000Comando & " Select DISTINCT dtTransferencia, cdLocalTransf,  cdAgenteNocivo , CdFilialTransf "
                lsc0000Comando = lsc0000Comando & " FROM HistoricoLotacaoInfMan "
                lsc0000Comando = lsc0000Comando & " WHERE (cdMatricula =  " & snpProcesso("cdMatricula").Value
                lsc0000Comando = lsc0000Comando & "   And sqContrato =  " & snpProcesso("sqContrato").Value & ")"

                ' Busca a data para efeitos de estatística
                lsc0000Comando = lsc0000Comando & "   And dtTransferencia <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"

                ' Retira a lotação inicial
                lsc0000Comando = lsc0000Comando & "   And dtTransferencia <> #" & Format6(snpProcesso("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"

                lsc0000Comando = lsc0000Comando & "   And (CdFilialTransf > 0) "
                lsc0000Comando = lsc0000Comando & "   And (tpTransferencia = ""F"") "

                lsc0000Comando = lsc0000Comando & " ORDER BY dtTransferencia, CdFilialTransf"

                ' A failure here simply ends the routine, and the cargo and lotação rows already
                ' written stay in the table.
                If supCreateRecordset(lsc0000Comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBODynaset,
                                   glbPlataforma, snpwk2) = 0 Then
                    While Not snpwk2.EOF

                        ' Looks for an existing temp row on the transfer date using a #-delimited
                        ' date literal.
                        lsc0000Comando = "Select * from " & LocTabelaTemp
                        lsc0000Comando = lsc0000Comando & " WHERE dtHistorico = #" & Format6(snpwk2("DtTransferencia").Value,
                                                                                            "mm/dd/yyyy", 0, 0) & "#"

                        ' No recordset variable is passed here, and the lines that follow read the
                        ' result through glbSnapShot.
                        If supCreateRecordset(lsc0000Comando, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tpDBODynaset,
                                           glbPlataforma) <> 0 Then
                            Exit Sub
                        End If

                        ' When no row exists for this date, a branch-only row is inserted, because
                        ' this pass has no cargo, location or agent of its own.
                        If glbSnapShot.EOF Then

                            lsc0000Comando = "Insert into " & LocTabelaTemp
                            lsc0000Comando = lsc0000Comando & " (dtHistorico, "
                            lsc0000Comando = lsc0000Comando & "CdFilialTransf,"
                            lsc0000Comando = lsc0000Comando & "CdCargo,"
                            lsc0000Comando = lsc0000Comando & "cdFuncaoCargo,"
                            lsc0000Comando = lsc0000Comando & "CdLocalTransf,"
                            lsc0000Comando = lsc0000Comando & "cdAgenteNocivo)"
                            lsc0000Comando = lsc0000Comando & " values ("
                            lsc0000Comando = lsc0000Comando & "#" & Format6(snpwk2("DtTransferencia").Value,
                                                                           "mm/dd/yyyy", 0, 0) & "#"

                            lsc0000Comando = lsc0000Comando & "," & snpwk2("CdFilialTransf").Value
                            lsc0000Comando = lsc0000Comando & ",0 "
                            ' Cargo, location and agent are written as 0, and função is written as
                            ' a single space passed through supDuplicaAspas and quoted.
                            lsc0000Comando = lsc0000Comando & ",""" & supDuplicaAspas(Space(1)) & """"
                            lsc0000Comando = lsc0000Comando & "," & "0"
                            lsc0000Comando = lsc0000Comando & ",0"

                            lsc0000Comando = lsc0000Comando & ")"

                        Else

                            ' An existing row gets only its CdFilialTransf replaced, matched on
                            ' date plus that row's cargo, função and location.
                            lsc0000Comando = "UPDATE " & LocTabelaTemp
                            lsc0000Comando = lsc0000Comando & " Set "
                            lsc0000Comando = lsc0000Comando & " CdFilialTransf = " & snpwk2("CdFilialTransf").Value
                            lsc0000Comando = lsc0000Comando & " Where dtHistorico = #" & Format6(snpwk2("DtTransferencia").Value,
                                                                                                "mm/dd/yyyy", 0, 0) & "#"

                            lsc0000Comando = lsc0000Comando & "   And CdCargo = " & glbSnapShot("cdCargo").Value
                            lsc0000Comando = lsc0000Comando & "   And cdFuncaoCargo = """ & supDuplicaAspas(glbSnapShot("cdFuncaoCargo").Value) & """"
                            lsc0000Comando = lsc0000Comando & "   And CdLocalTransf = " & glbSnapShot("cdLocalTransf").Value

                        End If

                        ' Runs the branch INSERT or UPDATE against the work database, and exits on
                        ' a nonzero return.
                        If supCreateRecordset(lsc0000Comando, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tpDBOSnapshot,
                                           glbPlataforma) <> 0 Then
                            Exit Sub
                        End If

                        snpwk2.MoveNext()

                    End While

                    ' This close runs only after the loop reaches EOF. An early Exit Sub inside
                    ' the loop skips it.
                    snpwk2.Close()
                End If

            End If

        End If


    End Sub

End Class
