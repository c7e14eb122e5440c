Namespace Global.GP.Dominio

    ''' <summary>
    ''' A row of EMPRESA as the DAOs read it (only the columns they select are filled).
    ''' </summary>
    Public Class EmpresaModel
        Public Property CdEmpresa As Integer
        Public Property CdFilial As Integer
        Public Property TpInscricao As Integer
        Public Property NrInscricao As Decimal
        Public Property CdNaturezaJuridica As Integer
        Public Property inPermiteFaltaAfastFerias As Boolean
        Public Property inUtilizaAtoLegal As Boolean
    End Class

    ''' <summary>
    ''' A row of PESSOA as the DAOs read it.
    ''' </summary>
    Public Class PessoaModel
        Public Property CdPessoa As Integer
        Public Property NmPessoa As String
        Public Property NrCpf As Decimal
        Public Property NrPis As Decimal
        Public Property DtNascimento As Date
        Public Property TpSexo As String
    End Class

End Namespace
