' Builds and runs Access-style SQL over PeriodoConcessao joined to FUNCIONARIO, to find, check and
' renumber the concessions that touch a given month for every contract of the same person (matched
' through cdPessoa). HierarquiaConcessaoFeriasMontaSql builds the query shared by
' HierarquiaConcessaoFeriasMostra, which lists later concessions that already have a financial
' record, and HierarquiaConcessaoFeriasMaior, which reads the highest inTemDoisPeriodos.
' HierarquiaConcessaoFeriasSequencializa rewrites inTemDoisPeriodos with a running counter.
' Separately, a procedure appends a UNION branch to the shared glbSQL text, and two private
' helpers find repeated cdVerba values in snpWork and record them in arrayMesmaVerbaNaCompetencia.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6ControlArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ObjectMethods
Imports VBLibrary.VBLibCompatibilityMethods
Imports VBLibrary
Imports VBLibrary.MsgBox
Imports Torravo.GP.Dominio.Core.Enumeracoes
Imports Torravo.GP.Dominio
Imports GP.Calculo
Imports GP.DAO
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.Tela


Partial Module modCALCULO

    ''' <summary>
    ''' Appends a UNION branch to glbSQL, so glbSQL must already hold a SELECT whose column list
    ''' matches PeriodoConcessao.* plus nrDiasSaldoSemRemuner and the two date aliases.
    ''' LocNomeTabelaValida must name a table with cdMatricula and sqContrato, because it is joined
    ''' on both.
    ''' </summary>
    Public Sub subIncluiOutrasProgramacoesFerias()
        glbSQL = glbSQL & " Union Select PeriodoConcessao.*, PeriodoAquisicao.nrDiasSaldoSemRemuner,PeriodoConcessao.dtInicioConcessao  as DtInicioAux, PeriodoConcessao.dtFimConcessao as DtFimAux  from PeriodoConcessao," & LocNomeTabelaValida & ",PeriodoAquisicao"
        glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
        glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
        glbSQL = glbSQL & " and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
        glbSQL = glbSQL & " and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo"
        ' Keeps only concessions that start on or after glcDataCalculo; the date goes in as an
        ' Access #mm/dd/yyyy# literal, so it is read the same way whatever the regional date
        ' format.
        glbSQL = glbSQL & " and dtInicioConcessao >= #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and (("
        ' Accepts rows whose dtPagamento or dtPgtoFolha falls in the same month and year as
        ' glcDataCalculo.
        glbSQL = glbSQL & " (month(dtPagamento) =" & Month(CDate(glcDataCalculo))
        glbSQL = glbSQL & " and year(dtPagamento) =" & Year(CDate(glcDataCalculo)) & ")"
        glbSQL = glbSQL & " or (month(dtPgtoFolha) =" & Month(CDate(glcDataCalculo))
        glbSQL = glbSQL & " and year(dtPgtoFolha) =" & Year(CDate(glcDataCalculo)) & ")"
        glbSQL = glbSQL & " )"
        ' In Access SQL, -1 is True, so each EXISTS looks for any concession of the same matricula
        ' and contract that has inTransitarIntegMesInicio set.
        glbSQL = glbSQL & " and (exists (Select cdMatricula from PeriodoConcessao PC "
        glbSQL = glbSQL & " where PC.cdMatricula = PeriodoConcessao.cdMatricula"
        glbSQL = glbSQL & " and PC.sqContrato = PeriodoConcessao.sqContrato"
        glbSQL = glbSQL & " and month(dtInicioConcessao) = " & Month(CDate(glcDataCalculo))
        glbSQL = glbSQL & " and year(dtInicioConcessao) = " & Year(CDate(glcDataCalculo))
        glbSQL = glbSQL & " and inTransitarIntegMesInicio = -1))"
        glbSQL = glbSQL & " or exists (Select cdMatricula from PeriodoConcessao PC "
        glbSQL = glbSQL & " where PC.cdMatricula = PeriodoConcessao.cdMatricula"
        glbSQL = glbSQL & " and PC.sqContrato = PeriodoConcessao.sqContrato"
        ' One day before glcDataCalculo moves into the previous month only when glcDataCalculo is
        ' the first of a month. On any other day this test checks the same month as the first
        ' EXISTS.
        glbSQL = glbSQL & " and month(dtInicioConcessao) = " & Month(DateAdd("d", -1, glcDataCalculo))
        glbSQL = glbSQL & " and year(dtInicioConcessao) = " & Year(DateAdd("d", -1, glcDataCalculo))
        glbSQL = glbSQL & " and inTransitarIntegMesInicio = -1)"
        glbSQL = glbSQL & " or exists (Select cdMatricula from PeriodoConcessao PC "
        glbSQL = glbSQL & " where PC.cdMatricula = PeriodoConcessao.cdMatricula"
        glbSQL = glbSQL & " and PC.sqContrato = PeriodoConcessao.sqContrato"
        ' One day after glcDataCalculo reaches the next month only on the last day of a month.
        ' This test also requires dtPgtoFolha in the calculation month.
        glbSQL = glbSQL & " and month(dtInicioConcessao) = " & Month(DateAdd("d", 1, glcDataCalculo))
        glbSQL = glbSQL & " and year(dtInicioConcessao) = " & Year(DateAdd("d", 1, glcDataCalculo))
        glbSQL = glbSQL & " and inTransitarIntegMesInicio = -1"
        glbSQL = glbSQL & " And Year(dtPgtoFolha) = " & Year(CDate(glcDataCalculo))
        glbSQL = glbSQL & " And Month(dtPgtoFolha) = " & Month(CDate(glcDataCalculo)) & ")"
        glbSQL = glbSQL & ")"
        ' Leaves out concessions that have an interruption date.
        glbSQL = glbSQL & " And  PeriodoConcessao.dtInterrupcao Is null"
    End Sub

    ''' <summary>
    ''' Adds one entry to the module-level arrayMesmaVerbaNaCompetencia, but only when verba is
    ''' among the codes returned by verificarVerbasDuplicadas. It stores the full value, the day
    ''' counts and the faixa taken from the verba's ficha entry.
    ''' </summary>
    Private Sub montarEstruturaVerbaNaMesmaCompetencia(verbasDuplicadas() As Integer, verba As Short, valorIntegral As Double, DiasProporcionalMovtoFixo As Integer, DiasIntegralMovtoFixo As Integer)

        If verbasDuplicadas.Contains(verba) Then

            Dim posicaoVetor As Short
            ' A slot 0 with cdVerba 0 counts as empty, so the first entry reuses index 0. After
            ' that, each call appends at Count. For example, with one entry stored, Count is 1, so
            ' the array is resized to 0..1 and the new entry goes to index 1.
            If arrayMesmaVerbaNaCompetencia(0).cdVerba <> 0 Then posicaoVetor = arrayMesmaVerbaNaCompetencia.Count

            ReDim Preserve arrayMesmaVerbaNaCompetencia(posicaoVetor)
            arrayMesmaVerbaNaCompetencia(posicaoVetor).valorIntegral = valorIntegral
            arrayMesmaVerbaNaCompetencia(posicaoVetor).cdVerba = verba
            ' verba is used directly as an index into arrayVerbaApontador, and its Apontador value
            ' then indexes arrayVerbaFicha, so both arrays must already be filled for this code.
            arrayMesmaVerbaNaCompetencia(posicaoVetor).faixa = arrayVerbaFicha(arrayVerbaApontador(verba).Apontador).vlAuxiliar
            arrayMesmaVerbaNaCompetencia(posicaoVetor).qtMensal = DiasProporcionalMovtoFixo
            arrayMesmaVerbaNaCompetencia(posicaoVetor).qtIntegral = DiasIntegralMovtoFixo
        End If
    End Sub

    ''' <summary>
    ''' Walks snpWork in its current order and returns every row whose cdVerba equals the previous
    ''' distinct code and for which TemFormula() is true. Only adjacent rows are compared, so
    ''' repeats are found only when equal codes are next to each other. For example, codes
    ''' 10,10,10,20 with formulas give {10,10}. When snpWork is at EOF, nothing is assigned and the
    ''' function returns Nothing.
    ''' </summary>
    Private Function verificarVerbasDuplicadas() As Integer()

        If Not snpWork.EOF Then

            Dim cont As Integer = 0
            Dim verbaRepetida() As Integer
            ' The array starts with one element holding 0, so when no repeat is found, the caller
            ' gets {0} rather than an empty array.
            ReDim verbaRepetida(cont)
            snpWork.MoveFirst()

            Dim verbaAnterior As Integer = snpWork("cdVerba").Value
            snpWork.MoveNext()

            Do While Not snpWork.EOF
                'Se a verba atual é a mesma da linha anterior e tem fórmula, então é duplicada
                If (verbaAnterior = snpWork("cdVerba").Value) And TemFormula() Then
                    ReDim Preserve verbaRepetida(cont)
                    verbaRepetida(cont) = snpWork("cdVerba").Value
                    cont = cont + 1
                Else
                    ' Updates the comparison code only when the row is not recorded. A matching
                    ' row without a formula reassigns the same value.
                    verbaAnterior = snpWork("cdVerba").Value
                End If

                snpWork.MoveNext()
            Loop

            ' Rewinds snpWork so the caller can read it again from the first row.
            snpWork.MoveFirst()
            Return verbaRepetida
        End If

    End Function


    ''' <summary>
    ''' Returns False for an invalid parData, a failed query or no matching concessions. Otherwise
    ''' it scans every concession from the shared query and lists those for which
    ''' ExisteFichaFinanceiraFerias returns non-zero.
    ''' </summary>
    Public Function HierarquiaConcessaoFeriasMostra(ByVal parMatricula As Long, ByVal parContrato As Short, ByVal parData As String, ByVal parnrPeriodo As Integer, ByVal parDataPagamento As String) As Boolean
        If IsDate6(parData) = False Then
            HierarquiaConcessaoFeriasMostra = False
            Exit Function
        End If

        Dim rs As VBLibrary.DAORecordset
        Dim textov As String
        Dim Existe As Integer


        If supConsultaSQL(HierarquiaConcessaoFeriasMontaSql(parMatricula, parContrato, parData, parDataPagamento), 0, glbDatabaseEmpresaODBC, rs) = False Then
            HierarquiaConcessaoFeriasMostra = False
            Exit Function
        Else
            If rs.EOF = True Then
                HierarquiaConcessaoFeriasMostra = False
                Exit Function
            End If


            HierarquiaConcessaoFeriasMostra = True
            Do While rs.EOF = False


                ' Existe is computed for every row, because it decides both the result and whether
                ' the row is added to the message.
                Existe = ExisteFichaFinanceiraFerias(rs("CdMatricula").Value, rs("SqContrato").Value, rs("SqHabilitacaoFicha").Value)

                ' Builds and compares keys in the form matricula/contrato/periodo. The result
                ' turns False only when the row for the caller's own period already has a non-zero
                ' Existe.
                If CStr(parMatricula) & "/" & CInt(parContrato) & "/" & parnrPeriodo = rs("cdMatricula").Value & "/" & rs("sqContrato").Value & "/" & rs("nrPeriodo").Value Then
                    If Existe <> 0 Then
                        HierarquiaConcessaoFeriasMostra = False
                    End If
                End If


                If Existe <> 0 Then
                    ' Each listed entry begins with vbCr, so each one appears on its own line
                    ' under the heading, shown as formatted matricula/contrato, start date and
                    ' (period).
                    textov = textov & vbCr
                    textov = textov & Format6(rs("cdMatricula").Value, "######-#") & "/" & rs("sqContrato").Value & " " & rs("DtInicioConcessao").Value & " (" & rs("nrPeriodo").Value & ")"
                End If
                rs.MoveNext()
            Loop

            If textov <> "" Then
                textov = "Existe concessão posterior:" & Mid6(textov, 1)
            Else
                HierarquiaConcessaoFeriasMostra = True
            End If


            ' The warning appears only when at least one entry was listed and the caller's own
            ' period is among those with a record.
            If textov <> "" And HierarquiaConcessaoFeriasMostra = False Then
                Call supSMsgBox(textov, vbExclamation)
            End If

        End If

    End Function

    ''' <summary>
    ''' Finds concessions of any contract of the same person that start or end in the month of
    ''' parData. It returns CONCAT of matricula, contract and SqHabilitacaoFicha, with no separator,
    ''' for the row with the highest inTemDoisPeriodos. It returns an empty string when the query
    ''' fails or finds no row.
    ''' </summary>
    Public Function HierarquiaConcessaoFeriasChave(ByVal parMatricula As Long, ByVal parContrato As Short, ByVal parData As String) As String


        Dim rs As VBLibrary.DAORecordset
        Dim pessoa As Long = BuscaInformacaoFuncionario(parMatricula, parContrato, "cdPessoa")
        Dim sql As String = ""

        sql = sql & " Select Top 1 CONCAT(P.CdMatricula, P.sqContrato, P.SqHabilitacaoFicha) as Chave"
        sql = sql & " From PERIODOCONCESSAO P, FUNCIONARIO F "
        sql = sql & " Where P.CdMatricula = F.cdMatricula"
        sql = sql & " And P.SqContrato =  F.SqContrato "
        sql = sql & " And F.CdPessoa = " & pessoa
        sql = sql & " And "
        sql = sql & " ("
        sql = sql & " (Format(P.DtInicioConcessao,'yyyyMM') = '" & Format6(parData, "yyyymm") & "'"
        sql = sql & " Or (Format(P.DtFimConcessao,'yyyyMM') = '" & Format6(parData, "yyyymm") & "'"
        sql = sql & " )))"
        sql = sql & " order by inTemDoisPeriodos desc"

        If supConsultaSQL(sql, 512, glbDatabaseEmpresaODBC, rs) = False Then
            HierarquiaConcessaoFeriasChave = ""
            Exit Function
        End If

        If rs.EOF = False Then
            HierarquiaConcessaoFeriasChave = rs("Chave").Value
        Else
            HierarquiaConcessaoFeriasChave = ""
        End If

    End Function
    ''' <summary>
    ''' Renumbers inTemDoisPeriodos for the person's concessions that touch the month of parData by
    ''' start, end, payment or payroll date. It uses one counter across the whole call, so numbers
    ''' keep climbing when rows from other months are included. Every exit, whether success, invalid
    ''' date or failed SQL, returns 0.
    ''' </summary>
    Public Function HierarquiaConcessaoFeriasSequencializa(parMatricula As Long, parContrato As Short, parData As String) As Short
        Dim sql As String = ""
        Dim rs As DAORecordset
        Dim pessoa As Long
        Dim DataIni As String
        Dim DataFim As String

        If Not IsDate6(parData) Then
            HierarquiaConcessaoFeriasSequencializa = 0
            Exit Function
        End If

        If Not IsDate6(parData) Then parData = glbDtRef

        pessoa = Val6(BuscaInformacaoFuncionario(parMatricula, parContrato, "cdPessoa"))
        ' DataIni is the first day of parData's month, and DataFim is one month later minus one
        ' day. For a parData in mid-March, these give March 1 and March 31.
        DataIni = Format6("01/" & Format6(parData, "mm/yyyy"), "dd/mm/yyyy")
        DataFim = DateAdd6("d", -1, DateAdd6("m", 1, DataIni))


        sql = "Select P.CdMatricula, P.sqContrato, P.inTemDoisPeriodos, P.NrPeriodo, P.SqHabilitacaoFicha" & ", DtInicioConcessao, DtFimConcessao, P.DTInicioPeriodo,  p.dtpagamento,  p.dtpgtofolha"
        sql = sql & " From PERIODOCONCESSAO P, FUNCIONARIO F "
        sql = sql & " Where P.CdMatricula = F.cdMatricula "
        sql = sql & " And P.SqContrato =  F.SqContrato "
        sql = sql & " And F.CdPessoa = " & pessoa
        sql = sql & " And "
        sql = sql & " ("
        sql = sql & "    (P.DtInicioConcessao Between #" & Format6(DataIni, "mm/dd/yyyy") & "# and #" & Format6(DataFim, "mm/dd/yyyy") & "#)"
        sql = sql & " Or (P.DtFimConcessao Between #" & Format6(DataIni, "mm/dd/yyyy") & "# and #" & Format6(DataFim, "mm/dd/yyyy") & "#)"
        sql = sql & " Or (P.dtPagamento Between #" & Format6(DataIni, "mm/dd/yyyy") & "# and #" & Format6(DataFim, "mm/dd/yyyy") & "#)"
        sql = sql & " Or (P.dtPgtoFolha Between #" & Format6(DataIni, "mm/dd/yyyy") & "# and #" & Format6(DataFim, "mm/dd/yyyy") & "#)"
        sql = sql & " )"
        sql = sql & " Order by inTemDoisPeriodos"

        If supConsultaSQL(sql, 0, glbDatabaseEmpresaODBC, rs) = False Then
            HierarquiaConcessaoFeriasSequencializa = 0
            Exit Function
        End If

        Dim nrHierarquia As Integer
        Dim sql1 As String
        Dim rs1 As DAORecordset
        Dim DataRef As String

        Do While rs.EOF = False

            ' The reference month is taken from dtpagamento, then dtpgtofolha, and falls back to
            ' parData when neither holds a date.
            If IsDate6(rs("dtpagamento").Value) Then
                DataRef = Format6(rs("dtpagamento").Value, "mm/yyyy")
            ElseIf IsDate6(rs("dtpgtofolha").Value) Then
                DataRef = Format6(rs("dtpgtofolha").Value, "mm/yyyy")
            Else
                DataRef = Format6(parData, "mm/yyyy")
            End If

            ' When the row's reference month is the target month, only that row gets the next
            ' number.
            If Format6(parData, "mm/yyyy") = Format6(DataRef, "mm/yyyy") Then
                nrHierarquia = nrHierarquia + 1
                ' The update is keyed on matricula, contract, dtInicioPeriodo and
                ' dtInicioConcessao, so each matching concession is renumbered individually.
                sql = " Update PERIODOCONCESSAO"
                sql = sql & " set inTemDoisPeriodos = " & nrHierarquia
                sql = sql & " where cdMatricula =" & rs("cdMatricula").Value
                sql = sql & " and SqContrato =" & rs("SqContrato").Value
                sql = sql & " and dtInicioPeriodo = #" & Format6(rs("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
                sql = sql & " and dtInicioConcessao = #" & Format6(rs("dtInicioConcessao").Value, "mm/dd/yyyy") & "#"


                If supExecutaSQL(sql, 0, glbDatabaseEmpresaODBC) = False Then
                    HierarquiaConcessaoFeriasSequencializa = 0
                    Exit Function
                End If
                rs.MoveNext()
            Else
                ' Otherwise, every concession of the person touching the reference month is
                ' fetched again and numbered in order, continuing the same counter.
                Dim DataIni1 As String = Format6("01/" & Format6(DataRef, "mm/yyyy"), "dd/mm/yyyy")
                Dim DataFim1 As String = DateAdd6("d", -1, DateAdd6("m", 1, DataIni1))

                sql1 = "Select P.CdMatricula, P.sqContrato, P.inTemDoisPeriodos, P.NrPeriodo, P.SqHabilitacaoFicha" & ", DtInicioConcessao, DtFimConcessao, P.DTInicioPeriodo,  p.dtpagamento,  p.dtpgtofolha"
                sql1 = sql1 & " From PERIODOCONCESSAO P, FUNCIONARIO F "
                sql1 = sql1 & " Where P.CdMatricula = F.cdMatricula "
                sql1 = sql1 & " And P.SqContrato =  F.SqContrato "
                sql1 = sql1 & " And F.CdPessoa = " & pessoa
                sql1 = sql1 & " And "
                sql1 = sql1 & " ("
                sql1 = sql1 & "    (P.DtInicioConcessao Between #" & Format6(DataIni1, "mm/dd/yyyy") & "# and #" & Format6(DataFim1, "mm/dd/yyyy") & "#)"
                sql1 = sql1 & " Or (P.DtFimConcessao Between #" & Format6(DataIni1, "mm/dd/yyyy") & "# and #" & Format6(DataFim1, "mm/dd/yyyy") & "#)"
                sql1 = sql1 & " Or (P.dtPagamento Between #" & Format6(DataIni1, "mm/dd/yyyy") & "# and #" & Format6(DataFim1, "mm/dd/yyyy") & "#)"
                sql1 = sql1 & " Or (P.dtPgtoFolha Between #" & Format6(DataIni1, "mm/dd/yyyy") & "# and #" & Format6(DataFim1, "mm/dd/yyyy") & "#)"
                sql1 = sql1 & " )"
                sql1 = sql1 & " Order by inTemDoisPeriodos"

                If supConsultaSQL(sql1, 0, glbDatabaseEmpresaODBC, rs1) = False Then
                    HierarquiaConcessaoFeriasSequencializa = 0
                    Exit Function
                End If

                Do While rs1.EOF = False
                    nrHierarquia = nrHierarquia + 1
                    sql1 = " Update PERIODOCONCESSAO"
                    sql1 = sql1 & " set inTemDoisPeriodos = " & nrHierarquia
                    sql1 = sql1 & " where cdMatricula =" & rs1("cdMatricula").Value
                    sql1 = sql1 & " and SqContrato =" & rs1("SqContrato").Value
                    sql1 = sql1 & " and dtInicioPeriodo = #" & Format6(rs1("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
                    sql1 = sql1 & " and dtInicioConcessao = #" & Format6(rs1("dtInicioConcessao").Value, "mm/dd/yyyy") & "#"

                    If supExecutaSQL(sql1, 0, glbDatabaseEmpresaODBC) = False Then
                        HierarquiaConcessaoFeriasSequencializa = 0
                        Exit Function
                    End If

                    rs1.MoveNext()
                Loop
                rs1.Close()

                rs.MoveNext()
            End If
        Loop
        rs.Close()
        HierarquiaConcessaoFeriasSequencializa = 0

    End Function

    ''' <summary>
    ''' Reads the first row of the shared query, which holds the highest inTemDoisPeriodos because
    ''' of the DESC ordering. It returns 0 for an invalid date, a failed query or no rows.
    ''' </summary>
    Public Function HierarquiaConcessaoFeriasMaior(ByVal parMatricula As Long, ByVal parContrato As Short, ByVal parData As String, ByVal parDataPagamento As String) As Short
        Dim rs As VBLibrary.DAORecordset
        If IsDate6(parData) = False Then
            HierarquiaConcessaoFeriasMaior = 0
            Exit Function
        End If

        If supConsultaSQL(HierarquiaConcessaoFeriasMontaSql(parMatricula, parContrato, parData, parDataPagamento), 0, glbDatabaseEmpresaODBC, rs) = False Then
            HierarquiaConcessaoFeriasMaior = 0
            Exit Function
        Else
            If rs.EOF = False Then
                HierarquiaConcessaoFeriasMaior = rs("inTemDoisPeriodos").Value
            Else
                HierarquiaConcessaoFeriasMaior = 0
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds the query for every contract of the person found through cdPessoa. The start and end
    ''' dates are matched against parData's month, while dtpagamento and dtpgtofolha are matched
    ''' against parDataPagamento's month, each running from the first to the last day.
    ''' </summary>
    Private Function HierarquiaConcessaoFeriasMontaSql(ByVal parMatricula As Long, ByVal parContrato As Short, ByVal parData As String, ByVal parDataPagamento As String) As String
        Dim sql As String = ""
        Dim pessoa As Long = BuscaInformacaoFuncionario(parMatricula, parContrato, "cdPessoa")
        Dim DataIni As String
        Dim DataFim As String
        Dim DataIniPag As String
        Dim DataFimPag As String


        If IsDate6(parData) = False Then
            parData = glbDtRef
        End If

        DataIni = Format6("01/" & Format6(parData, "mm/yyyy"), "dd/mm/yyyy")
        DataFim = DateAdd6("d", -1, DateAdd6("m", 1, DataIni))

        DataIniPag = Format6("01/" & Format6(parDataPagamento, "mm/yyyy"), "dd/mm/yyyy")
        DataFimPag = DateAdd6("d", -1, DateAdd6("m", 1, DataIniPag))

        sql = "Select P.CdMatricula, P.sqContrato, P.inTemDoisPeriodos, P.NrPeriodo, P.SqHabilitacaoFicha" & ", DtInicioConcessao, DtFimConcessao, DTInicioPeriodo"
        sql = sql & " From PERIODOCONCESSAO P, FUNCIONARIO F "
        sql = sql & " Where P.CdMatricula = F.cdMatricula "
        sql = sql & " And P.SqContrato =  F.SqContrato "
        sql = sql & " And F.CdPessoa = " & pessoa
        sql = sql & " And "
        sql = sql & " ("
        sql = sql & "        (P.DtInicioConcessao Between #" & Format6(DataIni, "mm/dd/yyyy") & "# and #" & Format6(DataFim, "mm/dd/yyyy") & "#)"
        sql = sql & "     Or (P.DtFimConcessao Between #" & Format6(DataIni, "mm/dd/yyyy") & "# and #" & Format6(DataFim, "mm/dd/yyyy") & "#)"
        sql = sql & "     Or ( P.dtpagamento Between #" & Format6(DataIniPag, "mm/dd/yyyy") & "# and #" & Format6(DataFimPag, "mm/dd/yyyy") & "#)"
        sql = sql & "     Or ( P.dtpgtofolha Between #" & Format6(DataIniPag, "mm/dd/yyyy") & "# and #" & Format6(DataFimPag, "mm/dd/yyyy") & "#)"
        sql = sql & " )"
        ' Sorting by inTemDoisPeriodos descending puts the highest number first, which
        ' HierarquiaConcessaoFeriasMaior reads. Matricula and contract break ties.
        sql = sql & " Order by P.inTemDoisPeriodos DESC, P.CdMatricula, P.SqContrato"

        Return sql

    End Function

End Module
