' Provides the members of ISIOPEGera as a class. Every body here is empty, so setters keep
' nothing, getters yield Nothing, and both generation functions yield False. Those are the Visual
' Basic defaults for members that assign no result.
Imports GP.Comum
Imports GP.BasePagto

Friend Class ISIOPEGeraClass
    Implements ISIOPEGera

    Public Property COMPETENCIA As String Implements ISIOPEGera.COMPETENCIA
        Set(pardtCompetencia As String)

        End Set
        Get

        End Get
    End Property

    Public Function geraMovimento(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String, ByRef cdEmpresa As Short) As Boolean Implements ISIOPEGera.geraMovimento

    End Function

    Public Property NOMEARQUIVO As String Implements ISIOPEGera.NOMEARQUIVO
        Set(parnmArquivo As String)

        End Set
        Get

        End Get
    End Property

    Public Property nomeTabelaTemporaria As String Implements ISIOPEGera.nomeTabelaTemporaria
        Set(parnmTabela As String)

        End Set
        Get

        End Get
    End Property

    Public Function geraArquivo(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String) As Boolean Implements ISIOPEGera.geraArquivo

    End Function

End Class
