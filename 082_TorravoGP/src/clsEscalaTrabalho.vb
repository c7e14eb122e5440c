' Loads a work schedule from the ESCALA table and splits its packed content string into one object
' per day, each holding the day's status, a timetable number and four hour amounts. LoadByCdEscala
' reads the row and hands the content and day count to Parse, which fills arrEscalas.
' GetQuantidadeDias, GetItemByIndex and IsEscalaZerada then read that array. The array keeps one
' empty slot at its top: the constructor creates it, and Parse fills it and then grows the array
' by one. Filled entries are therefore indices 0 to UBound - 1.
#Region "Carrega definicoes globais"

Imports Torravo.GP.GPAPI
Imports SULibrary.modSUFILE
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUVB
Imports VBLibrary.Constantes
Imports VBLibrary.Variantes.TipoUDT
Imports VBLibrary.VB
Imports VBLibrary.VB6


#End Region

Friend Class clsEscalaTrabalho
    '--<DATA-ANCHOR id="VARIAVEIS">-->

    ' <id value="SubItem.Variavel"/>
    Dim arrEscalas() As clsEscalaTrabalho

    ' <id value="SubItem.Variavel"/>
    Public CodigoEscala As Short = 0

    ' <id value="SubItem.Variavel"/>
    Public NomeEscala As String = ""

    ' <id value="SubItem.Variavel"/>
    Public Situacao As String = ""

    ' <id value="SubItem.Variavel"/>
    Public Horario As Short = 0

    ' <id value="SubItem.Variavel"/>
    Public HorasDiurnas As Double = 0

    ' <id value="SubItem.Variavel"/>
    Public HorasNoturnas As Double = 0

    ' <id value="SubItem.Variavel"/>
    Public HorasDiurnasExcede As Double = 0

    ' <id value="SubItem.Variavel"/>
    Public HorasNoturnasExcede As Double = 0

    ' <id value="SubItem.Variavel"/>
    Public TipoJornada As Integer

    ' <id value="SubItem.Funcao">
    Function GetQuantidadeDias() As Short
        ' Returns the index of the last filled day, one less than the number of days parsed,
        ' because the top slot is the empty one; e.g. three parsed days give UBound 3 and a result
        ' of 2.
        Return (UBound(arrEscalas) - 1)
    End Function

    ' <id value="SubItem.Funcao">
    Function GetItemByIndex(idx As Short) As clsEscalaTrabalho
        ' idx is expected in 0 to GetQuantidadeDias; the top index holds Nothing until Parse fills
        ' it.
        Return arrEscalas(idx)
    End Function

    ' <id value="SubItem.Funcao">
    Public Sub Parse(dsConteudo As String, NrDias As Short)


        'Loop Para Quebrar a Escala de Dias S1259906900305S010000000000000000000012100000200700000120004300000000000000000000000630000000000011300000010000004200400001500000000120000000000000900000070000000000000000000008410000001500000870000000000000000000000000000000000000000000000000001318350000156402500000000000000000000000
        Dim i As Short
        Dim CalculoHoras As Double
        ' Each day occupies a fixed 33-character block: 1 status letter, 4 characters of
        ' timetable, then four 7-character hour fields. Day i starts at (i*33)-32, so day 2 starts
        ' at 34, with timetable 35-38, daytime hours 39-45, night hours 46-52, daytime excess
        ' 53-59 and night excess 60-66.
        For i = 1 To NrDias

            ' Mid returns an empty string when the start lies past the end of dsConteudo, so days
            ' beyond the content length are skipped and an NrDias larger than the content yields
            ' fewer entries.
            If Mid(dsConteudo, (i * 33) - 32, 33) <> "" Then

                ' The new day goes into the empty top slot; the array is grown only after all its
                ' fields are set.
                arrEscalas(UBound(arrEscalas)) = New clsEscalaTrabalho

                ' An unrecognised status letter leaves Situacao empty.
                Select Case Mid(dsConteudo, (i * 33) - 32, 1)
                    Case "T"
                        arrEscalas(UBound(arrEscalas)).Situacao = "Trabalhado"
                    Case "R"
                        arrEscalas(UBound(arrEscalas)).Situacao = "Repouso"
                    Case "C"
                        arrEscalas(UBound(arrEscalas)).Situacao = "Compensado"
                    Case "N"
                        arrEscalas(UBound(arrEscalas)).Situacao = "Não Trabalhado"
                    Case Else
                        arrEscalas(UBound(arrEscalas)).Situacao = ""
                End Select


                CalculoHoras = 0

                CalculoHoras = CDbl(Mid(dsConteudo, (i * 33) - 31, 4))

                ' A positive timetable value below 1 is raised to 1; otherwise the text is read
                ' again with Val and converted to Short.
                If (CalculoHoras > 0) And (CalculoHoras < 1) Then
                    arrEscalas(UBound(arrEscalas)).Horario = 1
                Else
                    arrEscalas(UBound(arrEscalas)).Horario = CShort(Val(Mid(dsConteudo, (i * 33) - 31, 4)))
                End If

                CalculoHoras = 0

                CalculoHoras = CDbl(Mid(dsConteudo, (i * 33) - 27, 7))

                ' Same rule for each hour field: a value strictly between 0 and 1 becomes 1,
                ' anything else is stored as Val parses it.
                If (CalculoHoras > 0) And (CalculoHoras < 1) Then
                    arrEscalas(UBound(arrEscalas)).HorasDiurnas = 1
                Else
                    arrEscalas(UBound(arrEscalas)).HorasDiurnas = Val(Mid(dsConteudo, (i * 33) - 27, 7))
                End If

                CalculoHoras = 0

                CalculoHoras = CDbl(Mid(dsConteudo, (i * 33) - 20, 7))

                If (CalculoHoras > 0) And (CalculoHoras < 1) Then
                    arrEscalas(UBound(arrEscalas)).HorasNoturnas = 1
                Else
                    arrEscalas(UBound(arrEscalas)).HorasNoturnas = Val(Mid(dsConteudo, (i * 33) - 20, 7))
                End If

                CalculoHoras = 0

                CalculoHoras = CDbl(Mid(dsConteudo, (i * 33) - 13, 7))

                If (CalculoHoras > 0) And (CalculoHoras < 1) Then
                    arrEscalas(UBound(arrEscalas)).HorasDiurnasExcede = 1
                Else
                    arrEscalas(UBound(arrEscalas)).HorasDiurnasExcede = Val(Mid(dsConteudo, (i * 33) - 13, 7))
                End If

                CalculoHoras = 0

                CalculoHoras = CDbl(Mid(dsConteudo, (i * 33) - 6, 7))

                If (CalculoHoras > 0) And (CalculoHoras < 1) Then
                    arrEscalas(UBound(arrEscalas)).HorasNoturnasExcede = 1
                Else
                    arrEscalas(UBound(arrEscalas)).HorasNoturnasExcede = Val(Mid(dsConteudo, (i * 33) - 6, 7))
                End If

                ' Grows the array by one so a fresh empty top slot is ready for the next day,
                ' keeping filled entries below UBound.
                ReDim Preserve arrEscalas(0 To UBound(arrEscalas) + 1)

            End If

        Next i


    End Sub

    ' <id value="SubItem.Sub">
    Public Sub LoadByCdEscala(cdEscala As Short)

        ' The query embeds cdEscala directly; being a Short it only contributes digits. COALESCE
        ' turns a null CdTpRegJor into 0 for TipoJornada. The block runs only when the call's
        ' negated result equals 0, i.e. when it returns True (-1).
        Dim snpESCALA As VBLibrary.DAORecordset

        '.. Carrega ESCALA
        If (Not supCreateRecordset("SELECT NrDias,DsConteudo,DsEscala,COALESCE(CdTpRegJor,0) CdTpRegJor FROM ESCALA WHERE CdEscala = " & cdEscala, 0, Nothing, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpESCALA)) = 0 Then


            ' Only the first matching row is used; with no row the object keeps its defaults and
            ' has no days.
            If (Not snpESCALA.EOF) Then

                CodigoEscala = cdEscala
                NomeEscala = snpESCALA("DsEscala").Value
                TipoJornada = snpESCALA("cdTpRegJor").Value

                ' Parse writes at the current top slot, so these days are appended after any
                ' already stored.
                Parse(snpESCALA("dsConteudo").Value, snpESCALA("NrDias").Value)

            End If

        End If


    End Sub

    ' <id value="SubItem.CtorClass">
    Private Sub Class_Initialize_VB6()
        ' Creates the single empty slot that Parse fills first.
        ReDim arrEscalas(0)
    End Sub

    Public Function IsEscalaZerada() As Boolean
        Dim ret As Boolean = True
        ' Scans filled entries only and returns True when none has positive daytime or night
        ' hours, so a schedule with no days, or with only excess hours, counts as zero.
        For i As Short = 0 To UBound(arrEscalas) - 1
            If arrEscalas(i).HorasDiurnas > 0 Or arrEscalas(i).HorasNoturnas > 0 Then
                ret = False
                Exit For
            End If
        Next

        Return ret
    End Function


    Public Sub New()
        ' Must run before Parse so arrEscalas is dimensioned.
        Class_Initialize_VB6()
    End Sub

End Class
