''' <summary>
''' The descriptions the reports and screens look up by code: a resource source, an application
''' code and an expense of a year, and an expenditure authoriser. Each gives "" when the code is not
''' found.
''' </summary>
Partial Public Module modLCLIB

    Public Function ProcuraFonteRecurso(ByVal parCdFonteRecurso As Integer, ByVal parDtAno As Short) As String
        Return CStr(If(supValorSQLParametros("SELECT dsFonteRecurso FROM FONTERECURSO WHERE cdFonteRecurso = ? AND dtAno = ?", Nothing, parCdFonteRecurso, parDtAno), ""))
    End Function

    Public Function ProcuraCodigoAplicacao(ByVal parCdAplicacao As Integer, ByVal parDtAno As Short) As String
        Return CStr(If(supValorSQLParametros("SELECT nmAplicacao FROM CODIGOAPLICACAO WHERE cdAplicacao = ? AND dtAno = ?", Nothing, parCdAplicacao, parDtAno), ""))
    End Function

    Public Function ProcuraDespesa(ByVal parDtAno As Short, ByVal parCdDespesa As Integer) As String
        Return CStr(If(supValorSQLParametros("SELECT dsDespesa FROM DESPESA WHERE cdDespesa = ? AND dtAno = ?", Nothing, parCdDespesa, parDtAno), ""))
    End Function

    Public Function ProcuraOrdenador(ByVal parCdOrdenador As String) As String
        Return CStr(If(supValorSQLParametros("SELECT nmOrdenador FROM ORDENADORDESPESA WHERE cdOrdenador = ?", Nothing, CInt(Val(parCdOrdenador))), ""))
    End Function

End Module
