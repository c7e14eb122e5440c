' Requires tpResidenciaEstrangeiro to be filled in for any person for whom
' PessoaTemContratoAdmissaoEstrageiro returns True. getInstance serves one shared instance.
' Validar first asks clsRegrasUtils.ValidaConteudoInvalido whether the item applies, and only then
' reads the PESSOA row for dados("cdPessoa").
Imports GP.Dominio
Imports GP.Comum
Imports GP.DAO
Imports SULibrary
Imports VBLibrary

Public Class clsRegraTempoResidEstrangeiro
    Implements clsRegra
    Private Shared objSingleton As clsRegraTempoResidEstrangeiro

    Private Sub New()

    End Sub

    ''' <summary>
    ''' The instance is created on the first call and reused afterwards, and the private constructor
    ''' makes this the only way to get one.
    ''' </summary>
    Public Shared Function getInstance() As clsRegraTempoResidEstrangeiro

        If objSingleton Is Nothing Then
            objSingleton = New clsRegraTempoResidEstrangeiro
        End If
        Return objSingleton
    End Function

    Public Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim prRegra As New clsRegraValidaCampo
        Dim regrasUtils As New clsRegrasUtils
        Dim rs As DAORecordset

        ' When this check fails, the rule counts as passed and no query runs.
        If Not regrasUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then
            Return True
        End If

        ' Val puts a number into the SQL, so "123" gives 123.
        If Not supCreateRecordset("SELECT tpResidenciaEstrangeiro FROM PESSOA P WHERE P.cdPessoa = " & Val(dados("cdPessoa").Value & ""), 0, Nothing, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Exit Function

        Do Until rs.EOF

            ' A value below 1, such as 0, counts as unfilled. The first such hit reports once,
            ' adds one error and returns False.
            If PessoaTemContratoAdmissaoEstrageiro(CDbl(dados("cdPessoa").Value)) And rs("tpResidenciaEstrangeiro").Value < 1 Then
                Relatorio.AdicionarMensagemRelatorio("O Tempo de Residência do Estrangeiro é de preenchimento obrigatório.", itemValidacao.GetToaster)
                itemValidacao.AumentaQuantidadeErros(1)
                Return False
            End If

            rs.MoveNext()
        Loop

    End Function
End Class
