' Looks up how many day, night or excess hours an employee's work schedule gives a date, for
' payroll use. VerificaEscala first looks for a schedule assignment whose period covers the date,
' and falls back to the schedule set on the employee record. It decodes the schedule's packed day
' string into an array and picks the day by the date's place in the repeating cycle. When that day
' has no hours, it takes the first working day, then the next history record on or after the date,
' and finally walks back through the current schedule. All queries reuse the module-wide glbSQL
' string against the company ODBC database.
Option Strict Off
Option Explicit On


Imports GP.Extensoes.Extensoes
Imports GP.Extensoes
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.ErroGP
Imports SULibrary.modSUSQL
Imports SULibrary.modSUMENSSQL
Imports SULibrary
Imports SULibrary.modSULIB
Imports System.Linq
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6ArrayMethods
Imports GP.DAO
Imports GP.Dominio.Modelo

Imports GP.Dominio.Extensoes

Partial Public Module modFOLHA

    ''' <summary>
    ''' PTipo selects the field to return: "Dia", "Not", "Dia Excede" or "Not Excede". Any other
    ''' text leaves the result at its starting value. PData is a date given as a string.
    ''' </summary>
    Public Function VerificaEscala(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PTipo As String, ByVal PData As String) As Double

        Dim rs As DAORecordset

        ' The counters are declared As Object, so using them as array indices and loop bounds
        ' relies on Option Strict Off.
        Dim i As Object
        Dim j As Object
        Dim l As Object
        Dim VttEscala() As typEscala
        Dim VpiAchou As Short

        ' This module default is what the caller gets when the date is invalid, no schedule row is
        ' found, or the first query fails.
        VerificaEscala = modESCALA.glcHrsUnicoDiaEscala

        If IsDate6(PData) = False Then Exit Function

        ' The first choice is a schedule assignment whose dtInicio to dtFim period contains the
        ' date. The date goes into the SQL text as mm/dd/yyyy.
        glbSQL = "Select * from Escala, MovimentoEscala"
        glbSQL = glbSQL & " where (MovimentoEscala.CdMatricula=" & PMatricula
        glbSQL = glbSQL & " and MovimentoEscala.SqContrato=" & PContrato & ")"
        glbSQL = glbSQL & " and Escala.cdEscala = MovimentoEscala.cdEscala"
        glbSQL = glbSQL & " and '" & Format6(PData, "mm/dd/yyyy") & "' between MovimentoEscala.dtInicio"
        glbSQL = glbSQL & " and MovimentoEscala.dtFim"
        If supConsultaSQL(glbSQL, 512, glbDatabaseEmpresaODBC, rs) Then
            If rs.EOF Then
                ' With no dated assignment, the schedule linked on the employee record is used
                ' instead. If that also returns no row, the default is returned.
                rs.Close()
                ' Funcionario possui escala?
                glbSQL = "SELECT Escala.* "
                glbSQL = glbSQL & " FROM Escala, Funcionario"
                glbSQL = glbSQL & " WHERE Escala.CdEscala = Funcionario.CdEscalaTrabalho"
                glbSQL = glbSQL & " AND  (Funcionario.CdMatricula=" & PMatricula
                glbSQL = glbSQL & " AND   Funcionario.SqContrato=" & PContrato & ")"
                If supConsultaSQL(glbSQL, 512, glbDatabaseEmpresaODBC, rs) Then
                    If rs.EOF Then
                        rs.Close()
                        Exit Function
                    End If
                Else
                    rs.Close()
                    Exit Function
                End If
            End If
            ' The loop repeats only through Continue Do, when a history record replaces the
            ' current row. Every other path leaves through Exit Do.
            Do
                ' Carregar array vttEscala
                ReDim VttEscala(CInt(rs.Item("nrDias").Value))
                For i = 1 To rs.Item("nrDias").Value
                    VttEscala(i - 1).cdSituacao = Mid(rs.Item("dsConteudo").Value, (i * 33) - 32, 1)
                    VttEscala(i - 1).cdHorario = Format6(Mid(rs.Item("dsConteudo").Value, (i * 33) - 31, 4), "0")
                    VttEscala(i - 1).nrHorasDiurnas = Format6(Mid(rs.Item("dsConteudo").Value, (i * 33) - 27, 7), "0.0000")
                    VttEscala(i - 1).nrHorasNoturnas = Format6(Mid(rs.Item("dsConteudo").Value, (i * 33) - 20, 7), "0.0000")
                    VttEscala(i - 1).nrHorasDiurnasExcede = Format6(Mid(rs.Item("dsConteudo").Value, (i * 33) - 13, 7), "0.0000")
                    VttEscala(i - 1).nrhorasNoturnasExcede = Format6(Mid(rs.Item("dsConteudo").Value, (i * 33) - 6, 7), "0.0000")
                Next

                VpiAchou = rs.Item("nrDias").Value
                ' The cycle day is the date's serial number modulo the cycle length. With a serial
                ' of 45000 and nrDias = 7, l = 45000 Mod 7 = 4, so the fifth entry is used.
                l = CInt(DateToDouble6(DateSerial(Year(CDate(PData)), Month(CDate(PData)), Day(CDate(PData))))) Mod VpiAchou
                Select Case PTipo
                    Case "Dia"
                        VerificaEscala = VttEscala(l).nrHorasDiurnas
                    Case "Not"
                        VerificaEscala = VttEscala(l).nrHorasNoturnas
                    Case "Dia Excede"
                        VerificaEscala = VttEscala(l).nrHorasDiurnasExcede
                    Case "Not Excede"
                        VerificaEscala = VttEscala(l).nrhorasNoturnasExcede
                End Select

                ' A zero on the chosen day, such as a rest day, is replaced by the value of the
                ' first entry whose situation is "T", scanning from the start of the cycle.
                If VerificaEscala = 0 Then
                    ' Achar um dia útil
                    For j = 0 To UBound6(VttEscala, 1)
                        If VttEscala(j).cdSituacao = "T" Then
                            Select Case PTipo
                                Case "Dia"
                                    VerificaEscala = VttEscala(j).nrHorasDiurnas
                                Case "Not"
                                    VerificaEscala = VttEscala(j).nrHorasNoturnas
                                Case "Dia Excede"
                                    VerificaEscala = VttEscala(j).nrHorasDiurnasExcede
                                Case "Not Excede"
                                    VerificaEscala = VttEscala(j).nrhorasNoturnasExcede
                            End Select

                            Exit For
                        End If
                    Next
                End If

                ' A nonzero value is final. Otherwise the recordset is closed and the history
                ' table is searched.
                If VerificaEscala <> 0 Then
                    Exit Do
                End If

                rs.Close()

                ' Procura histórico
                glbSQL = "SELECT top 1 Escala_Historico.* "
                glbSQL = glbSQL & " FROM Escala_Historico, Funcionario"
                glbSQL = glbSQL & " WHERE Escala_Historico.CdEscala = Funcionario.CdEscalaTrabalho"
                glbSQL = glbSQL & " AND  (Funcionario.CdMatricula=" & PMatricula
                glbSQL = glbSQL & " AND   Funcionario.SqContrato=" & PContrato & ")"
                glbSQL = glbSQL & " and  dtHistorico >= '" & Format6(PData, "mm/dd/yyyy") & "'"
                glbSQL = glbSQL & "  order by dtHistorico  "
                If supConsultaSQL(glbSQL, 512, glbDatabaseEmpresaODBC, rs) Then
                    If rs.EOF Then
                        rs.Close()
                        ' Funcionario possui escala?
                        glbSQL = "SELECT Escala.* "
                        glbSQL = glbSQL & " FROM Escala, Funcionario"
                        glbSQL = glbSQL & " WHERE Escala.CdEscala = Funcionario.CdEscalaTrabalho"
                        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula=" & PMatricula
                        glbSQL = glbSQL & " AND   Funcionario.SqContrato=" & PContrato & ")"
                        If supConsultaSQL(glbSQL, 512, glbDatabaseEmpresaODBC, rs) Then
                            If rs.EOF = False Then
                                ReDim VttEscala(CInt(rs.Item("nrDias").Value))
                                For i = 1 To rs.Item("nrDias").Value
                                    VttEscala(i - 1).cdSituacao = Mid(rs.Item("dsConteudo").Value, (i * 33) - 32, 1)
                                    VttEscala(i - 1).cdHorario = Format6(Mid(rs.Item("dsConteudo").Value, (i * 33) - 31, 4), "0")
                                    VttEscala(i - 1).nrHorasDiurnas = Format6(Mid(rs.Item("dsConteudo").Value, (i * 33) - 27, 7), "0.0000")
                                    VttEscala(i - 1).nrHorasNoturnas = Format6(Mid(rs.Item("dsConteudo").Value, (i * 33) - 20, 7), "0.0000")
                                    VttEscala(i - 1).nrHorasDiurnasExcede = Format6(Mid(rs.Item("dsConteudo").Value, (i * 33) - 13, 7), "0.0000")
                                    VttEscala(i - 1).nrhorasNoturnasExcede = Format6(Mid(rs.Item("dsConteudo").Value, (i * 33) - 6, 7), "0.0000")
                                Next

                                VpiAchou = rs.Item("nrDias").Value
                                l = CInt(DateToDouble6(DateSerial(Year(CDate(PData)), Month(CDate(PData)), Day(CDate(PData))))) Mod VpiAchou
                                For i = l To 1 Step -1
                                    If VerificaEscala > 0 Then Exit For
                                    Select Case PTipo
                                        Case "Dia"
                                            VerificaEscala = VttEscala(i).nrHorasDiurnas
                                        Case "Not"
                                            VerificaEscala = VttEscala(i).nrHorasNoturnas
                                        Case "Dia Excede"
                                            VerificaEscala = VttEscala(i).nrHorasDiurnasExcede
                                        Case "Not Excede"
                                            VerificaEscala = VttEscala(i).nrhorasNoturnasExcede
                                    End Select
                                Next

                            End If
                        End If
                    Else
                        Continue Do
                    End If
                End If

                ' Reached after the no-history fallback, whether or not it found hours, and also
                ' when the history query fails. The recordset is then closed after the loop.
                Exit Do

            Loop
            rs.Close()
        End If

    End Function

End Module
