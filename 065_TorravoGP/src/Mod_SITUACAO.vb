' Builds text lines describing an employee's status within a date window, and declares value-type
' records for totals, absence reasons and pay items. VerificaSituacao resets the shared
' GlbSituacao array and, for one customised client, adds notice lines first. It then appends lines
' for the latest absence, vacation periods, dismissal or retirement, a default working line, and
' any loan to or from another body. Each query result is read from the shared glbSnapShot
' recordset, which is closed before the next query opens, so the steps must run in this order. The
' structures size their arrays in InitializeUDT, and Clone replaces the arrays in a copy with
' CloneArray6 results.
Imports System.Runtime.InteropServices
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Public Module modSITUACAO
    ''' <summary>
    ''' Status lines built by VerificaSituacao. Index 0 stays empty and entries start at 1, so a
    ''' UBound6 of 0 means no line was added.
    ''' </summary>
    Public GlbSituacao() As String
    ''' <summary>
    ''' Dismissal reason code from the last call that found a dismissal date. It is an Object, so
    ''' the comparison with 0 is late bound.
    ''' </summary>
    Public GlbRescisao As Object
    ''' <summary>
    ''' Matricula and contract go through Val, so non-numeric text becomes 0. If any recordset fails
    ''' to open, the sub exits early and keeps the lines already added.
    ''' </summary>
    Public Sub VerificaSituacao(ByVal PMatricula As String, ByVal PContrato As String, ByVal PDtDe As String, ByVal PDtAte As String)

        ' Shrinking to one empty slot drops the previous call's lines and sets the baseline that
        ' the "Trabalhando" check relies on.
        ReDim GlbSituacao(0)

        ' UCase on both sides makes the match case-insensitive. Lines added here count as status,
        ' so they suppress the "Trabalhando" default.
        If UCase(GlbClienteCustomizado) = UCase("Paulínia") Then
            VerificaSituacaoAlnozo(PMatricula, PContrato, PDtDe, PDtAte)
        End If

        ' Matches absences that start in the window, end in it, are still open and started by its
        ' end, or start before it and end after it. Dates are written as #mm/dd/yyyy# literals,
        ' month first, whatever the input format. Newest first, so the one row read below is the
        ' latest.
        glbSQL = "SELECT * FROM HistoricoAfastamento, MotivoAfastamento"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMatricula) & " And sqContrato = " & Val(PContrato) & ")"
        glbSQL = glbSQL & " and ((dtinicioafastamento between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " or (dtfimafastamento between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " or (dtfimafastamento is null and dtInicioAfastamento <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)) "
        glbSQL = glbSQL & " or (dtInicioAfastamento < #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and dtFimAfastamento > #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " and cdAfastamento = cdMotivoAfastamento"
        glbSQL = glbSQL & " order by dtInicioAfastamento DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

        ' Only the first, most recent absence is reported, as two lines.
        If Not glbSnapShot.EOF Then
            ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
            ' Format "00" pads the code to at least two digits, so code 5 gives "Afast.05 "
            ' followed by the description.
            GlbSituacao(UBound6(GlbSituacao, 1)) = "Afast." & Format6(glbSnapShot("cdAfastamento").Value, "00", 0, 0) & " " & glbSnapShot("dsAfastamento").Value
            ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
            ' When the end is not a date (an open absence), a space replaces " até ", so the line
            ' ends after the start date.
            GlbSituacao(UBound6(GlbSituacao, 1)) = "Período: " & glbSnapShot("dtInicioAfastamento").Value & If(IsDate6(glbSnapShot("dtFimAfastamento").Value), " até ", " ") & glbSnapShot("dtFimAfastamento").Value
            End If
        glbSnapShot.Close()

        ' An interruption date, when present, replaces the planned end in the output and in the
        ' end-date Between test. Periods with no granted days, or of type 'R', are excluded.
        glbSQL = "SELECT dtInicioConcessao, "
        glbSQL = glbSQL & " COALESCE(dtInterrupcao, DtFimConcessao) as DtFimConcessao "
        glbSQL = glbSQL & " FROM PeriodoConcessao "
        glbSQL = glbSQL & " WHERE (PeriodoConcessao.CdMatricula =" & Val(PMatricula)
        glbSQL = glbSQL & " AND PeriodoConcessao.SqContrato =" & Val(PContrato) & ")"
        glbSQL = glbSQL & " AND ((PeriodoConcessao.DtInicioConcessao "
        glbSQL = glbSQL & " Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & " OR (COALESCE(dtInterrupcao, DtFimConcessao) "
        glbSQL = glbSQL & " Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioConcessao <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " OR (PeriodoConcessao.DtFimConcessao >  #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioConcessao <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " AND PeriodoConcessao.nrDiasFeriasConcedidas > 0"
        glbSQL = glbSQL & " AND InTipoConcessao <> 'R'"
        glbSQL = glbSQL & " order by DtInicioConcessao DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

        ' Unlike absences, every matching vacation period is listed, newest first.
        Do While Not glbSnapShot.EOF
            ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
            GlbSituacao(UBound6(GlbSituacao, 1)) = "Férias: " & glbSnapShot("dtInicioConcessao").Value & "-" & glbSnapShot("dtFimConcessao").Value
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

        ' A dismissal date accepted by IsDate6 takes precedence; retirement status is checked only
        ' when there is none.
        glbParametro = BuscaInformacaoFuncionario(PMatricula, PContrato, "dtRescisao")
        If IsDate6(glbParametro) Then
            ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
            GlbSituacao(UBound6(GlbSituacao, 1)) = "Demitido em: " & glbParametro
            GlbRescisao = BuscaInformacaoFuncionario(PMatricula, PContrato, "cdDesligamento")
            ' A code of 0 or less adds no reason line. The description comes from glbDatabase, not
            ' the company database used by the other queries.
            If GlbRescisao > 0 Then
                glbSQL = " Select * from TipoDesligamento where cdDesligamento = " & GlbRescisao
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
                ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                GlbSituacao(UBound6(GlbSituacao, 1)) = GlbRescisao & " - " & glbSnapShot("DsDesligamento").Value

            End If

        Else
            glbParametro = BuscaInformacaoFuncionario(PMatricula, PContrato, "inSituacaoFuncional")
            ' Only "2" and "3" add a line; any other value adds nothing.
            Select Case glbParametro
                Case "2"
                    ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                    GlbSituacao(UBound6(GlbSituacao, 1)) = "Aposentado"
                Case "3"
                    ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                    GlbSituacao(UBound6(GlbSituacao, 1)) = "Pensionista"
            End Select
        End If

        ' Still at the empty baseline means no notice, absence, vacation, dismissal or retirement
        ' line was added, so the employee is shown as working.
        If UBound6(GlbSituacao, 1) = 0 Then
            ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
            GlbSituacao(UBound6(GlbSituacao, 1)) = "Trabalhando"
        End If

        ' Runs after the default check, so a loan line can follow "Trabalhando". Matches loans
        ' with absence code 0, or whose reason has inMovimentoCedencia = -1. There is no ORDER BY,
        ' so the database decides which of several rows comes first.
        glbSQL = "SELECT *  FROM HistoricoCedencia"
        glbSQL = glbSQL & " WHERE cdMatricula =" & Val(PMatricula)
        glbSQL = glbSQL & " AND sqContrato =" & Val(PContrato)
        glbSQL = glbSQL & " AND ((DtInicio"
        glbSQL = glbSQL & " Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & " OR ((DtFim"
        glbSQL = glbSQL & " Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & " AND DtInicio <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " OR (DtFim >  #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND DtInicio <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)))"
        glbSQL = glbSQL & " AND (cdAfastamento = 0"
        glbSQL = glbSQL & " or cdAfastamento in(Select cdAfastamento from MotivoAfastamento where inMovimentoCedencia = -1))"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
            ' incedido 0 means lent out ("Cedido"); any other value means received ("Recebido").
            If glbSnapShot("incedido").Value = 0 Then
                GlbSituacao(UBound6(GlbSituacao, 1)) = "Cedido de " & glbSnapShot("dtInicio").Value & " até " & glbSnapShot("dtFim").Value
            Else
                GlbSituacao(UBound6(GlbSituacao, 1)) = "Recebido de " & glbSnapShot("dtInicio").Value & " até " & glbSnapShot("dtFim").Value
            End If
        End If
        glbSnapShot.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Adds notice lines for event 3, occurrence 994, overlapping the window. It appends to
    ''' GlbSituacao, so the caller must size the array first, as VerificaSituacao does.
    ''' </summary>
    Public Sub VerificaSituacaoAlnozo(ByVal PMatricula As String, ByVal PContrato As String, ByVal PDtDe As String, ByVal PDtAte As String)
        glbSQL = "select * from EVENTOFUNCIONAL e"
        glbSQL = glbSQL & " join EventoOcorrencia o on o.cdOcorrencia = e.cdOcorrencia and o.cdEvento = 3 "
        glbSQL = glbSQL & " join FUNCIONARIO f on f.CdPessoa = e.cdPessoa "
        glbSQL = glbSQL & " where e.cdEvento = 3 "
        glbSQL = glbSQL & " and e.cdOcorrencia = 994 "
        glbSQL = glbSQL & " and f.cdMatricula = " & Val(PMatricula)
        glbSQL = glbSQL & " and f.sqContrato = " & Val(PContrato)
        glbSQL = glbSQL & " And ((dtEventoOcorrencia Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & " or ((dtFimOcorrencia Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & " And dtEventoOcorrencia <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "# Or (dtFimOcorrencia >  #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND dtEventoOcorrencia <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))) "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            ' Re-checks the first row's event and occurrence. Format "00" leaves 994 unchanged as
            ' "994".
            If glbSnapShot("cdEvento").Value = 3 And glbSnapShot("cdOcorrencia").Value = 994 Then
                ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                GlbSituacao(UBound6(GlbSituacao, 1)) = "Aviso:" & Format6(glbSnapShot("cdOcorrencia").Value, "00", 0, 0) & " - " & glbSnapShot("dsOcorrencia").Value
                ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                GlbSituacao(UBound6(GlbSituacao, 1)) = "Período: " & glbSnapShot("dtEventoOcorrencia").Value & " até " & glbSnapShot("dtFimOcorrencia").Value
            End If

        End If
        glbSnapShot.Close()
    End Sub
End Module

''' <summary>
''' Totals record with a lotação code, level, name and running values. Valor holds 19 doubles,
''' indexes 0 to 18, matching SizeConst.
''' </summary>
Public Structure GlbTotais
    Implements ICloneable
    Dim cdLotacao As String
    Dim Nivel As Short
    Dim nome As String
    Dim reglidos As Double
    Dim ValAnt As Double
    Dim ValAtu As Double
    Dim valor1 As Double
    Dim valor2 As Double
    Dim valor3 As Double
    Dim valor4 As Double
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=19, ArraySubType:=UnmanagedType.R8)> Dim Valor() As Double
    Dim qtde1 As Short

    ''' <summary>
    ''' VB structures cannot declare a parameterless constructor, so the ignored Boolean argument
    ''' gives callers a way to run InitializeUDT. A default instance has Valor as Nothing.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ReDim Valor(18)
    End Sub

    ''' <summary>
    ''' Assigning Me copies the fields, but the copy would still point at the same array, so Valor
    ''' is replaced by the CloneArray6 result.
    ''' </summary>
    Public Function Clone() As GlbTotais
        Dim c As GlbTotais = Me
        c.Valor = VB6Support.CloneArray6(Of Double)(Valor, False)
        Return c
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure

''' <summary>
''' Absence reason settings plus history intervals; the two flags marshal as VARIANT_BOOL. Nothing
''' here initialises Intervalo, so it stays Nothing until assigned.
''' </summary>
Public Structure typMotivoAfastamento_Refaz
    Implements ICloneable
    Dim cdAfastamento As Short
    Dim nrDiasReincidenciaAfast As Short
    <MarshalAs(UnmanagedType.VariantBool)> Dim inConsideraCIDAfastamento As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim inAuxilioDoencaINSS As Boolean
    Dim Intervalo() As typHistoricoAfastamentoIntervalo_Refaz

    Public Function Clone() As typMotivoAfastamento_Refaz
        Dim c As typMotivoAfastamento_Refaz = Me
        c.Intervalo = VB6Support.CloneArray6(Of typHistoricoAfastamentoIntervalo_Refaz)(Intervalo, False)
        Return c
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure

''' <summary>
''' Pay item record. vlComplemento is an 8-character fixed string, and both retification arrays hold
''' three doubles (indexes 0 to 2), but only vlRetificacao has a marshalling size.
''' </summary>
Public Structure typverbas
    Implements ICloneable
    Dim cdverba As Short
    Dim dsVerba As String
    Dim tpVerba As String
    Dim qtVerba As Double
    Dim vlVerba As Double
    Dim vlComplemento As VB6FixedString
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3, ArraySubType:=UnmanagedType.R8)> Dim vlRetificacao() As Double
    Dim inRetificacao As String
    Dim vlComplementoNr As Double
    Dim tpCalculo As Short
    Dim vlComplRetificacao() As Double

    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        vlComplemento = New VB6FixedString(8)
        ReDim vlRetificacao(2)
        ReDim vlComplRetificacao(2)
    End Sub

    ''' <summary>
    ''' The struct copy alone would leave the fixed string and both arrays shared, so each is
    ''' replaced by its Clone or CloneArray6 result.
    ''' </summary>
    Public Function Clone() As typverbas
        Dim c As typverbas = Me
        c.vlComplemento = vlComplemento.Clone()
        c.vlRetificacao = VB6Support.CloneArray6(Of Double)(vlRetificacao, False)
        c.vlComplRetificacao = VB6Support.CloneArray6(Of Double)(vlComplRetificacao, False)
        Return c
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure
