Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraEspecifico

    ''' <summary>
    ''' The gross value of the row being written (LocProvento), which the gross-value range tests:
    ''' the sum of the employee's earnings (Verba.tpCategoria 'P') in FichaFinanceira for the
    ''' movement month's competence and the calculation kind being paid (and, for kinds 8, 9 and
    ''' 10, the chosen sequence), as the selection of Liquido narrows them. No earnings give 0.
    ''' </summary>
    Private Sub ApuraValorBruto()
        Dim snpBruto As DAORecordset = Nothing
        Dim locSQL As String
        Dim locValores As New List(Of Object)

        LocProvento = 0
        locSQL = "SELECT SUM(FichaFinanceira.vlMensal) AS vlBruto FROM FichaFinanceira, Verba"
        locSQL = locSQL & " WHERE Verba.cdVerba = FichaFinanceira.cdVerba AND Verba.tpCategoria = 'P'"
        locSQL = locSQL & " AND FichaFinanceira.cdMatricula = ? AND FichaFinanceira.sqContrato = ?"
        locSQL = locSQL & " AND FichaFinanceira.dtCompetencia = ? AND FichaFinanceira.tpCalculo = ?"
        locValores.Add(snpSelecao("cdMatricula").Value)
        locValores.Add(snpSelecao("sqContrato").Value)
        locValores.Add(CDate("01/" & mskdtMovimento.FormattedText))
        locValores.Add(locTpCalculo)
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            locSQL = locSQL & " AND FichaFinanceira.sqHabilitacao = ?"
            locValores.Add(Val(cboSqCalculo.Text))
        End If
        If Not supConsultaSQLParametros(locSQL, glbDatabaseEmpresaODBC, snpBruto, locValores.ToArray()) Then Exit Sub
        If Not snpBruto.EOF Then
            If Not TypeOf snpBruto("vlBruto").Value Is DAONull Then LocProvento = CDbl(snpBruto("vlBruto").Value)
        End If
        snpBruto.Close()
    End Sub

End Class
