' Service layer over one RelacionamentosBackupDAO built with the current release number. The
' parameterless constructor suits whole-run jobs: saving snapshots of the four relationship tables
' in a fixed order, and pruning. The constructor taking a TipoRelacionamentoBackup prepares a
' single table: it maps the type to a table name that configures the DAO, and to an origin code
' that Consultar and RecuperaBackup pass down. After the parameterless constructor, the origin
' stays 0 and the DAO has no table set until a save call sets one.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils


Public Class RelacionamentosBackupSRV

    Private glfRelacionamentosBackupDAO As RelacionamentosBackupDAO
    Private glfTipoRelacionamentoBkp As TipoRelacionamentoBackup
    ''' <summary>
    ''' Origin code derived from the backup type. It stays 0 for PlanoConta and for the
    ''' parameterless constructor.
    ''' </summary>
    Private glfOrigemRelacionamento As Integer

    Private glfNumeroRelease As String

    Public Property NumeroRelease As String
        Get
            Return glfNumeroRelease
        End Get
        Set(ByVal value As String)
            glfNumeroRelease = value
        End Set
    End Property
    Public Sub New()

        NumeroRelease = fugRetornaNumeroRelease()
        glfRelacionamentosBackupDAO = New RelacionamentosBackupDAO(NumeroRelease)

    End Sub

    Public Sub New(parTipoBackup As TipoRelacionamentoBackup)

        NumeroRelease = fugRetornaNumeroRelease()
        glfRelacionamentosBackupDAO = New RelacionamentosBackupDAO(NumeroRelease)

        'O serviço deverá ser instanciado, por exemplo para o caso das Naturezas SICONFI, de forma impessoal ou seja "Naturezas" e não de forma pessoal "Naturezas de Despesa" ou "Naturezas de Receita", cabendo ao método posteriormente determinar através da TipoRelacionamentoBackup a origem (SICONFI, SIOPE, SIOPS, SIGFIS ou outras)
        glfRelacionamentosBackupDAO.DefineGlobais(RetornaTabela(parTipoBackup))
        glfOrigemRelacionamento = RetornaOrigemRelacionamento(parTipoBackup)
        glfTipoRelacionamentoBkp = parTipoBackup

    End Sub

    ''' <summary>
    ''' Several origin-specific types map to one table. For example, NaturezaDespesa_Siope and
    ''' NaturezaDespesa_Siconfi both give NATUREZA_DESPESA_RELACIONAMENTO. Any other value returns
    ''' an empty string.
    ''' </summary>
    Private Function RetornaTabela(parTipoBackup As TipoRelacionamentoBackup) As String

        Dim vstrNomeTabela As String = ""

        Select Case parTipoBackup
            Case TipoRelacionamentoBackup.PlanoConta
                vstrNomeTabela = "PLANO_CONTA_RELACIONAMENTO"
            Case TipoRelacionamentoBackup.NaturezaDespesa_Siconfi, TipoRelacionamentoBackup.NaturezaDespesa_Siope, TipoRelacionamentoBackup.NaturezaDespesa_Siops, TipoRelacionamentoBackup.NaturezaDespesa_Sigfis
                vstrNomeTabela = "NATUREZA_DESPESA_RELACIONAMENTO"
            Case TipoRelacionamentoBackup.NaturezaReceita_Siconfi, TipoRelacionamentoBackup.NaturezaReceita_Siope, TipoRelacionamentoBackup.NaturezaReceita_Siops, TipoRelacionamentoBackup.NaturezaReceita_Sigfis
                vstrNomeTabela = "NATUREZA_RECEITA_RELACIONAMENTO"
            Case TipoRelacionamentoBackup.FonteDestinacao_Siconfi, TipoRelacionamentoBackup.FonteDestinacao_Sigfis
                vstrNomeTabela = "FONTEDESTINACAO_RELACIONAMENTO"
        End Select

        Return vstrNomeTabela
    End Function

    ''' <summary>
    ''' Uses the same codes the DAO writes into ORIGEM_BACKUP. For example, NaturezaReceita_Siops
    ''' gives 4 and FonteDestinacao_Sigfis gives 5. PlanoConta has no case and stays 0.
    ''' </summary>
    Private Function RetornaOrigemRelacionamento(parTipoBackup As TipoRelacionamentoBackup) As Integer

        Dim vintOrigem As Integer = 0

        Select Case parTipoBackup
            Case TipoRelacionamentoBackup.NaturezaDespesa_Siconfi, TipoRelacionamentoBackup.NaturezaReceita_Siconfi
                vintOrigem = 2
            Case TipoRelacionamentoBackup.NaturezaDespesa_Siope, TipoRelacionamentoBackup.NaturezaReceita_Siope
                vintOrigem = 1
            Case TipoRelacionamentoBackup.NaturezaDespesa_Siops, TipoRelacionamentoBackup.NaturezaReceita_Siops
                vintOrigem = 4
            Case TipoRelacionamentoBackup.NaturezaDespesa_Sigfis, TipoRelacionamentoBackup.NaturezaReceita_Sigfis
                vintOrigem = 5
            Case TipoRelacionamentoBackup.FonteDestinacao_Siconfi
                vintOrigem = 2
            Case TipoRelacionamentoBackup.FonteDestinacao_Sigfis
                vintOrigem = 5
        End Select

        Return vintOrigem
    End Function

    ''' <summary>
    ''' Saves the tables in list order and stops at the first failure. Earlier tables keep their new
    ''' snapshots, and the DAO is left configured for the last table processed.
    ''' </summary>
    Public Function GravarBackupRelacionamentos() As Boolean
        Dim vtmp = ObterTabelasRelacionamentoBackup()

        For Each vstrTabela In vtmp
            If Not GravarBackupRelacionamentosTabela(vstrTabela) Then
                Return False
            End If

        Next

        Return True

    End Function

    Public Function DeletarBackupRelacionamentos() As Boolean
        If Not DeletarBackupRelacionamentosTabela() Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The list order is the save order used by GravarBackupRelacionamentos.
    ''' </summary>
    Private Function ObterTabelasRelacionamentoBackup() As List(Of String)

        Return New List(Of String) From
            {"PLANO_CONTA_RELACIONAMENTO",
            "NATUREZA_DESPESA_RELACIONAMENTO",
            "NATUREZA_RECEITA_RELACIONAMENTO",
            "FONTEDESTINACAO_RELACIONAMENTO"}

    End Function

    Public Function GravarBackupRelacionamentosTabela(parNomeTabela As String) As Boolean
        Return glfRelacionamentosBackupDAO.GravarBackupRelacionamentosTabela(parNomeTabela)
    End Function

    Public Function DeletarBackupRelacionamentosTabela() As Boolean
        Return glfRelacionamentosBackupDAO.DeletarBackupRelacionamentosTabela()
    End Function

    ''' <summary>
    ''' Opens the lookup screen over the DAO's listing query for this table, exercise and origin. It
    ''' returns the model filled by the screen when that call succeeds, and Nothing otherwise.
    ''' </summary>
    Public Function Consultar(parDataBasePPA As DAODatabase) As RelacionamentosBackupViewModel
        Dim consultaModel As RelacionamentosBackupViewModel = New RelacionamentosBackupViewModel()

        ' The three space-separated strings after the table name give the displayed columns, the
        ' fields the query returns, and the bracketed headers. The fourth string gives the
        ' matching column widths.
        If PesquisaTabela.fugExecutaTelaConsulta(New ParametroPesquisaTabela(parDataBasePPA.Connect,
                glfRelacionamentosBackupDAO.ObterSQLConsulta(glfOrigemRelacionamento),
                "Backup Relacionamento",
                "RELACIONAMENTOS_BACKUP",
                "NUMERO_VERSAO @DATA_BACKUP DATA_ULTIMA_ALTERACAO QUANTIDADE_REGISTROS",
                "ID DESCRICAO_TABELA NUMERO_VERSAO DATA_BACKUP VERSAO_BACKUP EXERCICIO ORIGEM_BACKUP DATA_ULTIMA_ALTERACAO QUANTIDADE_REGISTROS",
                "[Versão] [Data Backup] [Ultima Alteração] [Quantidade Registros]",
                "12 25 15 12",
                7000), consultaModel) Then

            Return consultaModel
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the origin and type fixed by the typed constructor. The DAO looks the snapshot up by ID
    ''' alone.
    ''' </summary>
    Public Function RecuperaBackup(parIdBackup As Integer) As Boolean
        Return glfRelacionamentosBackupDAO.RecuperaBackup(glfOrigemRelacionamento, parIdBackup, glfTipoRelacionamentoBkp)
    End Function

End Class
