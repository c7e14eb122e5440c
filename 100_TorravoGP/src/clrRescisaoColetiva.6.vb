' Counts how many days in a period fall on a given situation code of a rotating work schedule,
' then takes off the filial's holidays that land on that code. FunApuraNrDias reads the schedule's
' packed day layout into an array and maps each calendar day to a slot by taking its date serial
' modulo the cycle length. It tallies the matching slots, then subtracts the matching holidays.
' The shared glbSQL field is overwritten by each query.
Imports VB = Microsoft.VisualBasic
Imports GP.DAO
Imports GP.Comum.CriptoGP
Imports GP.Comum.Constantes
Imports GP.Dominio.Constantes
Imports GPFE
Imports GP.Comum.Enumeradores.Enumeradores
Imports GP.Dominio.Enumeradores
Imports GP.Dominio.Enumeradores.Enumeradores
Imports GP.Comum
Imports GP.Comum.CadastroGPPonto.Constantes
Imports GP.Dominio
Imports GP.DAO.CadastroGP
Imports GP.Dominio.Classes
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support

Partial Public Class clrRescisaoColetiva
    Inherits SULibrary.SUControlador

#Region "Declaracoes/Metodos"

    ''' <summary>
    ''' Returns 0 when either query fails; otherwise returns the count of days on PTipo minus the
    ''' holidays on PTipo, as a Short.
    ''' </summary>
    Private Function FunApuraNrDias(ByVal PMatricula, ByVal psqContrato, ByVal PEscala, _
                                    ByVal PTipo, ByVal PFilial, ByVal PDtInicio, ByVal PdtFim) As Short

        Dim RsEscala As DAORecordset
        Dim rsFeriado As DAORecordset

        Dim intdia As Short
        Dim Escala() As typEscala
        Dim dia As Object
        Dim count As Object


        Dim Total As Short = 0

        FunApuraNrDias = 0 ' Siga Tabela

        glbSQL = "Select * from Escala where CdEscala = " & Val(PEscala)

        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma, RsEscala) Then

            If Not RsEscala.EOF Then

                ' The array gets one more element than the cycle has days, and only indices 0 to
                ' NrDias-1 are filled.
                ReDim Escala(RsEscala("NrDias").Value)

                For count = 1 To RsEscala("NrDias").Value

                    ' Each cycle day takes 33 characters of dsConteudo: 1 for the situation, 4 for
                    ' the schedule code and four 7-character hour fields. For count 2 the
                    ' situation is at position 34 and the last field ends at position 66.
                    Escala((count - 1)).cdSituacao = Mid$(RsEscala("dsConteudo").Value, (count * 33) - 32, 1)
                    Escala((count - 1)).cdHorario = Format6(Mid$(RsEscala("dsConteudo").Value, (count * 33) - 31, 4), "0", 0, 0)
                    Escala((count - 1)).nrHorasDiurnas = Format6(Mid$(RsEscala("dsConteudo").Value, (count * 33) - 27, 7), "0.0000", 0, 0)
                    Escala((count - 1)).nrHorasNoturnas = Format6(Mid$(RsEscala("dsConteudo").Value, (count * 33) - 20, 7), "0.0000", 0, 0)
                    Escala((count - 1)).nrHorasDiurnasExcede = Format6(Mid$(RsEscala("dsConteudo").Value, (count * 33) - 13, 7), "0.0000", 0, 0)
                    Escala((count - 1)).nrhorasNoturnasExcede = Format6(Mid$(RsEscala("dsConteudo").Value, (count * 33) - 6, 7), "0.0000", 0, 0)

                Next

                Dim nrdias As Short = RsEscala("NrDias").Value

                ' Only day numbers are iterated, so the range is read inside the month and year of
                ' PDtInicio.
                For intdia = Day(PDtInicio) To Day(PdtFim)
                    ' The slot is the date serial modulo the cycle length, e.g. serial 45000 with
                    ' a 7-day cycle gives slot 4.
                    dia = (CInt(DateToDouble6(DateSerial(Year(PDtInicio), Month(PDtInicio), intdia))) Mod nrdias)


                    ' Mod keeps the sign of the dividend, so dates before the serial base give a
                    ' negative result that is shifted into 0 to nrdias-1.
                    If dia < 0 Then
                        dia = dia + nrdias
                    End If

                    If Escala(dia).cdSituacao = PTipo Then
                        Total = Total + 1
                    End If

                Next


                nrdias = RsEscala("NrDias").Value

                glbSQL = "Select * from Feriado Where cdFilial = " & Val(PFilial) & " Order by DtFeriado"

                If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma, rsFeriado) Then

                    ' The recordset is closed before leaving, and the function result stays at its
                    ' initial 0.
                    RsEscala.Close()
                    Exit Function

                End If

                Do While Not rsFeriado.EOF

                    ' Holidays outside the period are skipped. Each one inside it whose slot
                    ' matches PTipo lowers the total by one.
                    If Not rsFeriado("DtFeriado").Value > CDate6(PdtFim) AndAlso _
                       Not rsFeriado("DtFeriado").Value < CDate6(PDtInicio) Then

                        dia = (CInt(DateToDouble6(DateSerial(Year(rsFeriado("DtFeriado").Value), _
                                Month(rsFeriado("DtFeriado").Value), _
                                Day(rsFeriado("DtFeriado").Value)))) Mod nrdias)

                        If Escala(dia).cdSituacao = PTipo Then
                            Total = Total - 1
                        End If

                    End If

                    rsFeriado.MoveNext()

                Loop

            End If

            FunApuraNrDias = Total

            RsEscala.Close()
            rsFeriado.Close()

        End If

    End Function

#End Region

End Class
