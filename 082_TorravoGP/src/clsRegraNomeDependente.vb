' Validates the names of a person's dependents and reports when the same dependent name is linked
' to the person more than once. Each dependent row goes through the generic field check and the
' general name rule, then one SQL query looks for duplicates. The result starts True, and any name
' or duplicate failure sets it to False, while every row is still checked.
Option Strict Off
Option Explicit On
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

Public Class clsRegraNomeDependente
    Implements clsRegra

    Private Shared objSingleton As clsRegraNomeDependente

    Private Sub New()
        MyBase.New()
    End Sub

    Public Shared Function getInstance() As clsRegraNomeDependente
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraNomeDependente
        End If
        Return objSingleton
    End Function

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim rs As DAORecordset
        Dim uGeral As New clsRegrasUtils
        Dim objRegraUF As clsRegraValidaCampo
        Dim strMens As String = ""

        If Not uGeral.ValidaConteudoInvalido(invalidContent, itemValidacao) Then

            clsRegra_Validar = True

        Else

            clsRegra_Validar = True

            ' GetDependentes is called with False, and each returned row is passed as the data for
            ' the field check.
            rs = uGeral.GetDependentes(dados.Fields("cdPessoa").Value, False)
            While Not rs.EOF

                objRegraUF = New clsRegraValidaCampo
                ' A new clsRegraValidaCampo is created for each dependent, and its result does not
                ' decide this rule's outcome.
                uGeral.ExecutaValidaCampo(objRegraUF, invalidContent, itemValidacao, rs, Relatorio, "Nome de Dependente Inválido: ", Nothing)
                objRegraUF = Nothing

                ' strMens, passed to RegraGeralValidaNome, supplies the text that leads the report
                ' line.
                If Not uGeral.RegraGeralValidaNome(rs.Fields("nmPessoa").Value, strMens) Then
                    Relatorio.AdicionarMensagemRelatorio(strMens & ": " & rs.Fields("nmPessoa").Value, itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                    clsRegra_Validar = False
                End If

                rs.MoveNext()

            End While

            If DependenteDuplicado(dados.Fields("cdPessoa").Value) Then
                Relatorio.AdicionarMensagemRelatorio("Pessoa com Dependentes duplicados.", itemValidacao.GetToaster)
                itemValidacao.AumentaQuantidadeErros(1)
                clsRegra_Validar = False
            End If

        End If

    End Function

    ''' <summary>
    ''' Groups the person's dependents by holder name and dependent name, and any group with more
    ''' than one row counts as a duplicate. For example, two DEPENDENTE rows whose dependents share
    ''' the same nmPessoa give COUNT 2 and True, even when they are different people. The inner
    ''' joins leave out dependents without a matching GrauDependencia row.
    ''' </summary>
    Private Function DependenteDuplicado(ByVal parcdPessoa As Integer) As Boolean

        Dim rs As DAORecordset
        Dim SQL As String

        SQL = "          SELECT D.cdPessoa, D.nmPessoa, D.nmDep, COUNT(*) Vezes "
        SQL = SQL & "  FROM (SELECT DEP.cdPessoa, PF.nmPessoa, PD.nmPessoa nmDep, PD.nrCPF cpfDep"
        SQL = SQL & "          FROM DEPENDENTE DEP"
        SQL = SQL & "               INNER JOIN PESSOA PD ON PD.cdPessoa = DEP.cdPessoaDependente"
        SQL = SQL & "         INNER JOIN PESSOA PF ON PF.cdPessoa = DEP.cdPessoa"
        SQL = SQL & "               INNER JOIN GrauDependencia GD ON GD.cdGrauDependencia = DEP.cdGrauDependencia"
        SQL = SQL & "         WHERE DEP.cdPessoa = " & parcdPessoa & ") D"
        SQL = SQL & "  GROUP BY D.cdPessoa, D.nmPessoa, D.nmDep HAVING COUNT(*) > 1"

        DependenteDuplicado = False
        ' A failed query leaves the result at False.
        If Not supCreateRecordset(SQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, rs) Then
            DependenteDuplicado = Not rs.EOF
        End If

    End Function

End Class
