' Rebuilds the work table named by locNomeTabela with the rows for a report of cargos, their
' holders and the functions held in the selected period. The table is emptied first. Then each
' employee in snpFuncionario who was not rescinded before the month of dtDe yields a type 1 row
' (holder of the cargo), type 2 rows (function movements where he is the titular), type 3 rows
' (functions he occupies) and, outside cargo filtering "C", type 4 rows that list him under the
' function's cargo. The distinct cargo codes met are gathered in varCargos. Afterwards,
' optionally, placeholder rows are added for cargos without employees, and with filtering "C" type
' 4 rows are written for every function movement on the gathered cargos. All inserts append a
' value list to the column list in sql1 and run through supCreateRecordset on the work database; a
' failed insert jumps to TrataErro, which ends the sub.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports GrupoTorravo.LayoutsESocial.Classes
Imports SULibrary
Partial Public Class clrVagasCargo
	Inherits SUControlador
	'''<summary>Processamento dos dados dos funcionários do Cargo</summary>
	Private Sub ProcessaFuncionarios()
		' snpTempFunc is reopened by several queries in turn (functions where he is the titular,
		' functions he occupies, movements per cargo), so each use closes it before the next
		' query.
		Dim snpTempFunc As DAORecordset
        ' Holds the list of cargos in the empty-cargo pass and, later, the one-row employee lookup
        ' made for each movement in the cargo-filter pass.
        Dim snpTempFuncCargo As DAORecordset
        Dim sqL As String
        Dim sql1 As String
        Dim sql2 As String
        Dim i As Short
        ' Flag for the varCargos search: -1 means the cargo code was not found and must be
        ' appended, 0 means it is already there.
        Dim intQuantFunc As Short
        ' Used as the progress counter of both outer loops and also as the index over
        ' SelecaoCargo, so it is reset before each of these uses.
        Dim lngQuantFunc As Double
        Dim lngQuantFuncCargo As Double
        ' Starts with one element, index 0 holding 0; distinct cargo codes are appended after it,
        ' so the final cargo-filter loop also visits this initial 0.
        Dim varCargos(0) As Short
        Dim CargoInicio As Short
        ' Becomes True when at least one entry of lstTipoCargo is selected; the type 3 insert test
        ' uses it.
        Dim blnTipoCargo As Boolean = False
        ' True means the type 1 row held in sql2 is inserted; a cargo-type mismatch clears it.
        Dim blnPrintCargo As Boolean
        Dim cargoTipoFuncionario As Short
        Dim tipoCargoFuncionario As Short
        Dim MatriculaTitular As String
        Dim ContratoTitular As String
        ' Character count of the main organogram's lotação code at the quadro level size; every
        ' cdLotacao written is cut to this many characters.
        Dim intTamLotacao As Short

        ' Stops at the first selected item, since only the existence of a selection matters here;
        ' CargoInicio is reused later to build the type IN list.
        For CargoInicio = 0 To lstTipoCargo.ListCount - 1
            If lstTipoCargo.Selected(CargoInicio) Then
                blnTipoCargo = True
                Exit For
            End If
        Next CargoInicio

        ' When no valid start date was given, the global reference date is used, so the rescission
        ' test and the date literals in the queries below always have a value.
        If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
            dadosSelecaoFuncionario.dtDe = modComum.glbDtRef
        End If

        ' Example: if the formatted code has 6 characters, a cdLotacao of 10 characters is written
        ' as its first 6, so employees of deeper lotações group under the same prefix.
        intTamLotacao = Len6(modGPLIB.Monta_Lotacao(CStr(modComum.glbcdOrganogramaPrincipal), LocTamanhoNivelQuadro))

        ' The table is cleared on each run, so its contents always reflect only the current
        ' selection; the statement is executed through supCreateRecordset.
        sql1 = "Delete from " & locNomeTabela
        If Not supCreateRecordset(sql1, False, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo TrataErro
        End If

        'Funcionários do Cargo

        '[ TABELA 1 ]
        ' -- Cargos que estão com funcionários lotados na Secao selecionada

        If snpFuncionario.RecordCount > 0 Then
            ' Rewinds the employee recordset, which may have been read before; the RecordCount
            ' guard avoids calling MoveFirst on an empty recordset, which fails in DAO.
            snpFuncionario.MoveFirst()
        End If

        ' Fixed column list of 24 columns ending in "VALUES ( "; the value lists below are
        ' positional against this order, so a column added here has to be added to them in the
        ' same place.
        sql1 = "Insert Into " & locNomeTabela & " ("
        sql1 = sql1 & "cdTipoRegistro,"
        sql1 = sql1 & "cdLotacao,"
        sql1 = sql1 & "nrNivelCargo,"
        sql1 = sql1 & "idCargo,"
        sql1 = sql1 & "idLotacao,"
        sql1 = sql1 & "cdCargo,"
        sql1 = sql1 & "dsCargo,"
        sql1 = sql1 & "sqVaga,"
        sql1 = sql1 & "nmFuncionario,"
        sql1 = sql1 & "cdMatricula,"
        sql1 = sql1 & "sqContrato,"
        sql1 = sql1 & "dtConcurso,"
        sql1 = sql1 & "cdTipoCargo,"
        sql1 = sql1 & "dsTipoCargo,"
        sql1 = sql1 & "cdMatriculaTitular,"
        sql1 = sql1 & "sqContratoTitular,"
        sql1 = sql1 & "sqVagaTitular,"
        sql1 = sql1 & "cdCargoFuncao,"
        sql1 = sql1 & "cdSituacaoContrato,"
        sql1 = sql1 & "dsSituacaoContrato,"
        sql1 = sql1 & "tpRegime,"
        sql1 = sql1 & "dtFuncaoInicio,"
        sql1 = sql1 & "dtFuncaoFim,"
        sql1 = sql1 & "dtAdmissao"
        sql1 = sql1 & " ) VALUES ( "

        ' MatriculaTitular and ContratoTitular keep the looked-up vaga and cargo of a function's
        ' titular for type 4 rows.
        lngQuantFunc = 0
        MatriculaTitular = ""
        ContratoTitular = ""
        While Not snpFuncionario.EOF
            ' One-based count so the progress text reads "1 de N" for the first employee.
            lngQuantFunc = lngQuantFunc + 1

            DoEvents6()
            ' Progress text is the current position and snpFuncionario.RecordCount.
            Call modComum.InstanciaProgressoAtualiza("", "Atualizando", " ", CStr(lngQuantFunc) & " de " & CStr(snpFuncionario.RecordCount), 0)

            ' The comparison is on "yyyy/mm" strings, which are fixed width, so string order
            ' equals date order; a rescission in the same month as dtDe keeps the employee and one
            ' in an earlier month skips him entirely (no rows of any type and no entry in
            ' varCargos).
            If IsDate6(snpFuncionario("dtRescisao").Value) Then
                If Format6(dadosSelecaoFuncionario.dtDe, "yyyy/mm", 0, 0) > Format6(snpFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) Then
                    'Pula o funcionário pois foi rescindido
                    GoTo ProximoFuncionario
                End If
            End If

            ' Type 1 row: the employee under his own cargo, with all cargo and person fields taken
            ' from snpFuncionario.
            sql2 = sql1 & "1,"
            ' Text values are passed through supDuplicaAspas and wrapped in double quotes; the
            ' lotação is truncated to intTamLotacao characters.
            sql2 = sql2 & """" & supDuplicaAspas(Mid(snpFuncionario("cdLotacao").Value, 1, intTamLotacao)) & """" & ","
            sql2 = sql2 & snpFuncionario("nrNivelCargo").Value & ","
            sql2 = sql2 & snpFuncionario("idcargo").Value & ","
            sql2 = sql2 & snpFuncionario("idLotacao").Value & ","
            sql2 = sql2 & snpFuncionario("cdCargo").Value & ","
            sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("dsCargo").Value) & """" & ","
            ' A Null vaga number is written as 0, so the value list keeps a numeric literal.
            sql2 = sql2 & If(IsNull(snpFuncionario("sqVaga").Value), 0, snpFuncionario("sqVaga").Value) & ","
            sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """" & ","
            sql2 = sql2 & snpFuncionario("cdMatricula").Value & ","
            sql2 = sql2 & snpFuncionario("Sqcontrato").Value & ","
            ' Dates are written as Jet #mm/dd/yyyy# literals in month-first order, or the keyword
            ' Null when the field is empty.
            sql2 = sql2 & If(IsNull(snpFuncionario("DtConcurso").Value), "Null", "#" & Format6(snpFuncionario("DtConcurso").Value, "mm/dd/yyyy", 0, 0) & "#") & ","
            sql2 = sql2 & snpFuncionario("tpCargo").Value & ","
            sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("dsTipoCargo").Value) & """" & ","
            ' The four zeros fill cdMatriculaTitular, sqContratoTitular, sqVagaTitular and
            ' cdCargoFuncao; -1 and the fixed text then fill the situação columns of a holder row.
            sql2 = sql2 & "0,"
            sql2 = sql2 & "0,"
            sql2 = sql2 & "0,"
            sql2 = sql2 & "0,"
            sql2 = sql2 & "-1,"
            sql2 = sql2 & """" & supDuplicaAspas("Titular do Cargo") & """" & ","
            ' Only regime "C" is written as Celetista; any other value, including an empty one,
            ' becomes Estatutário.
            sql2 = sql2 & """" & supDuplicaAspas(If(snpFuncionario("tpRegimeContrato").Value = "C", "Celetista", "Estatutário")) & """" & ","
            sql2 = sql2 & "Null,"
            sql2 = sql2 & "Null,"
            sql2 = sql2 & If(IsNull(snpFuncionario("dtAdmissao").Value), "Null", "#" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#")
            sql2 = sql2 & ")"

            'Verifica se já não imprimiu o registro acima em função  da Family acima
            blnPrintCargo = True


            ' Runs only when a cargo type is selected or inFuncao is -1; the employee's current
            ' cargo is fetched as text and converted with CShort.
            If SelecionouTipoCargo() Or dadosSelecaoFuncionario.inFuncao = -1 Then
                cargoTipoFuncionario = CShort(modComum.BuscaInformacaoFuncionario(CStr(snpFuncionario("cdMatricula").Value), CStr(snpFuncionario("Sqcontrato").Value), "cdCargo"))
                ' When the current cargo differs from the one on the snpFuncionario record, or
                ' inFuncao is -1, the type of the current cargo is read from the Cargo table.
                If cargoTipoFuncionario <> snpFuncionario("cdCargo").Value Or dadosSelecaoFuncionario.inFuncao = -1 Then
                    'Descobre o Tipo de Cargo do Funcionário com a situação abaixo
                    tipoCargoFuncionario = CShort(modComum.BuscaDescricao("Cargo", CStr(cargoTipoFuncionario), "cdCargo", "tpCargo", ""))
                    ' Example: snpFuncionario lists him under cargo 10 of type 1, his current
                    ' cargo is 12 of type 2; the types differ, so blnPrintCargo is cleared and no
                    ' type 1 row is inserted for him.
                    If tipoCargoFuncionario <> snpFuncionario("tpCargo").Value Then
                        blnPrintCargo = False
                        ' sql2 is rebuilt with the current cargo's code, its description from
                        ' Cargo and its type description from TipoCargo in place of the
                        ' snpFuncionario values.
                        sql2 = sql1 & "1,"
                        sql2 = sql2 & """" & supDuplicaAspas(Mid(snpFuncionario("cdLotacao").Value, 1, intTamLotacao)) & """" & ","
                        sql2 = sql2 & snpFuncionario("nrNivelCargo").Value & ","
                        sql2 = sql2 & snpFuncionario("idcargo").Value & ","
                        sql2 = sql2 & snpFuncionario("idLotacao").Value & ","
                        sql2 = sql2 & cargoTipoFuncionario & ","

                        sql2 = sql2 & """" & supDuplicaAspas(modComum.BuscaDescricao("Cargo", CStr(cargoTipoFuncionario), "cdCargo", "dsCargo", "")) & """" & ","
                        sql2 = sql2 & If(IsNull(snpFuncionario("sqVaga").Value), 0, snpFuncionario("sqVaga").Value) & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """" & ","
                        sql2 = sql2 & snpFuncionario("cdMatricula").Value & ","
                        sql2 = sql2 & snpFuncionario("Sqcontrato").Value & ","
                        sql2 = sql2 & If(IsNull(snpFuncionario("DtConcurso").Value), "Null", "#" & Format6(snpFuncionario("DtConcurso").Value, "mm/dd/yyyy", 0, 0) & "#") & ","
                        sql2 = sql2 & tipoCargoFuncionario & ","
                        sql2 = sql2 & """" & supDuplicaAspas(modComum.BuscaDescricao("TipoCargo", CStr(tipoCargoFuncionario), "cdTipoCargo", "dsTipoCargo", "")) & """" & ","
                        sql2 = sql2 & "0,"
                        sql2 = sql2 & "0,"
                        sql2 = sql2 & "0,"
                        sql2 = sql2 & "0,"
                        sql2 = sql2 & "-1,"
                        sql2 = sql2 & """" & supDuplicaAspas("Titular do Cargo") & """" & ","
                        sql2 = sql2 & """" & supDuplicaAspas(If(snpFuncionario("tpRegimeContrato").Value = "C", "Celetista", "Estatutário")) & """" & ","
                        sql2 = sql2 & "Null,"
                        sql2 = sql2 & "Null,"
                        sql2 = sql2 & If(IsNull(snpFuncionario("dtAdmissao").Value), "Null", "#" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#")
                        sql2 = sql2 & ")"
                    End If
                End If
            End If


            ' A failed insert jumps to TrataErro, ending the whole sub with the rows written so
            ' far left in the table.
            If blnPrintCargo Then
                If Not supCreateRecordset(sql2, False, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If


            '[ TABELA 2 ]

            '-- Captura as Funções/Gratificação de Funções do Funcionario
            '-- Mas somente as que estão com cargo atual e único

            modSULIB.glbSQL = "Select * from MovimentoFuncao"
            ' Type 2 source: movements that name this employee as the titular; their own matricula
            ' and contract belong to whoever holds the function.
            modSULIB.glbSQL = modSULIB.glbSQL & " Where (cdMatriculaTitular = " & snpFuncionario("cdMatricula").Value
            modSULIB.glbSQL = modSULIB.glbSQL & " and sqContratoTitular = " & snpFuncionario("Sqcontrato").Value & ")"
            ' Period filter: dtDe or dtAte falls inside the movement, and the movement ends on or
            ' after dtAte; a movement covering dtDe but ending before dtAte is left out.
            modSULIB.glbSQL = modSULIB.glbSQL & " and ((#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# Between dtInicio and dtFim "
            modSULIB.glbSQL = modSULIB.glbSQL & " or #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# Between dtInicio and dtFim) and dtFim >= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

            ' Read from the company database; if the query cannot be opened the block is skipped
            ' without an error jump, unlike the inserts.
            If supCreateRecordset(modSULIB.glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTempFunc) Then
                Do While Not snpTempFunc.EOF
                    sql2 = sql1 & "2,"
                    sql2 = sql2 & """" & supDuplicaAspas(Mid(snpFuncionario("cdLotacao").Value, 1, intTamLotacao)) & """" & ","
                    sql2 = sql2 & snpFuncionario("nrNivelCargo").Value & ","
                    sql2 = sql2 & snpFuncionario("idcargo").Value & ","
                    sql2 = sql2 & snpFuncionario("idLotacao").Value & ","
                    sql2 = sql2 & snpFuncionario("cdCargo").Value & ","
                    sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("dsCargo").Value) & """" & ","
                    sql2 = sql2 & If(IsNull(snpFuncionario("sqVaga").Value), 0, snpFuncionario("sqVaga").Value) & ","
                    sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """" & ","
                    sql2 = sql2 & snpFuncionario("cdMatricula").Value & ","
                    sql2 = sql2 & snpFuncionario("Sqcontrato").Value & ","
                    sql2 = sql2 & If(IsNull(snpFuncionario("DtConcurso").Value), "Null", "#" & Format6(snpFuncionario("DtConcurso").Value, "mm/dd/yyyy", 0, 0) & "#") & ","
                    sql2 = sql2 & snpFuncionario("tpCargo").Value & ","
                    sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("dsTipoCargo").Value) & """" & ","
                    ' The movement's own matricula and contract go into the titular columns of the
                    ' row.
                    sql2 = sql2 & snpTempFunc("cdMatricula").Value & ","
                    sql2 = sql2 & snpTempFunc("Sqcontrato").Value & ","
                    ' cdMatriculaTitular equals this employee's matricula because of the filter,
                    ' so the branch depends on that matricula being positive; then vaga and cargo
                    ' are looked up for the movement's employee, otherwise they come from
                    ' snpFuncionario.
                    If snpTempFunc("cdMatriculaTitular").Value > 0 Then
                        sql2 = sql2 & modComum.BuscaInformacaoFuncionario(CStr(snpTempFunc("cdMatricula").Value), CStr(snpTempFunc("Sqcontrato").Value), "sqVaga") & ","
                        sql2 = sql2 & modComum.BuscaInformacaoFuncionario(CStr(snpTempFunc("cdMatricula").Value), CStr(snpTempFunc("Sqcontrato").Value), "cdCargo") & ","
                    Else
                        sql2 = sql2 & snpFuncionario("sqVaga").Value & ","
                        sql2 = sql2 & snpFuncionario("cdCargo").Value & ","
                    End If
                    ' The labels "Titular do Cargo1" and "Titular do Cargo2" tell type 2 and type
                    ' 3 rows apart in the situação description.
                    sql2 = sql2 & "-1,"
                    sql2 = sql2 & """" & supDuplicaAspas("Titular do Cargo1") & """" & ","
                    sql2 = sql2 & """" & supDuplicaAspas(If(snpFuncionario("tpRegimeContrato").Value = "C", "Celetista", "Estatutário")) & """" & ","
                    ' Function start and end come straight from the movement, formatted as date
                    ' literals.
                    sql2 = sql2 & " #" & Format6(snpTempFunc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#,"
                    sql2 = sql2 & " #" & Format6(snpTempFunc("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#,"
                    sql2 = sql2 & If(IsNull(snpFuncionario("dtAdmissao").Value), "Null", "#" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#")
                    sql2 = sql2 & ")"
                    If Not supCreateRecordset(sql2, False, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        GoTo TrataErro
                    End If

                    snpTempFunc.MoveNext()
                Loop

                ' Closed so the same variable can be reopened by the next query.
                snpTempFunc.Close()

            End If


            '-- Captura as Funções/Gratificação de Funções do Funcionario
            '-- Mas somente as que estão com cargo atual e único

            modSULIB.glbSQL = "Select  "
            ' Type 3 source: functions this employee occupies, joined to Lotacao of the main
            ' organogram, to Cargo through the function code, to TipoCargo and SituacaoContrato;
            ' idCargo, idLotacao and situacaocontrato are aliases read further down.
            modSULIB.glbSQL = modSULIB.glbSQL & " MovimentoFuncao.*, Lotacao.*, Cargo.*, Cargo.ID as idCargo, Lotacao.ID as idLotacao, SituacaoContrato.*, TipoCargo.*, SituacaoContrato.cdSituacaoContrato as situacaocontrato "
            modSULIB.glbSQL = modSULIB.glbSQL & " from MovimentoFuncao, Lotacao, Cargo, SituacaoContrato, TipoCargo "
            ' Same period filter as the type 2 query, applied to the employee's own movements.
            modSULIB.glbSQL = modSULIB.glbSQL & " Where (cdMatricula = " & snpFuncionario("cdMatricula").Value
            modSULIB.glbSQL = modSULIB.glbSQL & " and sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            modSULIB.glbSQL = modSULIB.glbSQL & " and MovimentoFuncao.cdLocal = Lotacao.cdLocal"
            modSULIB.glbSQL = modSULIB.glbSQL & " and Lotacao.cdOrganograma = " & modComum.glbcdOrganogramaPrincipal
            modSULIB.glbSQL = modSULIB.glbSQL & " and MovimentoFuncao.cdFuncao = Cargo.cdCargo"
            modSULIB.glbSQL = modSULIB.glbSQL & " and Cargo.tpCargo = TipoCargo.cdTipoCargo"
            modSULIB.glbSQL = modSULIB.glbSQL & " and MovimentoFuncao.cdSituacaoContrato = SituacaoContrato.cdSituacaoContrato"
            modSULIB.glbSQL = modSULIB.glbSQL & " and ((#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# Between dtInicio and dtFim "
            modSULIB.glbSQL = modSULIB.glbSQL & " or #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# Between dtInicio and dtFim) and dtFim >= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

            If supCreateRecordset(modSULIB.glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTempFunc) Then
                Do While Not snpTempFunc.EOF
                    ' Type 3 row keeps the employee's cargo data and puts the function's titular,
                    ' vaga and function code in the titular columns.
                    sql2 = sql1 & "3,"
                    sql2 = sql2 & """" & supDuplicaAspas(Mid(snpFuncionario("cdLotacao").Value, 1, intTamLotacao)) & """" & ","
                    sql2 = sql2 & snpFuncionario("nrNivelCargo").Value & ","
                    sql2 = sql2 & snpFuncionario("idcargo").Value & ","
                    sql2 = sql2 & snpFuncionario("idLotacao").Value & ","
                    sql2 = sql2 & snpFuncionario("cdCargo").Value & ","
                    sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("dsCargo").Value) & """" & ","
                    sql2 = sql2 & If(IsNull(snpFuncionario("sqVaga").Value), 0, snpFuncionario("sqVaga").Value) & ","
                    sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """" & ","
                    sql2 = sql2 & snpFuncionario("cdMatricula").Value & ","
                    sql2 = sql2 & snpFuncionario("Sqcontrato").Value & ","
                    sql2 = sql2 & If(IsNull(snpFuncionario("DtConcurso").Value), "Null", "#" & Format6(snpFuncionario("DtConcurso").Value, "mm/dd/yyyy", 0, 0) & "#") & ","
                    sql2 = sql2 & snpFuncionario("tpCargo").Value & ","
                    sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("dsTipoCargo").Value) & """" & ","
                    sql2 = sql2 & snpTempFunc("cdMatriculaTitular").Value & ","
                    sql2 = sql2 & snpTempFunc("sqContratoTitular").Value & ","
                    sql2 = sql2 & snpTempFunc("sqVaga").Value & ","
                    sql2 = sql2 & snpTempFunc("cdFuncao").Value & ","
                    sql2 = sql2 & "-1,"
                    sql2 = sql2 & """" & supDuplicaAspas("Titular do Cargo2") & """" & ","
                    sql2 = sql2 & """" & supDuplicaAspas(If(snpFuncionario("tpRegimeContrato").Value = "C", "Celetista", "Estatutário")) & """" & ","
                    sql2 = sql2 & " #" & Format6(snpTempFunc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#,"
                    sql2 = sql2 & " #" & Format6(snpTempFunc("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#,"
                    sql2 = sql2 & If(IsNull(snpFuncionario("dtAdmissao").Value), "Null", "#" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#")
                    sql2 = sql2 & ")"
                    ' The row is skipped only when all three hold: filtering is not "C", the
                    ' function code equals the employee's cargo by Val, and a type is selected or
                    ' inFuncao is -1; example: filtering "S", cargo 15, function 15, a type
                    ' selected, so no type 3 row.
                    If Not ((dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "C" And Val(snpFuncionario("cdCargo").Value) = Val(snpTempFunc("cdFuncao").Value)) And (blnTipoCargo Or dadosSelecaoFuncionario.inFuncao = -1)) Then
                        If Not supCreateRecordset(sql2, False, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            GoTo TrataErro
                        End If
                    End If

                    ' Outside filtering "C" a type 4 row is written right away for each function;
                    ' with "C" these rows come from the last block, built per collected cargo.
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "C" Then
                        '[ TABELA 3 ]
                        ' -- Cargos em que funcionários no cargo possuem funções/gratificação de função


                        sql2 = sql1 & "4,"
                        ' Lotação, cargo id, lotação id, code, description and type come from the
                        ' function's join, while nrNivelCargo and the name stay those of the
                        ' employee.
                        sql2 = sql2 & """" & supDuplicaAspas(Mid(snpTempFunc("cdLotacao").Value, 1, intTamLotacao)) & """" & ","
                        sql2 = sql2 & snpFuncionario("nrNivelCargo").Value & ","
                        sql2 = sql2 & snpTempFunc("idcargo").Value & ","
                        sql2 = sql2 & snpTempFunc("idLotacao").Value & ","
                        sql2 = sql2 & snpTempFunc("cdFuncao").Value & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpTempFunc("dsCargo").Value) & """" & ","
                        sql2 = sql2 & If(IsNull(snpTempFunc("sqVaga").Value), 0, snpTempFunc("sqVaga").Value) & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """" & ","
                        sql2 = sql2 & snpTempFunc("cdMatricula").Value & ","
                        sql2 = sql2 & snpTempFunc("Sqcontrato").Value & ","
                        sql2 = sql2 & If(IsNull(snpFuncionario("DtConcurso").Value), "Null", "#" & Format6(snpFuncionario("DtConcurso").Value, "mm/dd/yyyy", 0, 0) & "#") & ","
                        sql2 = sql2 & snpTempFunc("tpCargo").Value & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpTempFunc("dsTipoCargo").Value) & """" & ","
                        sql2 = sql2 & snpTempFunc("cdMatriculaTitular").Value & ","
                        sql2 = sql2 & snpTempFunc("sqContratoTitular").Value & ","
                        ' When the movement names a titular, that titular's vaga and current cargo
                        ' are looked up; an empty result is written as 0 so the value list stays
                        ' numeric.
                        If snpTempFunc("cdMatriculaTitular").Value > 0 Then
                            MatriculaTitular = modComum.BuscaInformacaoFuncionario(CStr(snpTempFunc("cdMatriculaTitular").Value), CStr(snpTempFunc("sqContratoTitular").Value), "sqVaga")
                            If MatriculaTitular = "" Then
                                MatriculaTitular = "0"
                            End If
                            ContratoTitular = modComum.BuscaInformacaoFuncionario(CStr(snpTempFunc("cdMatriculaTitular").Value), CStr(snpTempFunc("sqContratoTitular").Value), "cdCargo")
                            If ContratoTitular = "" Then
                                ContratoTitular = "0"
                            End If
                            sql2 = sql2 & MatriculaTitular & ","
                            sql2 = sql2 & ContratoTitular & ","
                        Else
                            ' Without a titular the employee's own vaga is used.
                            sql2 = sql2 & snpFuncionario("sqVaga").Value & ","
                            ' If the function equals the cargo being listed, or inFuncao is -1,
                            ' his current cargo is looked up; otherwise the cargo from
                            ' snpFuncionario is used.
                            If dadosSelecaoFuncionario.inFuncao = -1 Or (Val(snpFuncionario("cdCargo").Value) = Val(snpTempFunc("cdFuncao").Value)) Then
                                'Função que ele está ocupando é igual Ao cargo em que está sendo listado
                                'Em lugar de localizar o Titular do Cargo coloca ele mesmo com titular
                                sql2 = sql2 & modComum.BuscaInformacaoFuncionario(CStr(snpFuncionario("cdMatricula").Value), CStr(snpFuncionario("Sqcontrato").Value), "cdCargo") & ","
                            Else
                                sql2 = sql2 & snpFuncionario("cdCargo").Value & ","
                            End If
                        End If

                        ' situação code through the alias defined in the type 3 query.
                        sql2 = sql2 & snpTempFunc("SituacaoContrato").Value & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpTempFunc("dsSituacaoContrato").Value) & """" & ","
                        sql2 = sql2 & """" & supDuplicaAspas(If(snpFuncionario("tpRegimeContrato").Value = "C", "Celetista", "Estatutário")) & """" & ","
                        sql2 = sql2 & " #" & Format6(snpTempFunc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#,"
                        sql2 = sql2 & " #" & Format6(snpTempFunc("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#,"
                        sql2 = sql2 & If(IsNull(snpFuncionario("dtAdmissao").Value), "Null", "#" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#")
                        sql2 = sql2 & ")"


                        If Not supCreateRecordset(sql2, False, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            GoTo TrataErro
                        End If
                    End If

                    snpTempFunc.MoveNext()
                Loop

                snpTempFunc.Close()
            End If

            ' Linear search of varCargos; example: employees with cargos 5, 7, 5 leave varCargos
            ' as 0, 5, 7. A cargo code 0 matches the initial element and is not appended.
            intQuantFunc = -1
            For i = 0 To UBound6(varCargos, 1)
                If varCargos(i) = snpFuncionario("cdCargo").Value Then
                    intQuantFunc = 0
                    Exit For
                End If
            Next

            If intQuantFunc <> 0 Then
                ' Grows the array by one and writes the new cargo in the last slot.
                ReDim Preserve varCargos(UBound6(varCargos, 1) + 1)
                varCargos(UBound6(varCargos, 1)) = snpFuncionario("cdCargo").Value
            End If
' Reached directly by the rescission skip, so only the cursor moves for that employee.
ProximoFuncionario:
            snpFuncionario.MoveNext()
        End While


        'Funçâo para imprimir os Cargos que não possuem funcionários

        If chkSemFuncionarios.Value = 1 Then

            ' With optCargoNivel the cargos come from the quadro de vagas rateio levels, one row
            ' per level, which supplies nrNivelCargo; otherwise they are the cargos not
            ' deactivated before dtAte.
            If optCargoNivel.Value Then
                sqL = "SELECT Cargo.*,"
                sqL = sqL & "        TipoCargo.dsTipoCargo,"
                sqL = sqL & "        QVNR.NR_NIVEL as nrNivelCargo"
                sqL = sqL & " FROM   TipoCargo,"
                sqL = sqL & "       QUADRO_VAGAS_NIVEL_RATEIO QVNR"
                sqL = sqL & "        INNER JOIN QUADRO_VAGAS_NIVEL QVN"
                sqL = sqL & "                ON QVNR.IDF_QUADRO_VAGAS_NIVEL = QVN.ID"
                sqL = sqL & "        INNER JOIN QUADRO_VAGAS QV"
                sqL = sqL & "                ON QVN.IDF_QUADRO_VAGAS = QV.ID"
                sqL = sqL & "        INNER JOIN CARGO"
                sqL = sqL & "                ON Cargo.ID = QV.IDF_CARGO"
                sqL = sqL & " WHERE"
                sqL = sqL & "       Cargo.tpCargo = TipoCargo.cdTipoCargo"
                sqL = sqL & "       AND Cargo.tpCargo = TipoCargo.cdTipoCargo"

            Else
                sqL = "Select Cargo.*, TipoCargo.dsTipoCargo from Cargo, TipoCargo"
                sqL = sqL & " WHERE Cargo.tpCargo = TipoCargo.cdTipoCargo"
                sqL = sqL & " and (Cargo.dtDesativacao IS NULL"
                sqL = sqL & " or Cargo.dtDesativacao >= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"
            End If
            ' Builds an IN list of the selected types, taking each code from the list text after
            ' the "-# " marker; example: an item ending in "-# 3" adds 3. The trailing comma is
            ' removed below.
            If SelecionouTipoCargo() Then
                sqL = sqL & " and TipoCargo.cdTipoCargo in ("
                For CargoInicio = 0 To lstTipoCargo.ListCount - 1
                    If lstTipoCargo.Selected(CargoInicio) Then
                        sqL = sqL & CStr(CShort(Mid(lstTipoCargo.List(CargoInicio), (InStr(lstTipoCargo.List(CargoInicio), "-# ") + 3)))) & ","
                    End If
                Next CargoInicio

                sqL = Mid(sqL, 1, Len6(sqL) - 1)
                sqL = sqL & ")"
            Else
                sqL = sqL & " and Cargo.tpCargo = TipoCargo.cdTipoCargo"
            End If

            ' Filtering "C": an OR list of cdCargo built from the first four characters of each
            ' SelecaoCargo entry from index 1; lngQuantFunc serves as the loop index here and is
            ' reset afterwards.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "C" Then
                sqL = sqL & " AND"
                For lngQuantFunc = 1 To UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1)

                    If lngQuantFunc = 1 Then
                        sqL = sqL & " ("
                    Else
                        sqL = sqL & " OR "
                    End If
                    sqL = sqL & " cdCargo = " & Trim(Mid(dadosSelecaoFuncionario.SelecaoCargo(lngQuantFunc), 1, 4))

                Next
                sqL = sqL & ")"

            End If
            ' Filtering "X": an IN list of cdCargoGrupo from the first four characters of each
            ' SelecaoCargoGrupo entry, skipping blank ones; glbParametro is the buffer and its
            ' trailing comma is cut.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "X" Then
                If UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1) > 0 Then
                    sqL = sqL & " and "
                    glbParametro = ""
                    For i = 1 To UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1)
                        If Trim(Mid(dadosSelecaoFuncionario.SelecaoCargoGrupo(i), 1, 4)) <> "" Then
                            glbParametro = glbParametro & Mid(dadosSelecaoFuncionario.SelecaoCargoGrupo(i), 1, 4) & ","
                        End If
                    Next
                    sqL = sqL & "  cdCargoGrupo in(" & Mid(glbParametro, 1, Len6(glbParametro) - 1) & ")"
                End If
            End If

            ' Ordering applies only to the level query, grouping the levels of each cargo by name.
            If optCargoNivel.Value Then
                sqL = sqL & " ORDER BY Cargo.NMCARGO, QVNR.NR_NIVEL"
            End If
            ' Failing to open the cargo list ends the sub through TrataErro.
            If Not supCreateRecordset(sqL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTempFuncCargo) Then
                GoTo TrataErro
            End If

            lngQuantFunc = 0

            Do While Not snpTempFuncCargo.EOF

                DoEvents6()
                lngQuantFunc = lngQuantFunc + 1
                Call modComum.InstanciaProgressoAtualiza("", "Atualizando", " ", CStr(lngQuantFunc) & " de " & CStr(snpTempFuncCargo.RecordCount), 0)

                'cdTipoRegistro 1 - Cargo com Funcionario Abaixo
                modSULIB.glbSQL = "Select * from " & locNomeTabela
                ' Looks for any row of any type already written for this cargo code, which decides
                ' below whether the cargo had employees.
                modSULIB.glbSQL = modSULIB.glbSQL & " where cdCargo =" & snpTempFuncCargo("cdCargo").Value

                If Not supCreateRecordset(modSULIB.glbSQL, False, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork1) Then
                    GoTo TrataErro
                End If

                ' In level mode a type 1 placeholder with blank lotação, the level number and the
                ' cargo ID is written for every cargo level, whether or not the cargo had
                ' employees.
                If optCargoNivel.Value Then
                    sql2 = sql1 & "1,"
                    sql2 = sql2 & "' ',"
                    sql2 = sql2 & snpTempFuncCargo("nrNivelCargo").Value & ","
                    sql2 = sql2 & snpTempFuncCargo("ID").Value & ","
                    sql2 = sql2 & 0 & ","
                    sql2 = sql2 & snpTempFuncCargo("cdCargo").Value & ","
                    sql2 = sql2 & """" & supDuplicaAspas(snpTempFuncCargo("dsCargo").Value) & """" & ","
                    sql2 = sql2 & 0 & ","
                    sql2 = sql2 & """" & supDuplicaAspas(" ") & """" & ","
                    sql2 = sql2 & 0 & ","
                    sql2 = sql2 & 0 & ","
                    sql2 = sql2 & "Null" & ","
                    sql2 = sql2 & snpTempFuncCargo("tpCargo").Value & ","
                    sql2 = sql2 & """" & supDuplicaAspas(snpTempFuncCargo("dsTipoCargo").Value) & """" & ","
                    sql2 = sql2 & "0,"
                    sql2 = sql2 & "0,"
                    sql2 = sql2 & "0,"
                    sql2 = sql2 & "0,"
                    sql2 = sql2 & "0,"
                    sql2 = sql2 & """" & supDuplicaAspas(" ") & """" & ","
                    sql2 = sql2 & "0,"
                    sql2 = sql2 & "Null,"
                    sql2 = sql2 & "Null,"
                    sql2 = sql2 & "Null"
                    sql2 = sql2 & ")"
                    If Not supCreateRecordset(sql2, False, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                End If

                ' Only cargos with no row in the work table receive vacancy rows.
                If snpWork1.EOF Then

                    '-- Imprimindo vagas do cargo

                    sql2 = sql1 & "1,"
                    sql2 = sql2 & "' ',"
                    ' With lotação split, the SQL for the cargo's vacancies per lotação at
                    ' LocDataReferencia is run; the code then reads its result from glbSnapShot.
                    If optImprimeLotacao.Value Then
                        modSULIB.glbSQL = locQuadroVagas.RetornaSqlVagasLotacao(snpTempFuncCargo("cdCargo").Value, LocDataReferencia)

                        If Not supCreateRecordset(modSULIB.glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                            GoTo TrataErro
                        End If
                        If Not glbSnapShot.EOF Then
                            lngQuantFuncCargo = 0
                            Do While Not glbSnapShot.EOF

                                DoEvents6()
                                lngQuantFuncCargo = lngQuantFuncCargo + 1
                                Call modComum.InstanciaProgressoAtualiza("", "Atualizando", " ", CStr(lngQuantFunc) & " de " & CStr(snpTempFuncCargo.RecordCount) & " / " & CStr(lngQuantFuncCargo) & " de " & CStr(glbSnapShot.RecordCount), 0)

                                ' One placeholder row per lotação returned, with that lotação
                                ' truncated to intTamLotacao and level 0.
                                sql2 = sql1 & "1,"
                                sql2 = sql2 & """" & supDuplicaAspas(Mid(glbSnapShot("cdLotacao").Value, 1, intTamLotacao)) & """" & ","
                                sql2 = sql2 & 0 & ","
                                sql2 = sql2 & snpTempFuncCargo("ID").Value & ","
                                sql2 = sql2 & 0 & ","
                                sql2 = sql2 & snpTempFuncCargo("cdCargo").Value & ","
                                sql2 = sql2 & """" & supDuplicaAspas(snpTempFuncCargo("dsCargo").Value) & """" & ","
                                sql2 = sql2 & 0 & ","
                                sql2 = sql2 & """" & supDuplicaAspas(" ") & """" & ","
                                sql2 = sql2 & 0 & ","
                                sql2 = sql2 & 0 & ","
                                sql2 = sql2 & "Null" & ","
                                sql2 = sql2 & snpTempFuncCargo("tpCargo").Value & ","
                                sql2 = sql2 & """" & supDuplicaAspas(snpTempFuncCargo("dsTipoCargo").Value) & """" & ","
                                sql2 = sql2 & "0,"
                                sql2 = sql2 & "0,"
                                sql2 = sql2 & "0,"
                                sql2 = sql2 & "0,"
                                sql2 = sql2 & "0,"
                                sql2 = sql2 & """" & supDuplicaAspas(" ") & """" & ","
                                sql2 = sql2 & "0,"
                                sql2 = sql2 & "Null,"
                                sql2 = sql2 & "Null,"
                                sql2 = sql2 & "Null"
                                sql2 = sql2 & ")"
                                If Not supCreateRecordset(sql2, False, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    GoTo TrataErro
                                End If
                                glbSnapShot.MoveNext()
                            Loop
                            glbSnapShot.Close()
                        Else
                            ' When the vacancy query returns no lotação, no row is inserted for
                            ' this cargo in this mode.
                            sql2 = sql1 & "1,"
                            sql2 = sql2 & "' ',"
                            glbSnapShot.Close()
                        End If


                    Else

                        ' Without lotação split a single placeholder row with blank lotação and
                        ' level 0 marks the cargo.
                        sql2 = sql1 & "1,"
                        sql2 = sql2 & "' ',"
                        sql2 = sql2 & 0 & ","
                        sql2 = sql2 & snpTempFuncCargo("ID").Value & ","
                        sql2 = sql2 & 0 & ","
                        sql2 = sql2 & snpTempFuncCargo("cdCargo").Value & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpTempFuncCargo("dsCargo").Value) & """" & ","
                        sql2 = sql2 & 0 & ","
                        sql2 = sql2 & """" & supDuplicaAspas(" ") & """" & ","
                        sql2 = sql2 & 0 & ","
                        sql2 = sql2 & 0 & ","
                        sql2 = sql2 & "Null" & ","
                        sql2 = sql2 & snpTempFuncCargo("tpCargo").Value & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpTempFuncCargo("dsTipoCargo").Value) & """" & ","
                        sql2 = sql2 & "0,"
                        sql2 = sql2 & "0,"
                        sql2 = sql2 & "0,"
                        sql2 = sql2 & "0,"
                        sql2 = sql2 & "0,"
                        sql2 = sql2 & """" & supDuplicaAspas(" ") & """" & ","
                        sql2 = sql2 & "0,"
                        sql2 = sql2 & "Null,"
                        sql2 = sql2 & "Null,"
                        sql2 = sql2 & "Null"
                        sql2 = sql2 & ")"

                        If Not supCreateRecordset(sql2, False, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            GoTo TrataErro
                        End If
                    End If
                End If

                ' Closed on each pass because the check query reopens it for the next cargo.
                snpWork1.Close()

                snpTempFuncCargo.MoveNext()

            Loop
            snpTempFuncCargo.Close()

        End If


        '-- Se Opcao == Cargo Entao carrega quadro do Organograma e relaciona Todos
        '-- os Cargos da Empresa

        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "C" Then
            ' Filtering "C": for each collected cargo code, including the 0 at index 0, every
            ' function movement on that cargo is listed; progress shows i against UBound, the last
            ' index.
            For i = 0 To UBound6(varCargos, 1)
                DoEvents6()
                Call modComum.InstanciaProgressoAtualiza("", "Atualizando", " ", CStr(i) & " de " & CStr(UBound6(varCargos, 1)), 0)
                '[ TABELA 3 ]
                ' -- Cargos em que funcionários no cargo possuem funções/gratificação
                ' -- Gratificação de Funçâo Somente quando Tipo de Cargo for o mesmo

                modSULIB.glbSQL = "Select *, SituacaoContrato.cdSituacaoContrato as situacaocontrato, SituacaoContrato.dsSituacaoContrato from MovimentoFuncao, Lotacao, Cargo, SituacaoContrato, TipoCargo "
                ' Here movements are selected by function code, not by employee, and the period
                ' test below omits the dtFim >= dtAte condition used earlier.
                modSULIB.glbSQL = modSULIB.glbSQL & " Where MovimentoFuncao.cdFuncao = " & varCargos(i)
                modSULIB.glbSQL = modSULIB.glbSQL & " and MovimentoFuncao.cdLocal = Lotacao.cdLocal"
                modSULIB.glbSQL = modSULIB.glbSQL & " and Lotacao.cdOrganograma = " & modComum.glbcdOrganogramaPrincipal
                modSULIB.glbSQL = modSULIB.glbSQL & " and MovimentoFuncao.cdFuncao = Cargo.cdCargo"
                modSULIB.glbSQL = modSULIB.glbSQL & " and Cargo.tpCargo = TipoCargo.cdTipoCargo"
                modSULIB.glbSQL = modSULIB.glbSQL & " and MovimentoFuncao.cdSituacaoContrato = SituacaoContrato.cdSituacaoContrato"
                modSULIB.glbSQL = modSULIB.glbSQL & " and (#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# Between dtInicio and dtFim "
                modSULIB.glbSQL = modSULIB.glbSQL & " or #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# Between dtInicio and dtFim)"

                ' A query that cannot be opened skips this cargo silently.
                If supCreateRecordset(modSULIB.glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTempFunc) Then

                    lngQuantFuncCargo = 0
                    Do While Not snpTempFunc.EOF

                        DoEvents6()
                        lngQuantFuncCargo = lngQuantFuncCargo + 1
                        Call modComum.InstanciaProgressoAtualiza("", "Atualizando", " ", CStr(i) & " de " & CStr(UBound6(varCargos, 1)) & " / " & CStr(lngQuantFuncCargo) & " de " & CStr(snpTempFunc.RecordCount), 0)

                        ' Loads the movement's employee with Pessoa and VinculoEmpregaticio into
                        ' snpTempFuncCargo; if this fails, Exit Do leaves the movement loop for
                        ' the current cargo.
                        modSULIB.glbSQL = "Select * from Funcionario, Pessoa, VinculoEmpregaticio "
                        modSULIB.glbSQL = modSULIB.glbSQL & " Where Funcionario.cdPessoa = Pessoa.cdPessoa"
                        modSULIB.glbSQL = modSULIB.glbSQL & " and (Funcionario.cdMatricula = " & snpTempFunc("cdMatricula").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & " and Funcionario.sqContrato = " & snpTempFunc("Sqcontrato").Value & ")"
                        modSULIB.glbSQL = modSULIB.glbSQL & " and Funcionario.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio"

                        If Not supCreateRecordset(modSULIB.glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTempFuncCargo) Then
                            Exit Do
                        End If

                        ' Type 4 row combining the movement's lotação, function, titular, situação
                        ' and dates with the employee's name, concurso date and regime from
                        ' snpTempFuncCargo.
                        sql2 = sql1 & "4,"
                        sql2 = sql2 & """" & supDuplicaAspas(Mid(snpTempFunc("cdLotacao").Value, 1, intTamLotacao)) & """" & ","
                        sql2 = sql2 & snpTempFunc("cdFuncao").Value & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpTempFunc("dsCargo").Value) & """" & ","
                        sql2 = sql2 & If(IsNull(snpTempFunc("sqVaga").Value), 0, snpTempFunc("sqVaga").Value) & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpTempFuncCargo("nmFuncionario").Value) & """" & ","
                        sql2 = sql2 & snpTempFunc("cdMatricula").Value & ","
                        sql2 = sql2 & snpTempFunc("Sqcontrato").Value & ","
                        sql2 = sql2 & If(IsNull(snpTempFuncCargo("DtConcurso").Value), "Null", "#" & Format6(snpTempFuncCargo("DtConcurso").Value, "mm/dd/yyyy", 0, 0) & "#") & ","
                        sql2 = sql2 & snpTempFunc("tpCargo").Value & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpTempFunc("dsTipoCargo").Value) & """" & ","
                        sql2 = sql2 & snpTempFunc("cdMatriculaTitular").Value & ","
                        sql2 = sql2 & snpTempFunc("sqContratoTitular").Value & ","
                        ' With a titular, the titular's vaga and cargo are looked up; otherwise
                        ' the employee's own vaga and cargo are written.
                        If snpTempFunc("cdMatriculaTitular").Value > 0 Then
                            sql2 = sql2 & modComum.BuscaInformacaoFuncionario(CStr(snpTempFunc("cdMatriculaTitular").Value), CStr(snpTempFunc("sqContratoTitular").Value), "sqVaga") & ","
                            sql2 = sql2 & modComum.BuscaInformacaoFuncionario(CStr(snpTempFunc("cdMatriculaTitular").Value), CStr(snpTempFunc("sqContratoTitular").Value), "cdCargo") & ","
                        Else
                            sql2 = sql2 & snpTempFuncCargo("sqVaga").Value & ","
                            sql2 = sql2 & snpTempFuncCargo("cdCargo").Value & ","
                        End If
                        sql2 = sql2 & snpTempFunc("SituacaoContrato").Value & ","
                        sql2 = sql2 & """" & supDuplicaAspas(snpTempFunc("dsSituacaoContrato").Value) & """" & ","
                        sql2 = sql2 & """" & supDuplicaAspas(If(snpTempFuncCargo("tpRegimeContrato").Value = "C", "Celetista", "Estatutário")) & """" & ","
                        sql2 = sql2 & " #" & Format6(snpTempFunc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#,"
                        sql2 = sql2 & " #" & Format6(snpTempFunc("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#,"
                        sql2 = sql2 & If(IsNull(snpFuncionario("dtAdmissao").Value), "Null", "#" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#")
                        sql2 = sql2 & ")"

                        If Not supCreateRecordset(sql2, False, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            GoTo TrataErro
                        End If

                        ' Closed per movement since the employee lookup is reopened for the next
                        ' one.
                        snpTempFuncCargo.Close()
                        snpTempFunc.MoveNext()
                    Loop

                    snpTempFunc.Close()
                End If

            Next
        End If
    ' Error target for failed steps and also the normal end; nothing follows it, so a failure just
    ' ends the sub without a status for the caller.
    TrataErro:

    End Sub
End Class
