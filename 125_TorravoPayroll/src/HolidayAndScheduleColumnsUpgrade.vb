Imports SULibrary.modSUSQL

Public Class HolidayAndScheduleColumnsUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
        ' Não há o que fazer.
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        ' INTRUÇÕES: 
        ' 1) Inserir as operações realizadas diretamente nas tabelas da base de dados para resolver 
        '    erros de usuário.
        ' 2) Não remova ou altere os métodos já existentes, apenas adicione ou edite as instruções
        '    existentes.
        ' 3) Para alterações na estrutura das tabelas utilize as técnicas de programação
        '    orientada a objeto e construção das classes de manipulação das respectivas tabelas.
        ' 
        ' RECOMENDAÇÕES: 
        ' 1) Evite classes estáticas, pois podem dificultar a legibilidade do código quando é 
        '    executado o Refactoring.
        ' 2) Execute o Refactoring sempre que observar a melhora na estrutura e na organização do 
        '    código.
        ' 3) Adote a regra wield noob - O código deve funcionar e estar organizado, nessa ordem.
        ' 4) Organize o código de modo que seja fácil de ser mantido e entendido.
        ' 5) Evite mudanças em grande quantidade, pois dificulta auditar a causa de problemas.
        '    Iterações pequenas.

        AlterarTabelaInstalacaoFolha()

    End Sub

    ''' <summary>
    ''' These are the same checks and statements as in ScaleFunctionAndColumnsUpgrade. Whichever
    ''' runs second finds the columns and skips both the ALTER and the UPDATE, so values set in
    ''' between are kept.
    ''' </summary>
    Private Sub AlterarTabelaInstalacaoFolha()

        Dim sSql As String

        ' Existing rows get 1 only when the column is added. Later rows get NULL because the
        ' column has no default.
        If AuditaBaseDados("GP", "InstalacaoFolha", "inReceberInicioFerias", "") = enStatus.stError Then
            sSql = "ALTER TABLE dbo.InstalacaoFolha ADD inReceberInicioFerias INT NULL"
            funExecutaSQLEx(sSql, enExecucaoSQL.esSeeChanges, glbDatabaseEmpresaODBC)

            sSql = "update dbo.InstalacaoFolha set inReceberInicioFerias = 1"
            funExecutaSQLEx(sSql, enExecucaoSQL.esSeeChanges, glbDatabaseEmpresaODBC)
        End If

        ' Existing rows get 0 only when the column is added. Later rows get NULL.
        If AuditaBaseDados("GP", "InstalacaoFolha", "inEscalaHorario", "") = enStatus.stError Then
            sSql = "ALTER TABLE dbo.InstalacaoFolha ADD inEscalaHorario INT NULL"
            funExecutaSQLEx(sSql, enExecucaoSQL.esSeeChanges, glbDatabaseEmpresaODBC)

            sSql = "update dbo.InstalacaoFolha set inEscalaHorario = 0"
            funExecutaSQLEx(sSql, enExecucaoSQL.esSeeChanges, glbDatabaseEmpresaODBC)
        End If

    End Sub

End Class
