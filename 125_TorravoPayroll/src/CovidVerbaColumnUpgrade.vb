Imports SULibrary.modSUSQL

Public Class CovidVerbaColumnUpgrade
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

        AtualizarTabelaInstalacaoGPS()
    End Sub

    ''' <summary>
    ''' Adds the nullable SMALLINT column only when AuditaBaseDados reports stError, so existing
    ''' rows get NULL and a rerun does nothing.
    ''' </summary>
    Private Sub AtualizarTabelaInstalacaoGPS()
        ' ScaleFunctionAndColumnsUpgrade runs the same check, so whichever upgrade runs second
        ' skips the ALTER.
        If AuditaBaseDados("GP", "InstalacaoGPS", "CdVerbaCovid19", "") = enStatus.stError Then
            funExecutaSQLEx("ALTER TABLE InstalacaoGPS ADD CdVerbaCovid19 SMALLINT", enExecucaoSQL.esSeeChanges, glbDatabaseEmpresaODBC)
        End If
    End Sub

End Class
