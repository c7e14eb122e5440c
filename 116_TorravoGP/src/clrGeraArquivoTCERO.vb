' Holds the working state of this partial controller: a movement date, shared recordsets, an array
' of typQualquer, running payroll totals and calculation amounts. It also supplies two lookups of
' working hours from the company database. CargaHoraria chains two queries on the shared snpWk
' recordset: first the employee's schedule code, then that schedule's daily hours.
' BuscaCargaHorariaPessoalAtivos reads one financial record for a competency date and turns its
' integral quantity into a per-day figure.
Imports Torravo.GP.tcero
Imports VBLibrary

Partial Public Class clrGeraArquivoTCERO
    Inherits SULibrary.SUControlador

#Region "Windows Form Designer generated code "
#End Region

#Region "Constante"

    Private Const cnstTpValorMensal As String = "M"

#End Region

    Private glfDtMovimento As Short

    Private snpFuncionario As DAORecordset
    ''' <summary>
    ''' Reused by CargaHoraria for both of its queries and closed after each one, so it holds no
    ''' open data between calls.
    ''' </summary>
    Private snpWk As DAORecordset

    Private glfArrayVerbas() As typQualquer

    Private glfContalinha As Short

    Private glfTamanhoMascara As Short

    Private glfCancela As Boolean

    Private glfDtFolha As Date

    Private glfValorBruto As Double
    Private glfValorDescontos As Double
    Private glfValorLiquido As Double
    Private glfValorProventos As Double
    Private glfValorVantagens As Double
    Private glfValorPlantao As Double
    Private glfValorVerbasInden As Double
    Private glfTemValorQualquer As Double
    Private glfOrgao As Short
    Private glfQuantidadeDiaria As Double
    Private glfCargaPlantao As Double

    Private glfCalculoSalario As Double
    Private glfCalculoHorasExtras As Double
    Private glfCalculoDiarias As Double

    Private glfQuantidadePlantao As Double

    Private Function CargaHoraria(ByVal parcdMatricula, ByVal parsqContrato, ByVal ParMes, ByVal ParAno) As Short

        ' Stays 0 when the employee row is missing, so the second query then looks up schedule
        ' code 0.
        Dim prjCdEscalaTrabalho As Object = 0

        If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("SELECT CdEscalaTrabalho
                FROM FUNCIONARIO
                WHERE cdMatricula = {0}
                    AND sqContrato = {1}", parcdMatricula, parsqContrato), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpWk) Then Return 0


        ' A nonzero record count is treated as True.
        If snpWk.RecordCount Then
            prjCdEscalaTrabalho = snpWk!cdEscalaTrabalho.Value
        End If

        snpWk.Close()

        ' Starts at 0 so that a schedule with no row gives 0 hours.
        CargaHoraria = 0

        If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("SELECT nrHorasDia
                FROM escala
                WHERE CdEscala = {0}", prjCdEscalaTrabalho), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpWk) Then Return 0


        ' The result is a Short, so any fractional daily hours are turned into a whole number on
        ' assignment.
        If snpWk.RecordCount Then CargaHoraria = snpWk!nrHorasDia.Value

        snpWk.Close()
    End Function


    Private Function BuscaCargaHorariaPessoalAtivos(ByVal parcdMatricula As Long, ByVal parsqContrato As Integer, ByVal parCompetencia As Date) As Double
        Dim rsQtdPessoal As DAORecordset

        ' Matches only verba 2100 of the salary calculation type, with the competency date
        ' formatted as yyyy-mm-dd. A null qtIntegral is read as 0.
        If Not funCreateRecordsetEx(String.Format("SELECT COALESCE(qtIntegral,0) AS qtIntegral from fichafinanceira 
                  WHERE cdMatricula = {0}
                  And sqContrato = {1}
                  And dtCompetencia = '{2}'
                  And cdVerba = 2100 and tpCalculo  = {3}",
                 parcdMatricula, parsqContrato, VB6Methods.Format6(parCompetencia.ToShortDateString(), "yyyy-mm-dd", 0, 0), Val(TipoCalculo.CalculoSalario)),
                 512, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma,
                 rsQtdPessoal) Then
            Return 0
        End If

        ' If no row matches, the result is 0. Otherwise, for example, a qtIntegral of 40 gives 40
        ' / 5 = 8.
        If rsQtdPessoal.EOF Then
            BuscaCargaHorariaPessoalAtivos = 0
        Else
            ' Dividindo as horas por 5 dias
            BuscaCargaHorariaPessoalAtivos = rsQtdPessoal!qtintegral.Value / 5
        End If
    End Function

End Class
