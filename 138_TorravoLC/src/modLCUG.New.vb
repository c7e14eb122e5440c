Imports SULibrary
Imports [AS].Comum

Partial Public Module modLCUG

    ''' <summary>
    ''' The units that share parCdUGOriginal's contract numbering for the type
    ''' (funRetornaUGsSequenciaDireta over PARAMETROSUGCONTRATO), without the original unit itself,
    ''' not even as the administrative unit: the units where a contract moved from the original unit
    ''' may not take a number already used. "NULL" when no other unit is left, so that the IN (...)
    ''' it goes into matches none.
    ''' </summary>
    Public Function funRetornaUGsSequenciaDiretaSemOriginal(ByVal pardtAno As Short, ByVal parCdUGOriginal As Short, ByVal parTpContrato As Short) As String
        Dim locUGs = CStr(funRetornaUGsSequenciaDireta(parCdUGOriginal, pardtAno, "PARAMETROSUGCONTRATO", parTpContrato) & "").Split(","c) _
                     .Select(Function(x) Trim(x)).Where(Function(x) x <> "" AndAlso Val(x) <> parCdUGOriginal).ToList()
        Return If(locUGs.Count = 0, "NULL", String.Join(",", locUGs))
    End Function

End Module
