' Builds an RMIP export file for the selected employees. It first loads the verba-to-column
' mapping from RMIPVerbas into sixteen arrays, one per column code, and turns each array into an
' SQL "cdVerba in (...)" fragment. It then reads the salary-structure mask and the company name,
' and opens an output file whose extension depends on locTpcalculo. For each employee returned by
' SelecionaRMIPFuncionarios it writes record types 2, 3 and 4, then walks that employee's process
' verbas and writes a type 5 record for each one CalculaValor values above zero. The arrays,
' fragments and accumulators are not declared in this method, so they persist outside it, and they
' are all filled before any record procedure is called.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

Partial Friend Class frmRMIPGera
	Inherits Torravo.GP.frmBase
	
    ''' <summary>
    ''' No value is ever assigned to the function result, so it returns 0 on every path. Callers can
    ''' only tell the outcome from the file and the form state.
    ''' </summary>
    Private Function GeraArquivoRMIP() As Short
        ' These two are kept as Double only to build the "n de total" progress text further down.
        Dim locContagem As Double
        Dim locTotal As Double
        
        ' The caption is repainted at once because the rest of the method runs without returning
        ' to the message loop, except at the DoEvents6 calls.
        pnlAviso.Caption = "Aguarde... Gerando"
        
        pnlAviso.Refresh()

        ' Each array is reset to a single element at index 0. That element stays blank, so the
        ' Trim(campo1) <> "" checks below skip it and only rows read from RMIPVerbas reach the SQL
        ' lists.
        ReDim locVerbaSalario(0)
        ReDim locVerbaAdicTempoSer(0)
        ReDim locVerbaGrat(0)
        ReDim locVerbaOutrasVantagens(0)
        ReDim locVerba13Sal(0)
        ReDim locVerbaOutrasVantN(0)
        ReDim locVerbaOutrasVantE(0)
        ReDim locVerbaValAtrasados(0)
        ReDim locVerbaDescPrevid(0)
        ReDim locVerbaFaltas(0)
        ReDim locVerbaRedutor(0)
        ReDim locVerbaDevolRest(0)

        ' locVerbasProcesso is only reset here; nothing in this method fills it.
        ReDim locVerbasProcesso(0)

        ReDim locVerbasFerias(0)
        ReDim locVerbasEncargosINSS(0)
        ReDim locVerbasEncargosFGTS(0)
        ReDim locVerbasEncargosOutros(0)


        ' These flags record which recordsets were actually opened. The close logic at the end and
        ' under Cancelado checks them, so a recordset that was never opened is never closed.
        LoccdMatricula = 0
        locSelecionou = False
        locSelecionouVerba = False

        ' The query is sorted by column and then verba code, so each array receives its verbas in
        ' ascending code order.
        glbSQL = "SELECT * from RMIPVerbas order by cdColuna, cdVerba"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma)

        Do While Not glbSnapShot.EOF
            ' The column code picks the target array. A row whose cdcoluna is outside 1 to 16 is
            ' read and then ignored.
            Select Case glbSnapShot("cdcoluna").Value
                Case 1
                    ' Each case grows the array by one and fills the new last slot. For example,
                    ' starting from the reset array with upper bound 0, the first column-1 row
                    ' lands at index 1. In every entry, campo1 is the verba code, campo2 the
                    ' operation flag and campo3 the value flag.
                    ReDim Preserve locVerbaSalario(UBound6(locVerbaSalario, 1) + 1)
                    locVerbaSalario(UBound6(locVerbaSalario, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaSalario(UBound6(locVerbaSalario, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaSalario(UBound6(locVerbaSalario, 1)).campo3 = glbSnapShot("InValor").Value

                Case 2
                    ReDim Preserve locVerbaAdicTempoSer(UBound6(locVerbaAdicTempoSer, 1) + 1)
                    locVerbaAdicTempoSer(UBound6(locVerbaAdicTempoSer, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaAdicTempoSer(UBound6(locVerbaAdicTempoSer, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaAdicTempoSer(UBound6(locVerbaAdicTempoSer, 1)).campo3 = glbSnapShot("InValor").Value
                Case 3
                    ReDim Preserve locVerbaGrat(UBound6(locVerbaGrat, 1) + 1)
                    locVerbaGrat(UBound6(locVerbaGrat, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaGrat(UBound6(locVerbaGrat, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaGrat(UBound6(locVerbaGrat, 1)).campo3 = glbSnapShot("InValor").Value
                Case 4
                    ReDim Preserve locVerbaOutrasVantagens(UBound6(locVerbaOutrasVantagens, 1) + 1)
                    locVerbaOutrasVantagens(UBound6(locVerbaOutrasVantagens, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaOutrasVantagens(UBound6(locVerbaOutrasVantagens, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaOutrasVantagens(UBound6(locVerbaOutrasVantagens, 1)).campo3 = glbSnapShot("InValor").Value
                Case 5
                    ReDim Preserve locVerba13Sal(UBound6(locVerba13Sal, 1) + 1)
                    locVerba13Sal(UBound6(locVerba13Sal, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerba13Sal(UBound6(locVerba13Sal, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerba13Sal(UBound6(locVerba13Sal, 1)).campo3 = glbSnapShot("InValor").Value
                Case 6
                    ReDim Preserve locVerbaOutrasVantN(UBound6(locVerbaOutrasVantN, 1) + 1)
                    locVerbaOutrasVantN(UBound6(locVerbaOutrasVantN, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaOutrasVantN(UBound6(locVerbaOutrasVantN, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaOutrasVantN(UBound6(locVerbaOutrasVantN, 1)).campo3 = glbSnapShot("InValor").Value
                Case 7
                    ReDim Preserve locVerbaOutrasVantE(UBound6(locVerbaOutrasVantE, 1) + 1)
                    locVerbaOutrasVantE(UBound6(locVerbaOutrasVantE, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaOutrasVantE(UBound6(locVerbaOutrasVantE, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaOutrasVantE(UBound6(locVerbaOutrasVantE, 1)).campo3 = glbSnapShot("InValor").Value
                Case 8
                    ReDim Preserve locVerbaValAtrasados(UBound6(locVerbaValAtrasados, 1) + 1)
                    locVerbaValAtrasados(UBound6(locVerbaValAtrasados, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaValAtrasados(UBound6(locVerbaValAtrasados, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaValAtrasados(UBound6(locVerbaValAtrasados, 1)).campo3 = glbSnapShot("InValor").Value
                Case 9
                    ReDim Preserve locVerbaDescPrevid(UBound6(locVerbaDescPrevid, 1) + 1)
                    locVerbaDescPrevid(UBound6(locVerbaDescPrevid, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaDescPrevid(UBound6(locVerbaDescPrevid, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaDescPrevid(UBound6(locVerbaDescPrevid, 1)).campo3 = glbSnapShot("InValor").Value
                Case 10
                    ReDim Preserve locVerbaFaltas(UBound6(locVerbaFaltas, 1) + 1)
                    locVerbaFaltas(UBound6(locVerbaFaltas, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaFaltas(UBound6(locVerbaFaltas, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaFaltas(UBound6(locVerbaFaltas, 1)).campo3 = glbSnapShot("InValor").Value
                Case 11
                    ReDim Preserve locVerbaRedutor(UBound6(locVerbaRedutor, 1) + 1)
                    locVerbaRedutor(UBound6(locVerbaRedutor, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaRedutor(UBound6(locVerbaRedutor, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaRedutor(UBound6(locVerbaRedutor, 1)).campo3 = glbSnapShot("InValor").Value
                Case 12
                    ReDim Preserve locVerbaDevolRest(UBound6(locVerbaDevolRest, 1) + 1)
                    locVerbaDevolRest(UBound6(locVerbaDevolRest, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaDevolRest(UBound6(locVerbaDevolRest, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaDevolRest(UBound6(locVerbaDevolRest, 1)).campo3 = glbSnapShot("InValor").Value
                Case 13
                    ReDim Preserve locVerbasFerias(UBound6(locVerbasFerias, 1) + 1)
                    locVerbasFerias(UBound6(locVerbasFerias, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbasFerias(UBound6(locVerbasFerias, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbasFerias(UBound6(locVerbasFerias, 1)).campo3 = glbSnapShot("InValor").Value
                Case 14
                    ReDim Preserve locVerbasEncargosINSS(UBound6(locVerbasEncargosINSS, 1) + 1)
                    locVerbasEncargosINSS(UBound6(locVerbasEncargosINSS, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbasEncargosINSS(UBound6(locVerbasEncargosINSS, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbasEncargosINSS(UBound6(locVerbasEncargosINSS, 1)).campo3 = glbSnapShot("InValor").Value
                Case 15
                    ReDim Preserve locVerbasEncargosFGTS(UBound6(locVerbasEncargosFGTS, 1) + 1)
                    locVerbasEncargosFGTS(UBound6(locVerbasEncargosFGTS, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbasEncargosFGTS(UBound6(locVerbasEncargosFGTS, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbasEncargosFGTS(UBound6(locVerbasEncargosFGTS, 1)).campo3 = glbSnapShot("InValor").Value
                Case 16
                    ReDim Preserve locVerbasEncargosOutros(UBound6(locVerbasEncargosOutros, 1) + 1)
                    locVerbasEncargosOutros(UBound6(locVerbasEncargosOutros, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbasEncargosOutros(UBound6(locVerbasEncargosOutros, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbasEncargosOutros(UBound6(locVerbasEncargosOutros, 1)).campo3 = glbSnapShot("InValor").Value
            End Select

            glbSnapShot.MoveNext()
        Loop
        ' The mapping recordset is closed before glbSQL and the shared snapshot are reused for
        ' other queries.
        glbSnapShot.Close()

        ' The leading 0 keeps the IN list valid even when no verba is mapped. Each non-blank code
        ' is appended followed by a comma.
        locSqlSalario = " and cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaSalario, 1)
            If Trim(locVerbaSalario(x).campo1) <> "" Then
                locSqlSalario = locSqlSalario & locVerbaSalario(x).campo1 & ","
            End If
        Next
        ' This cuts the last character, which is the trailing comma. With codes 101 and 205 the
        ' result is " and cdVerba in ( 0,101,205)". With no codes, the comma after 0 is cut,
        ' giving " and cdVerba in ( 0)", which matches only a verba coded 0.
        locSqlSalario = Mid(locSqlSalario, 1, Len6(locSqlSalario) - 1)
        locSqlSalario = locSqlSalario & ")"

        ' This is the same build-and-trim pattern, and it repeats for each column up to holidays.
        ' Each of these fragments begins with AND, so it can be appended to an existing WHERE
        ' clause.
        locSqlSalAdicTempoServ = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaAdicTempoSer, 1)
            If Trim(locVerbaAdicTempoSer(x).campo1) <> "" Then
                locSqlSalAdicTempoServ = locSqlSalAdicTempoServ & locVerbaAdicTempoSer(x).campo1 & ","
            End If
        Next
        locSqlSalAdicTempoServ = Mid(locSqlSalAdicTempoServ, 1, Len6(locSqlSalAdicTempoServ) - 1)
        locSqlSalAdicTempoServ = locSqlSalAdicTempoServ & ")"

        locSqlGratificacao = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaGrat, 1)
            If Trim(locVerbaGrat(x).campo1) <> "" Then
                locSqlGratificacao = locSqlGratificacao & locVerbaGrat(x).campo1 & ","
            End If
        Next
        locSqlGratificacao = Mid(locSqlGratificacao, 1, Len6(locSqlGratificacao) - 1)
        locSqlGratificacao = locSqlGratificacao & ")"

        locSqlOutrasVantagens = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaOutrasVantagens, 1)
            If Trim(locVerbaOutrasVantagens(x).campo1) <> "" Then
                locSqlOutrasVantagens = locSqlOutrasVantagens & locVerbaOutrasVantagens(x).campo1 & ","
            End If
        Next
        locSqlOutrasVantagens = Mid(locSqlOutrasVantagens, 1, Len6(locSqlOutrasVantagens) - 1)
        locSqlOutrasVantagens = locSqlOutrasVantagens & ")"

        locSql13Salario = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerba13Sal, 1)
            If Trim(locVerba13Sal(x).campo1) <> "" Then
                locSql13Salario = locSql13Salario & locVerba13Sal(x).campo1 & ","
            End If
        Next
        locSql13Salario = Mid(locSql13Salario, 1, Len6(locSql13Salario) - 1)
        locSql13Salario = locSql13Salario & ")"

        locSqlOutrasVantNormais = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaOutrasVantN, 1)
            If Trim(locVerbaOutrasVantN(x).campo1) <> "" Then
                locSqlOutrasVantNormais = locSqlOutrasVantNormais & locVerbaOutrasVantN(x).campo1 & ","
            End If
        Next
        locSqlOutrasVantNormais = Mid(locSqlOutrasVantNormais, 1, Len6(locSqlOutrasVantNormais) - 1)
        locSqlOutrasVantNormais = locSqlOutrasVantNormais & ")"

        locSqlOutrasVantEventuais = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaOutrasVantE, 1)
            If Trim(locVerbaOutrasVantE(x).campo1) <> "" Then
                locSqlOutrasVantEventuais = locSqlOutrasVantEventuais & locVerbaOutrasVantE(x).campo1 & ","
            End If
        Next
        locSqlOutrasVantEventuais = Mid(locSqlOutrasVantEventuais, 1, Len6(locSqlOutrasVantEventuais) - 1)
        locSqlOutrasVantEventuais = locSqlOutrasVantEventuais & ")"

        locSqlAtrasados = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaValAtrasados, 1)
            If Trim(locVerbaValAtrasados(x).campo1) <> "" Then
                locSqlAtrasados = locSqlAtrasados & locVerbaValAtrasados(x).campo1 & ","
            End If
        Next
        locSqlAtrasados = Mid(locSqlAtrasados, 1, Len6(locSqlAtrasados) - 1)
        locSqlAtrasados = locSqlAtrasados & ")"

        locSqlDescPrevid = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaDescPrevid, 1)
            If Trim(locVerbaDescPrevid(x).campo1) <> "" Then
                locSqlDescPrevid = locSqlDescPrevid & locVerbaDescPrevid(x).campo1 & ","
            End If
        Next
        locSqlDescPrevid = Mid(locSqlDescPrevid, 1, Len6(locSqlDescPrevid) - 1)
        locSqlDescPrevid = locSqlDescPrevid & ")"

        locSqlFaltas = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaFaltas, 1)
            If Trim(locVerbaFaltas(x).campo1) <> "" Then
                locSqlFaltas = locSqlFaltas & locVerbaFaltas(x).campo1 & ","
            End If
        Next
        locSqlFaltas = Mid(locSqlFaltas, 1, Len6(locSqlFaltas) - 1)
        locSqlFaltas = locSqlFaltas & ")"

        locSqlRedutor = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaRedutor, 1)
            If Trim(locVerbaRedutor(x).campo1) <> "" Then
                locSqlRedutor = locSqlRedutor & locVerbaRedutor(x).campo1 & ","
            End If
        Next
        locSqlRedutor = Mid(locSqlRedutor, 1, Len6(locSqlRedutor) - 1)
        locSqlRedutor = locSqlRedutor & ")"

        locSqlDevRest = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaDevolRest, 1)
            If Trim(locVerbaDevolRest(x).campo1) <> "" Then
                locSqlDevRest = locSqlDevRest & locVerbaDevolRest(x).campo1 & ","
            End If
        Next
        locSqlDevRest = Mid(locSqlDevRest, 1, Len6(locSqlDevRest) - 1)
        locSqlDevRest = locSqlDevRest & ")"

        locSqlFerias = " AND cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbasFerias, 1)
            If Trim(locVerbasFerias(x).campo1) <> "" Then
                locSqlFerias = locSqlFerias & locVerbasFerias(x).campo1 & ","
            End If
        Next
        locSqlFerias = Mid(locSqlFerias, 1, Len6(locSqlFerias) - 1)
        locSqlFerias = locSqlFerias & ")"

        ' The three charge fragments (INSS, FGTS and others) have no leading AND. They form a bare
        ' condition rather than an addition to an existing clause.
        locSqlEncargosINSS = " cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbasEncargosINSS, 1)
            If Trim(locVerbasEncargosINSS(x).campo1) <> "" Then
                locSqlEncargosINSS = locSqlEncargosINSS & locVerbasEncargosINSS(x).campo1 & ","
            End If
        Next
        locSqlEncargosINSS = Mid(locSqlEncargosINSS, 1, Len6(locSqlEncargosINSS) - 1)
        locSqlEncargosINSS = locSqlEncargosINSS & ")"

        locSqlEncargosFGTS = " cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbasEncargosFGTS, 1)
            If Trim(locVerbasEncargosFGTS(x).campo1) <> "" Then
                locSqlEncargosFGTS = locSqlEncargosFGTS & locVerbasEncargosFGTS(x).campo1 & ","
            End If
        Next
        locSqlEncargosFGTS = Mid(locSqlEncargosFGTS, 1, Len6(locSqlEncargosFGTS) - 1)
        locSqlEncargosFGTS = locSqlEncargosFGTS & ")"

        locSqlEncargosOutros = " cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbasEncargosOutros, 1)
            If Trim(locVerbasEncargosOutros(x).campo1) <> "" Then
                locSqlEncargosOutros = locSqlEncargosOutros & locVerbasEncargosOutros(x).campo1 & ","
            End If
        Next
        locSqlEncargosOutros = Mid(locSqlEncargosOutros, 1, Len6(locSqlEncargosOutros) - 1)
        locSqlEncargosOutros = locSqlEncargosOutros & ")"

        ' pega a estrutura de salário cadastrada na tabela SalarioEstrutura
        glbSQL = "SELECT dsMascara "
        glbSQL = glbSQL & "FROM SalarioEstrutura "
        ' The structure code 3 is fixed in the query. If no row matches, locMascaraEstSal keeps
        ' whatever value it already had.
        glbSQL = glbSQL & "Where cdEstruturaSalarial = 3"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, snpWk)
        If Not snpWk.EOF Then
            locMascaraEstSal = snpWk("dsMascara").Value
        End If
        snpWk.Close()

        ' Pega o nome da Empresa para Gerar o Header
        glbSQL = "SELECT cdEmpresa, nmEmpresa,NaEmpresa FROM Empresa"
        ' Only the first company row is read, and naEmpresa is stored as the name for the header.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, snpWk)
        If Not snpWk.EOF Then
            locNmEmpresa = snpWk("naEmpresa").Value
        End If

        'Abre o arquivo
        ' Aberto com extensão ADC1A00 para 
        ' Aviso(RMIP) - Aumento Salarial 
        If locTpcalculo = 9 Then

            ' Aberto com extensão ADC1A00 para 
            ' Aviso10 - Aumento Salarial na Data Base 
            locNroArquivo = AbreArquivo(("ADC1A00"))
        Else

            ' Aberto com extensão ADC3A00 para 
            ' Aviso30 - Aumento Salarial em outra época 
            locNroArquivo = AbreArquivo("ADC3A00")
        End If

        ' When AbreArquivo returns -1, nothing is written and the method ends without touching the
        ' recordsets or the warning panel.
        If locNroArquivo <> -1 Then
            ' The counter is set to 1 for this run before the header or any detail record is
            ' generated.
            LocTotalReg = 1

            ' Yielding here lets pending UI events run. locCancela is checked right afterwards, so
            ' a cancel request raised during the yield is honoured before any employee is
            ' selected.
            DoEvents6()

            If Not locCancela Then

                ' This procedure leaves snpFuncionario open. Every employee-level step below reads
                ' from it.
                SelecionaRMIPFuncionarios()

                locContagem = 0

                ' The header is written only when at least one employee was selected. The trailer
                ' further down is written even when none were.
                If Not snpFuncionario.EOF Then
                    GravaHeader()
                End If

                ' RecordCount serves only as the denominator shown in the progress caption.
                locTotal = snpFuncionario.RecordCount

                Do While Not snpFuncionario.EOF

                    DoEvents6()

                    ' A cancel jumps straight to Cancelado. No trailer is written, and the file is
                    ' left with only the records produced so far.
                    If locCancela Then
                        GoTo Cancelado
                    End If

                    ' Setting this flag marks snpFuncionario as open, so the cleanup will close
                    ' it.
                    locSelecionou = True

                    ' All twelve value accumulators are zeroed for each employee, so that one
                    ' employee's amounts never carry into the next employee's records.
                    locvlSalario = 0
                    locVlAdicTempServ = 0
                    locVlGratificacao = 0
                    locVlOutrasVantags = 0
                    locVl13Salario = 0
                    locVlOutrasVantNormais = 0
                    locVlOutrasVantEventuais = 0
                    locVlAtrasados = 0
                    locVlDescPrevid = 0
                    locVlFaltas = 0
                    locVlRedutor = 0
                    locVlDevRest = 0

                    loccdFaixaSalarial = ""

                    ' Worked example of the caption: the 5th of 40 employees, registration 123 on
                    ' contract 1, is shown as "Gerando:  123/1  -  <name up to 30 chars>  -  5 de
                    ' 40".
                    locContagem = locContagem + 1

                    pnlAviso.Caption = "Gerando:  " & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("Sqcontrato").Value & "  -  " & Mid(CStr(snpFuncionario("nmFuncionario").Value), 1, 30) & "  -  " & CStr(locContagem) & " de " & CStr(locTotal)

                    pnlAviso.Refresh()

                    ' The three record procedures run in this fixed order for every employee
                    ' before that employee's process verbas are handled, so their records precede
                    ' any type 5 record for the same employee.
                    GeraRegistroTipo2() 'Monta o DadosFuncional RECORD 2 Grava no Arquivo Aberto
                    GeraRegistroTipo3() 'Monta o Remuneração RECORD 3 Grava no Arquivo Aberto
                    GeraRegistroTipo4() 'Monta o Remuneração Base de Cálculo RECORD 4 Grava no Arquivo Aberto

                    ' Passa os valores das verbas do processo
                    glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
                    ' The filter keys on both registration and contract number, so an employee
                    ' with several contracts gets each contract's verbas separately.
                    glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value
                    snpFilterFichaProc.Filter = glbSQL

                    ' snpVerba is replaced with a new snapshot for each employee.
                    snpVerba = snpFilterFichaProc.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    ' MoveFirst runs only when rows exist, because calling it on an empty snapshot
                    ' would fail.
                    If Not snpVerba.EOF Then
                        snpVerba.MoveFirst()
                    End If

                    Do While Not snpVerba.EOF

                        ' locVlProcesso is cleared before each call so that a verba CalculaValor
                        ' does not value cannot reuse the previous verba's amount.
                        locVlProcesso = 0
                        ' This flag marks snpVerba as opened, so the cleanup will close it.
                        locSelecionouVerba = True

                        DoEvents6()

                        If locCancela Then
                            GoTo Cancelado
                        End If

                        ' CalculaValor receives the fixed selector 14 plus the verba's operation,
                        ' value flag, category, monthly and full values, and retification flag.
                        ' The test on the next line reads the amount right after this call.
                        CalculaValor(14, snpVerba("inOperacao").Value, snpVerba("InValor").Value, snpVerba("TpCategoria").Value, snpVerba("vlMensal").Value, snpVerba("vlIntegral").Value, snpVerba("inRetificacao").Value)

                        ' Only a strictly positive amount produces a type 5 record. Zero and
                        ' negative results are skipped.
                        If locVlProcesso > 0 Then
                            GeraRegistroTipo5() 'Monta o Sálario Referência RECORD 5 Grava no Arquivo Aberto
                        End If
                        snpVerba.MoveNext()

                    Loop

                    snpFuncionario.MoveNext()

                Loop

                ' This final yield gives a cancel request made after the last employee one more
                ' chance to stop the trailer from being written.
                DoEvents6()

                If Not locCancela Then
                    ' On a finished run the trailer is written before the file is closed, so it is
                    ' always the last record in the file.
                    GravaTrailer() 'Grava o Trailer no Arquivo Aberto
                    ' Fecha os recordsets
                    If locSelecionou Then
                        snpFuncionario.Close()
                    End If
                    ' Only the snpVerba opened for the last employee that had verbas is closed
                    ' here.
                    If locSelecionouVerba Then
                        snpVerba.Close()
                    End If
                    ' snpFilterFicha is closed without a flag check on both the success path and
                    ' the cancel path.
                    snpFilterFicha.Close()
                    ' Fecha o Arquivo Aberto.
                    FileClose6(locNroArquivo)
                    ' The early exit keeps a finished run out of the Cancelado block below. As a
                    ' result, on success the warning panel and the cancel button stay visible.
                    Exit Function
                End If
            End If

' Control reaches this point through either GoTo, or by falling through when locCancela was
' already set at the check before the employee selection or at the check after the loop.
Cancelado:
            DoEvents6()
            ' Fecha o Arquivo Aberto.
            FileClose6(locNroArquivo)
            ' Tirar o Aviso de Processamento da Tela e Fechar os ShapShot
            pnlAviso.Visible = False
            ' The panel and the cancel button are hidden only on the cancel path.
            cmdCancelaProcesso.Visible = False
            ' Fecha os recordsets
            If locSelecionou Then
                snpFuncionario.Close()
            End If
            If locSelecionouVerba Then
                snpVerba.Close()
            End If
            ' On the cancel path the file has already been closed above without a trailer.
            snpFilterFicha.Close()
        End If
    End Function
End Class
