' Saves and reads the monthly installment rows of one service-time history entry in
' HIST_TEMPO_SERVICO_PARCELA. A caller first sets the five write-only key properties, then calls
' Grava or Consulta with a clsContainer. Both methods build their WHERE clause from the same key,
' and both return False when the matricula is not an integer. Grava replaces the rows for the key
' by deleting them and inserting one row per container record, while Consulta loads them in
' competence-date order.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports System

Friend Class clsMovimentoParcelasPecunia

    'ARMAZENA OS CAMPOS DA CLASSE HIST_TEMPO_SERVICO_PARCELA
    Private LoccdMatricula As String
    Private locSqcontrato As Short
    Private LocFaixaTempo As Short
    Private locPeriodo As String
    Private locConcessao As String


    ''' <summary>
    ''' Strings start empty, so a matricula that was never assigned fails the integer check and
    ''' nothing is sent to the database. The Short fields keep their default of zero.
    ''' </summary>
    Sub New()

        LoccdMatricula = ""
        locPeriodo = ""
        locConcessao = ""

    End Sub

    Public WriteOnly Property CdMatricula() As String
        Set(ByVal Value As String)
            LoccdMatricula = Value
        End Set
    End Property

    Public WriteOnly Property SqContrato() As Short
        Set(ByVal Value As Short)
            locSqcontrato = Value
        End Set
    End Property

    Public WriteOnly Property FaixaTempo() As Short
        Set(ByVal Value As Short)
            LocFaixaTempo = Value
        End Set
    End Property

    Public WriteOnly Property Periodo() As String
        Set(ByVal Value As String)
            locPeriodo = Value
        End Set
    End Property

    Public WriteOnly Property Concessao() As String
        Set(ByVal Value As String)
            locConcessao = Value
        End Set
    End Property

    ''' <summary>
    ''' Parses the stored matricula as an integer in invariant culture, allowing surrounding spaces
    ''' and a sign, and returns the canonical text used in the SQL; for example " 0123" yields
    ''' "123". Empty text, non-numeric text or a value beyond Long range returns False and leaves
    ''' parTexto as it was passed.
    ''' </summary>
    Private Function MatriculaNumerica(ByRef parTexto As String) As Boolean
        Dim locNumero As Long
        If Long.TryParse(LoccdMatricula, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, locNumero) Then
            parTexto = locNumero.ToString(Globalization.CultureInfo.InvariantCulture)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Deletes every installment for the current key and re-inserts them from parDados, so the
    ''' table ends up matching the container. The loop starts at the container's current position,
    ''' not at its first record. Rows with an empty DT_COMPETENCIA are skipped. The first failing
    ''' insert returns False, and statements that already ran stay applied.
    ''' </summary>
    Function Grava(ByVal parDados As clsContainer) As Boolean

        Dim locMatricula As String = ""
        If Not MatriculaNumerica(locMatricula) Then Exit Function

        'EXCLUI A PARCELA
        locSQL = "Delete FROM HIST_TEMPO_SERVICO_PARCELA"
        locSQL = locSQL & " WHERE CD_MATRICULA = " & locMatricula
        locSQL = locSQL & " AND SQ_CONTRATO = " & locSqcontrato
        locSQL = locSQL & " AND CD_FAIXA = " & LocFaixaTempo
        locSQL = locSQL & " AND DT_INICIO_PERIODO = #" & VB6Methods.Format6(locPeriodo, "mm/dd/yyyy") & "#"
        locSQL = locSQL & " AND DT_INICIO_CONCESSAO = #" & VB6Methods.Format6(locConcessao, "mm/dd/yyyy") & "#"

        '                             Método Recordset  Conexão ODBC
        If supCreateRecordset(locSQL, , , glbDatabaseEmpresaODBC) = 0 Then

            While Not parDados.EOF

                If parDados.Fields("DT_COMPETENCIA").Value <> "" Then
                    locSQL = "INSERT INTO HIST_TEMPO_SERVICO_PARCELA VALUES ( "
                    locSQL = locSQL & locMatricula
                    locSQL = locSQL & "," & locSqcontrato
                    locSQL = locSQL & "," & LocFaixaTempo
                    locSQL = locSQL & ", #" & VB6Methods.Format6(locPeriodo, "mm/dd/yyyy") & "#"
                    locSQL = locSQL & ", #" & VB6Methods.Format6(locConcessao, "mm/dd/yyyy") & "#"

                    ' A ten-character value is taken as a full date. Any other value is read as
                    ' month and year: a numeric 32020 becomes 03/2020 through the 00/0000 mask,
                    ' then 01/03/2020 once day 1 is prepended, before being written as a date
                    ' literal.
                    If VB6Methods.Len6(parDados.Fields("DT_COMPETENCIA").Value) = 10 Then
                        locSQL = locSQL & ", #" & VB6Methods.Format6(parDados.Fields("DT_COMPETENCIA").Value, "MM/DD/YYYY") & "#"
                    Else
                        locSQL = locSQL & ", #" & VB6Methods.Format6("01/" & VB6Methods.Format6(parDados.Fields("DT_COMPETENCIA").Value, "00/0000"), "MM/DD/YYYY") & "#"
                    End If

                    ' Money and hour values are converted by supConverteNumeroFormatoAmericano and
                    ' quoted, while the day count goes in unquoted as an integer.
                    locSQL = locSQL & ", '" & supConverteNumeroFormatoAmericano(parDados.Fields("VL_MENSAL").Value) & "'"
                    locSQL = locSQL & ", '" & supConverteNumeroFormatoAmericano(parDados.Fields("NR_HORAS").Value) & "'"
                    locSQL = locSQL & "," & parDados.Fields("NR_DIAS_ABONO").AsInteger
                    locSQL = locSQL & ",'" & supConverteNumeroFormatoAmericano(parDados.Fields("VL_MONTANTE").Value) & "'"
                    locSQL = locSQL & ",'" & supConverteNumeroFormatoAmericano(parDados.Fields("VL_SALDO").Value) & "'"
                    locSQL = locSQL & ",'" & supConverteNumeroFormatoAmericano(parDados.Fields("VL_PARCELA").Value) & "'"
                    ' Single quotes are doubled so that a status containing an apostrophe stays
                    ' inside its literal.
                    locSQL = locSQL & ",'" & Replace(parDados.Fields("IN_SITUACAO").AsString, "'", "''") & "'"
                    locSQL = locSQL & ")"

                    '                             Método Recordset   Conexão ODBC
                    If supCreateRecordset(locSQL, , , glbDatabaseEmpresaODBC) <> 0 Then Exit Function
                End If

                parDados.MoveNext()

            End While
            'MANDA GRAVAR AS PARCELAS
            Grava = True

        End If
    End Function

    ''' <summary>
    ''' Rewinds parDados, then reloads it with the rows for the current key ordered by
    ''' DT_COMPETENCIA. Returns True only when LoadFromSQL succeeds.
    ''' </summary>
    Function Consulta(ByVal parDados As clsContainer) As Boolean

        Dim locSQL As String

        locSQL = "SELECT * FROM HIST_TEMPO_SERVICO_PARCELA "

        parDados.MoveFirst()

        Dim locMatricula As String = ""
        If Not MatriculaNumerica(locMatricula) Then Exit Function

        locSQL = locSQL & " WHERE CD_MATRICULA = " & locMatricula
        locSQL = locSQL & " AND SQ_CONTRATO = " & locSqcontrato
        locSQL = locSQL & " AND CD_FAIXA = " & LocFaixaTempo
        locSQL = locSQL & " AND DT_INICIO_PERIODO = #" & VB6Methods.Format6(locPeriodo, "mm/dd/yyyy") & "#"
        locSQL = locSQL & " AND DT_INICIO_CONCESSAO = #" & VB6Methods.Format6(locConcessao, "mm/dd/yyyy") & "#"
        locSQL = locSQL & " ORDER BY DT_COMPETENCIA"

        If parDados.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC) Then Consulta = True

    End Function

End Class
