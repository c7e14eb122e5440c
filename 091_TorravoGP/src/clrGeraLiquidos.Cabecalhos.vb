Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Public Class clrGeraLiquidos

    ''' <summary>
    ''' The heading printed above each agency's lines (LinhaAgencia): the agency of the row being
    ''' written (locAgencia) and the total TotalizaAgencia has just summed for it.
    ''' </summary>
    Private Sub Monta_Cabecalho_Agencia()
        LinhaAgencia = "Agência: " & Format6(locAgencia, "0000", 0, 0) & Space(5) & "Total da Agência: " & Format6(locValorTotalAgencia, "###,###,##0.00", 0, 0)
    End Sub

    ''' <summary>
    ''' The processing date (locData): today plus locNrDiasUteis days, moved past a weekend to
    ''' Monday and a day further for each holiday found in Feriado.
    ''' </summary>
    Private Sub MontaDataProcessamento()
        Dim snpFeriado As DAORecordset = Nothing

        locData = Format6(Now, "dd/mm/yyyy", 0, 0)
        locData = DateAdd6("d", locNrDiasUteis, locData)

        Do
            Select Case Weekday6(locData, 1)
                Case 1
                    locData = DateAdd6("d", 1, locData)
                Case 7
                    locData = DateAdd6("d", 2, locData)
            End Select

            If Not supConsultaSQLParametros("SELECT dtFeriado FROM Feriado WHERE dtFeriado = ?", glbDatabaseEmpresaODBC, snpFeriado, CDate(locData)) Then Exit Sub

            If snpFeriado.EOF Then
                snpFeriado.Close()
                Exit Sub
            End If

            locData = DateAdd6("d", 1, locData)
            snpFeriado.Close()
        Loop
    End Sub

End Class
