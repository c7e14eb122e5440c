' Rebuilds two summary history tables for one employee contract from the monthly payroll header
' rows: one of job positions and one of work locations. Each function reads admission and
' termination dates, drops and recreates the target table, and walks the payroll months from
' newest to oldest. Consecutive months with the same value collapse into one period, and each
' period ends the day before the next newer one starts. One row per period is then inserted. Both
' return True only when every statement after the DROP succeeds.
Imports System.Data.OleDb
Imports VBLibrary
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary.ConvertFunctions
Imports SUControls
Imports VBLibrary.FileSystemMethods

Imports GP.Toast
Imports GP.Local

Partial Public Module modGPLIB


    '** Matriz para conter o Historico de Cargos Sintetico 
    Public Function SubGeraHistCargoSintetico(ByVal parcdMatricula As String, _
                                              ByVal parsqContrato As String, _
                                              ByVal parTabela As String) As Boolean

        Dim rs As DAORecordset
        Dim sql As String
        ' wOldCargo holds the position and function pair of the current run, for change detection.
        ' wNewCargo holds the fields of the oldest row seen so far in that run, which become the
        ' stored period when the run closes.
        Dim wOldCargo As typQualquer
        Dim wNewCargo As typQualquer
        Dim wDtInicPER As String
        Dim wDtFimPER As String
        Dim wsqOcorre As Short
        Dim wdtcompetencia As String
        ' In matZ, index 0 is never written. Entries 1 to n are periods from newest to oldest:
        ' campo1 is the start, campo2 the end, and campo3 to campo7 are cargo, funcao, nivel,
        ' motivo and faixa.
        Dim matZ() As typQualquer

        ' Every early exit leaves False; only reaching the final line returns True.
        SubGeraHistCargoSintetico = False

        ' Both keys are concatenated straight into the SQL text, so a non-numeric value stops here
        ' before any table is dropped.
        If Not IsNumeric(parcdMatricula) OrElse Not IsNumeric(parsqContrato) Then
            Exit Function
        End If

        '** Faz a Verificacao de Data Inicio e Final do Periodo
        sql = "SELECT dtAdmissao, COALESCE(dtRescisao,'12/31/2999') AS dtRescisao FROM Funcionario where CdMatricula = " & parcdMatricula & " and SqContrato = " & parsqContrato
        wDtInicPER = ""
        wDtFimPER = ""

        ' COALESCE gives an open contract the end 12/31/2999, so its termination month never
        ' matches a real competence month below.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseClientBatch, glbPlataforma, rs) Then
            Exit Function
        End If

        If Not rs.EOF Then

            wDtInicPER = rs("dtAdmissao").Value
            wDtFimPER = rs("dtRescisao").Value

        Else
            ' With no Funcionario row, both bounds become 01/01/1900, so the day adjustments below
            ' practically never apply.
            wDtInicPER = "01/01/1900"
            wDtFimPER = "01/01/1900"

        End If

        rs.Close()

        wsqOcorre = 0

        '** Apaga a Tabela Historica
        sql = "DROP TABLE " & parTabela

        ' The result is ignored, so a table that does not exist yet does not stop the rebuild.
        supCreateRecordset(sql, _
                           128, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           TipoRecordset.dbUseClientBatchExecDirect, _
                           glbPlataforma)

        '** Cria a Tabela 
        sql = "CREATE TABLE " & parTabela & "("

        sql = sql & " cdMatricula int NOT NULL,"
        sql = sql & " sqContrato smallint NOT NULL,"
        sql = sql & " DtInicio datetime NOT NULL,"
        sql = sql & " DtFim datetime NULL,"
        sql = sql & " cdCargo smallint NULL,"
        sql = sql & " Faixa int NULL,"
        sql = sql & " cdMotivo smallint NULL,"
        sql = sql & " Tipo varchar(1) NOT NULL,"

        sql = sql & " cdFuncaoCargo varchar (6) NULL,"
        sql = sql & " nrNivelCargo int NULL,"

        sql = sql & " dtEntrada datetime NULL,"
        sql = sql & " dtSaida datetime NULL"

        sql = sql & " )"

        ' If creation fails, the function returns False with the previous table already dropped.
        If Not supCreateRecordset(sql, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbUseClientBatchExecDirect, _
                                  glbPlataforma) Then
            Exit Function
        End If

        '** Verifica se Existe Cadastro 
        sql = "SELECT dtAdmissao, COALESCE(dtRescisao,'12/31/2999') AS dtRescisao FROM Funcionario where CdMatricula = " & glbCdMatricula & " and SqContrato = " & glbSqContrato

        ' Reads the bounds again for glbCdMatricula and glbSqContrato rather than the parameters,
        ' overwriting the values just read. These are the bounds used for the day adjustments.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseClientBatch, glbPlataforma, rs) Then
            Exit Function
        End If

        If Not rs.EOF Then
            wDtInicPER = rs("dtAdmissao").Value
            wDtFimPER = rs("dtRescisao").Value
        Else
            wDtInicPER = "01/01/1900"
            wDtFimPER = "01/01/1900"

        End If

        rs.Close()

        '** Zera a Matriz de Promocoes
        ReDim matZ(0)

        '** Seleciona as Progressões
        sql = "SELECT * FROM FichaFinanceiraHeader FFH"

        sql = sql & " WHERE FFH.cdMatricula = " & parcdMatricula
        sql = sql & " AND FFH.sqContrato = " & parsqContrato
        sql = sql & " AND FFH.tpRegistro = 0"
        sql = sql & " ORDER BY FFH.dtCompetencia DESC"

        ' Newest competence first, so periods are discovered from the most recent backwards; only
        ' tpRegistro 0 rows take part.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseClientBatch, glbPlataforma, rs) Then
            Exit Function
        End If

        wOldCargo.campo3 = ""
        wOldCargo.campo4 = ""

        If Not rs.EOF Then

            ' The start date defaults to the competence date. In the admission month it takes the
            ' admission day: admission 15/03/2020 with competence 03/2020 gives 15/03/2020. The
            ' termination check runs second, so it wins when both fall in the same month.
            wdtcompetencia = VB6Methods.Format6(rs("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)

            '** Se a database Inicio for Igual a Dt Inicial
            If VB6Methods.Format6(rs("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(wDtInicPER, "yyyymm", 0, 0) Then
                wdtcompetencia = Day(CDate(wDtInicPER)) & "/" & VB6Methods.Format6(rs("DtCompetencia").Value, "mm/yyyy", 0, 0)
            End If

            '** Se a database Final for Igual a Dt Final
            If VB6Methods.Format6(rs("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(wDtFimPER, "yyyymm", 0, 0) Then
                wdtcompetencia = Day(CDate(wDtFimPER)) & "/" & VB6Methods.Format6(rs("DtCompetencia").Value, "mm/yyyy", 0, 0)
            End If

            ' Seeding the old pair from the first row means the loop's first pass, which reads
            ' that same row again, detects no change.
            wOldCargo.campo3 = rs("cdCargo").Value
            wOldCargo.campo4 = rs("cdFuncaoCargo").Value

            wNewCargo.campo3 = rs("cdCargo").Value
            wNewCargo.campo4 = rs("cdFuncaoCargo").Value
            wNewCargo.campo5 = rs("nrNivelCargo").Value
            wNewCargo.campo6 = rs("cdMotivoCargo").Value
            wNewCargo.campo7 = rs("nrSequenciaFaixa").Value

            ' Worked example with competences on day 1: Mar cargo 5, Feb cargo 5, Jan cargo 3. The
            ' Jan row closes the run and stores (01/02/2020, cargo 5). After the loop,
            ' (01/01/2020, cargo 3) is stored.
            While Not rs.EOF

                '** Compara os Cargos 
                If Not IsNull(rs("cdCargo").Value) Then
                    ' A change in cdCargo, or in the numeric value of cdFuncaoCargo, closes the
                    ' newer run. Val(Trim()) makes ' 05' and '5' equal.
                    If wOldCargo.campo3 <> rs("cdCargo").Value Or (Val(Trim(wOldCargo.campo4)) <> Val(Trim(rs("cdFuncaoCargo").Value))) Then

                        wOldCargo.campo3 = rs("cdCargo").Value
                        wOldCargo.campo4 = rs("cdFuncaoCargo").Value

                        ' Appends the run that just ended. Its start is the oldest month seen for
                        ' it, and its fields come from that oldest row.
                        ReDim Preserve matZ(VB6ArrayMethods.UBound6(matZ, 1) + 1)
                        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo1 = VB6Methods.Format6(wdtcompetencia, "dd/mm/yyyy", 0, 0)

                        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo3 = wNewCargo.campo3
                        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo4 = wNewCargo.campo4
                        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo5 = wNewCargo.campo5
                        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo6 = wNewCargo.campo6
                        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo7 = wNewCargo.campo7
                    End If

                    ' Moves the candidate start date to the current row; the next change, or the
                    ' final append, stores it.
                    wdtcompetencia = VB6Methods.Format6(rs("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)

                    '** Se a database Inicio for Igual a Dt Inicial
                    If VB6Methods.Format6(rs("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(wDtInicPER, "yyyymm", 0, 0) Then
                        wdtcompetencia = Day(CDate(wDtInicPER)) & "/" & VB6Methods.Format6(rs("DtCompetencia").Value, "mm/yyyy", 0, 0)
                    End If

                    '** Se a database Final for Igual a Dt Final
                    If VB6Methods.Format6(rs("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(wDtFimPER, "yyyymm", 0, 0) Then
                        wdtcompetencia = Day(CDate(wDtFimPER)) & "/" & VB6Methods.Format6(rs("DtCompetencia").Value, "mm/yyyy", 0, 0)
                    End If


                    ' Candidate fields follow the current row, so a stored period carries the
                    ' values of its earliest month.
                    wNewCargo.campo3 = rs("cdCargo").Value
                    wNewCargo.campo4 = rs("cdFuncaoCargo").Value
                    wNewCargo.campo5 = rs("nrNivelCargo").Value
                    wNewCargo.campo6 = rs("cdMotivoCargo").Value
                    wNewCargo.campo7 = rs("nrSequenciaFaixa").Value
                End If

                rs.MoveNext()

            End While

        End If

        ' The oldest run is still pending after the loop and is appended here without any
        ' condition.
        ReDim Preserve matZ(VB6ArrayMethods.UBound6(matZ, 1) + 1)
        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo1 = VB6Methods.Format6(wdtcompetencia, "dd/mm/yyyy", 0, 0)

        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo3 = wNewCargo.campo3
        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo4 = wNewCargo.campo4
        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo5 = wNewCargo.campo5
        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo6 = wNewCargo.campo6
        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo7 = wNewCargo.campo7

        rs.Close()

        wsqOcorre = 0
        ' End dates are filled from the last, oldest entry up to index 1.
        wsqOcorre = VB6ArrayMethods.UBound6(matZ, 1)

        '** Calcula as Datas Finais da Matriz de Promocoes
        While wsqOcorre >= 1
            ' Each period ends the day before the next newer period, at index - 1, starts. Starts
            ' 01/02/2020 at index 1 and 01/01/2020 at index 2 give index 2 the end 31/01/2020.
            ' Index 0 is never filled, so matZ(1), the newest period, normally has no end and is
            ' stored with DtFim NULL.
            If VB6Methods.IsDate6(matZ(wsqOcorre - 1).campo1) Then
                '** Data Final
                matZ(wsqOcorre).campo2 = VB6VariantMethods.DateAdd6("d", -1, matZ(wsqOcorre - 1).campo1)
            End If
            wsqOcorre = wsqOcorre - 1
        End While

        '** Grava Tabela Historica Contratual 
        For wsqOcorre = 1 To VB6ArrayMethods.UBound6(matZ, 1)
            ' Entries with no start text are not written.
            If matZ(wsqOcorre).campo1 <> "" Then
                sql = " INSERT INTO " & parTabela

                sql = sql & "(cdMatricula"
                sql = sql & ",sqContrato"
                sql = sql & ",DtInicio"
                sql = sql & ",DtFim"
                sql = sql & ",cdCargo"
                sql = sql & ",cdFuncaoCargo"
                sql = sql & ",nrNivelCargo"
                sql = sql & ",cdMotivo"
                sql = sql & ",Faixa"

                sql = sql & ",dtEntrada"
                sql = sql & ",dtSaida"
                sql = sql & ",Tipo"
                sql = sql & ") VALUES "

                sql = sql & "(" & parcdMatricula
                sql = sql & "," & parsqContrato

                '** DtInicio
                If VB6Methods.IsDate6(matZ(wsqOcorre).campo1) = False Then
                    sql = sql & ",NULL"
                Else
                    ' Dates go into the SQL as #mm/dd/yyyy# literals, month first, although matZ
                    ' keeps them as dd/mm/yyyy.
                    sql = sql & ",#" & VB6Methods.Format6(matZ(wsqOcorre).campo1, "mm/dd/yyyy", 0, 0) & "#"
                End If

                '** DtFim
                If VB6Methods.IsDate6(matZ(wsqOcorre).campo2) = False Then
                    sql = sql & ",NULL"
                Else
                    sql = sql & ",#" & VB6Methods.Format6(matZ(wsqOcorre).campo2, "mm/dd/yyyy", 0, 0) & "#"
                End If

                ' Val turns empty or non-numeric values into 0, so missing codes are stored as 0
                ' rather than NULL.
                sql = sql & "," & Val(matZ(wsqOcorre).campo3) 'cdCargo
                sql = sql & "," & Val(matZ(wsqOcorre).campo4) 'cdFuncaoCargo
                sql = sql & "," & Val(matZ(wsqOcorre).campo5) 'nrNivelCargo
                sql = sql & "," & Val(matZ(wsqOcorre).campo6) 'cdMotivo
                sql = sql & "," & Val(matZ(wsqOcorre).campo7) 'Faixa

                '** dtEntrada
                If VB6Methods.IsDate6(matZ(wsqOcorre).campo1) = False Then
                    sql = sql & ",NULL"
                Else
                    sql = sql & ",#" & VB6Methods.Format6(matZ(wsqOcorre).campo1, "mm/dd/yyyy", 0, 0) & "#"
                End If

                '** dtSaida
                If VB6Methods.IsDate6(matZ(wsqOcorre).campo2) = False Then
                    sql = sql & ",NULL"
                Else
                    sql = sql & ",#" & VB6Methods.Format6(matZ(wsqOcorre).campo2, "mm/dd/yyyy", 0, 0) & "#"
                End If

                '** Tipo
                sql = sql & ",1"

                ' Every row from this function is written with Tipo 1.
                sql = sql & " )"

                ' A failed insert returns False at once, leaving the periods already inserted in
                ' the table.
                If Not supCreateRecordset(sql, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.dbUseClientBatchExecDirect, _
                                          glbPlataforma) Then
                    Exit Function
                End If
            End If
        Next wsqOcorre

        ' Reached only after the table was created and every period was inserted.
        SubGeraHistCargoSintetico = True

    End Function


    '** Matriz para Historico de LOT Sintetico
    Public Function SubGeraHistLotSintetico(ByVal parMatricula As String, _
                                            ByVal parsqContrato As String, _
                                            ByVal parTabela As String) As Boolean

        Dim rs As DAORecordset
        Dim sql As String
        Dim wDtInicPER As String
        Dim wDtFimPER As String
        Dim wsqOcorre As Short
        Dim wdtcompetencia As String
        ' WCdLocal is the local of the current run, used for change detection. WCdLocalTransf is
        ' the local of the last nonzero row seen, which is stored when the run closes.
        Dim WCdLocal As String
        Dim WCdLocalTransf As String
        ' matZ has the same layout as in the position history: index 0 unused, newest period
        ' first, campo1 start, campo2 end and campo3 the local code.
        Dim matZ() As typQualquer

        SubGeraHistLotSintetico = False

        ' The keys go into the SQL text unquoted, so a non-numeric value ends the call before
        ' anything is dropped.
        If Not IsNumeric(parMatricula) OrElse Not IsNumeric(parsqContrato) Then
            Exit Function
        End If

        '** Faz a Verificacao de Data Inic e Final do Periodo
        sql = "SELECT dtAdmissao, COALESCE(dtRescisao,'12/31/2999') AS dtRescisao FROM Funcionario where CdMatricula = " & parMatricula & " and SqContrato = " & parsqContrato
        wDtInicPER = ""
        wDtFimPER = ""

        ' An open contract gets 12/31/2999; a missing Funcionario row gives 01/01/1900 for both
        ' bounds.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseClientBatch, glbPlataforma, rs) Then
            Exit Function
        End If

        If Not rs.EOF Then

            wDtInicPER = rs("dtAdmissao").Value
            wDtFimPER = rs("dtRescisao").Value

        Else
            wDtInicPER = "01/01/1900"
            wDtFimPER = "01/01/1900"

        End If

        rs.Close()

        wsqOcorre = 0

        '** Apaga a Tabela Historica
        sql = "DROP TABLE " & parTabela

        ' The result is ignored, so a missing table does not block the recreate that follows.
        supCreateRecordset(sql, _
                           128, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           TipoRecordset.dbUseClientBatchExecDirect, _
                           glbPlataforma)

        '** Cria a Tabela 
        sql = "CREATE TABLE " & parTabela & "("

        sql = sql & " cdMatricula int NOT NULL,"
        sql = sql & " sqContrato smallint NOT NULL,"
        ' dtTransferencia holds each period's start date.
        sql = sql & " dtTransferencia datetime NOT NULL,"
        sql = sql & " DtFim datetime NULL,"
        sql = sql & " cdLocalTransf smallint NULL,"
        sql = sql & " TpTransferencia varchar(1) NOT NULL,"
        sql = sql & " CdEmpresaTransf int NULL,"
        sql = sql & " CdFilialTransf int NULL,"
        sql = sql & " CdMatriculaTransf int NULL,"
        sql = sql & " SqContratoTransf int NULL,"
        sql = sql & " inTransferencia varchar(1) NULL,"
        sql = sql & " tipo int NOT NULL,"

        sql = sql & " dtEntrada datetime NULL,"
        sql = sql & " dtSaida datetime NULL,"
        sql = sql & " cdClassificado float NULL"
        sql = sql & ")"

        ' A failure here returns False after the old table was already dropped.
        If Not supCreateRecordset(sql, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbUseClientBatchExecDirect, _
                                  glbPlataforma) Then
            Exit Function
        End If

        '** Verifica se Existe Cadastro 
        sql = "SELECT dtAdmissao, COALESCE(dtRescisao,'12/31/2999') AS dtRescisao FROM Funcionario where CdMatricula = " & glbCdMatricula & " and SqContrato = " & glbSqContrato

        ' As in the position history, these bounds come from glbCdMatricula and glbSqContrato and
        ' replace the ones read for the parameters.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseClientBatch, glbPlataforma, rs) Then
            Exit Function
        End If

        If Not rs.EOF Then
            wDtInicPER = rs("dtAdmissao").Value
            wDtFimPER = rs("dtRescisao").Value
        Else
            wDtInicPER = "01/01/1900"
            wDtFimPER = "01/01/1900"

        End If

        rs.Close()

        '** Zera a Matriz de Locais
        ReDim matZ(0)

        '** Seleciona os Locais de Trabalho
        sql = "SELECT FFH.dtCompetencia, COALESCE(FFH.cdLocalTrabalho,0) AS cdLocalTrabalho"
        ' COALESCE maps a null local to 0, and the loop treats 0 as having no local and skips
        ' those rows.
        sql = sql & " FROM FichaFinanceiraHeader FFH"

        sql = sql & " WHERE FFH.cdMatricula = " & parMatricula
        sql = sql & " AND FFH.sqContrato = " & parsqContrato
        sql = sql & " AND FFH.tpRegistro = 0"

        sql = sql & " ORDER BY FFH.dtCompetencia DESC"

        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseClientBatch, glbPlataforma, rs) Then
            Exit Function
        End If

        WCdLocal = ""

        If Not rs.EOF Then

            ' The start date moves to the admission day or termination day when the competence
            ' falls in that month; the termination check runs last.
            wdtcompetencia = VB6Methods.Format6(rs("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)

            '** Se a database Inic for Igual a Dt Inic
            If VB6Methods.Format6(rs("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(wDtInicPER, "yyyymm", 0, 0) Then
                wdtcompetencia = Day(CDate(wDtInicPER)) & "/" & VB6Methods.Format6(rs("DtCompetencia").Value, "mm/yyyy", 0, 0)
            End If

            '** Se a database Final for Igual a Dt Final
            If VB6Methods.Format6(rs("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(wDtFimPER, "yyyymm", 0, 0) Then
                wdtcompetencia = Day(CDate(wDtFimPER)) & "/" & VB6Methods.Format6(rs("DtCompetencia").Value, "mm/yyyy", 0, 0)
            End If

            ' Seeding both variables from the first row means its repeat pass in the loop detects
            ' no change.
            WCdLocal = rs("cdlocaltrabalho").Value
            WCdLocalTransf = rs("cdlocaltrabalho").Value

            ' Example with competences Mar local 7, Feb local 7, Jan local 4: the Jan row stores
            ' (01/02/2020, local 7), and the final append stores (01/01/2020, local 4).
            While Not rs.EOF

                '** Compara os Locais
                If Not rs("cdlocaltrabalho").Value = 0 Then

                    ' Only the local code decides a new period here; the date of the row plays no
                    ' part in the comparison.
                    If WCdLocal <> rs("cdlocaltrabalho").Value Then
                        WCdLocal = rs("cdlocaltrabalho").Value

                        ' Appends the closed run with the start date and local of its oldest
                        ' month.
                        ReDim Preserve matZ(VB6ArrayMethods.UBound6(matZ, 1) + 1)
                        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo1 = VB6Methods.Format6(wdtcompetencia, "dd/mm/yyyy", 0, 0)

                        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo3 = WCdLocalTransf

                    End If

                    ' Zero-local rows never reach this point, so they leave the pending start date
                    ' unchanged.
                    wdtcompetencia = VB6Methods.Format6(rs("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)

                    '** Se a database Inic for Igual a Dt Inic
                    If VB6Methods.Format6(rs("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(wDtInicPER, "yyyymm", 0, 0) Then
                        wdtcompetencia = Day(CDate(wDtInicPER)) & "/" & VB6Methods.Format6(rs("DtCompetencia").Value, "mm/yyyy", 0, 0)
                    End If

                    '** Se a database Final for Igual a Dt Final
                    If VB6Methods.Format6(rs("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(wDtFimPER, "yyyymm", 0, 0) Then
                        wdtcompetencia = Day(CDate(wDtFimPER)) & "/" & VB6Methods.Format6(rs("DtCompetencia").Value, "mm/yyyy", 0, 0)
                    End If

                    ' The pending local follows the current row and is what the next change, or
                    ' the final append, stores.
                    WCdLocalTransf = rs("cdlocaltrabalho").Value

                End If

                rs.MoveNext()

            End While

        End If

        ' The oldest run, still pending after the loop, is always appended here.
        ReDim Preserve matZ(VB6ArrayMethods.UBound6(matZ, 1) + 1)
        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo1 = VB6Methods.Format6(wdtcompetencia, "dd/mm/yyyy", 0, 0)

        matZ(VB6ArrayMethods.UBound6(matZ, 1)).campo3 = WCdLocalTransf

        rs.Close()

        wsqOcorre = 0
        wsqOcorre = VB6ArrayMethods.UBound6(matZ, 1)

        '** Calcula as Datas Finais da Matriz de Locais
        While wsqOcorre >= 1
            ' Each period ends the day before the newer period at index - 1 starts. matZ(1)
            ' normally gets no end because index 0 is empty, so the current local is stored with
            ' DtFim NULL.
            If VB6Methods.IsDate6(matZ(wsqOcorre - 1).campo1) Then
                '** Data Final
                matZ(wsqOcorre).campo2 = VB6VariantMethods.DateAdd6("d", -1, matZ(wsqOcorre - 1).campo1)
            End If
            wsqOcorre = wsqOcorre - 1
        End While

        '** Grava Tabela Historica Contratual 
        For wsqOcorre = 1 To VB6ArrayMethods.UBound6(matZ, 1)
            ' Only entries with start text are inserted.
            If matZ(wsqOcorre).campo1 <> "" Then
                sql = " INSERT INTO  " & parTabela
                sql = sql & "(CdMatricula"
                sql = sql & ",SqContrato"
                sql = sql & ",DtTransferencia"
                sql = sql & ",dtFim"
                sql = sql & ",TpTransferencia"
                sql = sql & ",cdMatriculaTransf"
                sql = sql & ",SqContratoTransf"
                sql = sql & ",CdEmpresaTransf"
                sql = sql & ",CdFilialTransf"
                sql = sql & ",CdLocalTransf"
                sql = sql & ",Tipo"
                sql = sql & ",inTransferencia"

                sql = sql & ",dtEntrada"
                sql = sql & ",dtSaida"
                sql = sql & ",cdClassificado"
                sql = sql & ") VALUES "

                sql = sql & "(" & parMatricula
                sql = sql & "," & parsqContrato
                '** DtTransferencia
                If VB6Methods.IsDate6(matZ(wsqOcorre).campo1) = False Then
                    sql = sql & ",NULL"
                Else
                    ' Start and end dates are written as #mm/dd/yyyy# literals.
                    sql = sql & ",#" & VB6Methods.Format6(matZ(wsqOcorre).campo1, "mm/dd/yyyy", 0, 0) & "#"
                End If

                '** DtFim
                If VB6Methods.IsDate6(matZ(wsqOcorre).campo2) = False Then
                    sql = sql & ",NULL"
                Else
                    sql = sql & ",#" & VB6Methods.Format6(matZ(wsqOcorre).campo2, "mm/dd/yyyy", 0, 0) & "#"
                End If

                '** TpTransferencia
                sql = sql & ",'L'"

                ' The transfer target is the employee's own matricula and contract, with company 0
                ' and branch 0. Each row is marked TpTransferencia 'L' and inTransferencia 'O'.
                sql = sql & "," & parMatricula
                sql = sql & "," & parsqContrato
                sql = sql & ",0" 'CdEmpresaTransf
                sql = sql & ",0" 'CdFilialTransf

                '** CdLocalTransf
                sql = sql & "," & Val(matZ(wsqOcorre).campo3)

                '** Tipo
                sql = sql & ",1"

                '** InTransferencia
                sql = sql & ",'O'"

                '** dtEntrada
                If VB6Methods.IsDate6(matZ(wsqOcorre).campo1) = False Then
                    sql = sql & ",NULL"
                Else
                    ' dtEntrada and dtSaida duplicate DtTransferencia and DtFim.
                    sql = sql & ",#" & VB6Methods.Format6(matZ(wsqOcorre).campo1, "mm/dd/yyyy", 0, 0) & "#"
                End If

                '** dtSaida
                If VB6Methods.IsDate6(matZ(wsqOcorre).campo2) = False Then
                    sql = sql & ",NULL"
                Else
                    sql = sql & ",#" & VB6Methods.Format6(matZ(wsqOcorre).campo2, "mm/dd/yyyy", 0, 0) & "#"
                End If

                'cdClassificado
                sql = sql & "," & 0

                ' Every row is written with Tipo 1 and cdClassificado 0.
                sql = sql & " )"

                ' A failed insert returns False immediately, with earlier periods already written.
                If Not supCreateRecordset(sql, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.dbUseClientBatchExecDirect, _
                                          glbPlataforma) Then
                    Exit Function
                End If
            End If
        Next wsqOcorre

        ' Reached only after every period was inserted.
        SubGeraHistLotSintetico = True

    End Function

End Module
