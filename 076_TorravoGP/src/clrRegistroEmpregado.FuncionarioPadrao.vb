Partial Public Class clrRegistroEmpregado

    ''' <summary>
    ''' Creates the template employee's row (registration 9999990, contract 1) that
    ''' LeituraFuncionarioPadrao reads and GravaDadosFuncionarioPadrao fills with an UPDATE.
    ''' </summary>
    Private Function InsereFuncionarioPadrao() As Boolean
        Return supExecutaSQLParametros("INSERT INTO FuncionarioPadrao (cdMatricula, SqContrato) VALUES (?, ?)", glbDatabaseEmpresaODBC, 9999990, 1)
    End Function

End Class
