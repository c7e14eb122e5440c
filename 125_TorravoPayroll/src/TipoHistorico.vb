' Three Friend value structures made only of public fields, with no methods. Dates such as
' dtInicioAfastamento and dtInicioIntervalo are String fields, so any date conversion happens in
' the code that fills them. Day counts are Short except nrDias, which is Integer.
Option Explicit On

Friend Structure SIS_typHistoricoAfastamento
    Dim cdMatricula As Integer
    Dim Sqcontrato As Short
    Dim dtInicioAfastamento As String
    Dim dtFimAfastamento As String
    Dim cdMotivoAfastamento As Short
    Dim cdCID As String
    Dim nrDiasReincidenciaAfast As Short
    Dim nrDias As Integer
    Dim dtInicioIntervalo As String
    Dim dtFimIntervalo As String
End Structure

Friend Structure SIS_typHistoricoAfastamentoIntervalo
    Dim cdMatricula As Integer
    Dim Sqcontrato As Short
    Dim dtInicioAfastamento As String
    Dim cdAfastamento As Short
    Dim sqIntervalo As Short
    Dim NrDiasDe As Short
    Dim NrDiasAte As Short
    Dim dtInicioIntervalo As String
    Dim dtFimIntervalo As String
End Structure

Friend Structure SIS_typMotivoAfastamento
    Dim cdAfastamento As Short
    Dim nrDiasReincidenciaAfast As Short
    Dim sqIntervalo As Short
    Dim NrDiasDe As Short
    Dim NrDiasAte As Short
End Structure
