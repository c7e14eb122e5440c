' Reads and writes the accounting-queue configuration held in the CONFIGURACAO_FILA_CONTABILIZACAO
' table of the PPA database, together with the SERVIDOR_CONTABILIZACAO value kept in
' PARAMETROSMOVIMENTO of a per-exercise movement database. Obter queries both tables and passes
' the recordset to MapToModel, which turns the first row into a ConfiguracaoFilaContabilizacao.
' Existe and Adicionar work only on the configuration table. Atualizar also writes the server
' column through the second database instance, and only after the first update succeeds. Boolean
' flags are written as 'S'/'N' and read back as True only for "S".
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Utils


''' <summary>
''' DAO da tabela de configurações da fila de contabilização
''' </summary>
Public Class ConfiguracaoFilaContabilizacaoDAO
    Implements IConfiguracaoFilaContabilizacaoDAO

#Region "Construtores/Destruidores"

    ''' <summary>
    ''' Destruir instância (Dispose)
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The class holds no resources, so Dispose only keeps the finalizer from running.
        GC.SuppressFinalize(Me)
    End Sub

#End Region 'Construtores/Destruidores

#Region "Funções públicas"


    ''' <summary>
    ''' Conversão de tabela para o modelo de domínio
    ''' </summary>
    ''' <param name="parRecordSet">recordSet com os dados da configuração</param>
    ''' <returns>configurações da fila de contabilização</returns>
    Private Function MapToModel(parRecordSet As DAORecordset) As ConfiguracaoFilaContabilizacao
        ' A Nothing recordset, or one with no rows, yields Nothing, so callers must handle a
        ' missing configuration.
        If parRecordSet IsNot Nothing AndAlso Not parRecordSet.EOF Then
            ' Only the current row is read. A flag becomes True only when its column equals "S",
            ' so "N", lower-case "s" or any other text gives False.
            Dim configuracaFilaContabilizacao = New ConfiguracaoFilaContabilizacao(
                CType(parRecordSet("INTERVALO_PESQUISA_NOTIFICACOES").Value, Short),
                CType(parRecordSet("NOTIFICA_USUARIO_BARRA_STATUS").Value = "S", Boolean),
                CType(parRecordSet("NOTIFICA_USUARIO_CP_NOTIFICACOES").Value = "S", Boolean),
                CType(parRecordSet("NOTIFICA_USUARIO_EMAIL").Value = "S", Boolean),
                CType(parRecordSet("SERVIDOR_CONTABILIZACAO").Value, String),
                CType(parRecordSet("EMAIL_PADRAO").Value, String),
                CType(parRecordSet("PRIORIDADE_EMPENHO").Value, Short),
                CType(parRecordSet("PRIORIDADE_LIQUIDACAO").Value, Short),
                CType(parRecordSet("PRIORIDADE_ARRECADACAO").Value, Short),
                CType(parRecordSet("PRIORIDADE_PAGAMENTO").Value, Short),
                CType(parRecordSet("PRIORIDADE_GP").Value, Short),
                CType(parRecordSet("PRIORIDADE_AR").Value, Short),
                CType(parRecordSet("PRIORIDADE_DEMAIS_FATOS").Value, Short))

            parRecordSet.Close()
            Return configuracaFilaContabilizacao
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Pesquisar configurações da fila de contabilização
    ''' </summary>
    ''' <param name="parDataBasePPA">Instância da base de dados</param>
    ''' <returns>configurações da fila de contabilização</returns>
    Public Function Obter(parDataBasePPA As DAODatabase) As ConfiguracaoFilaContabilizacao Implements IConfiguracaoFilaContabilizacaoDAO.Obter

        Dim sqlConsole As String
        Dim rsMvto As DAORecordset = Nothing

        'Pega o servidor_contabilizacao da PARAMETROSMOVIMENTO
        sqlConsole = "SELECT CONF.*, SERV.SERVIDOR_CONTABILIZACAO "
        ' Both tables are listed with no join condition, so every configuration row is paired with
        ' every PARAMETROSMOVIMENTO row, and MapToModel uses only the first pair.
        sqlConsole += "  FROM CONFIGURACAO_FILA_CONTABILIZACAO CONF "
        ' The database name is built at run time. With PrefixoSQL "P_" and Exercicio 3 it becomes
        ' P_CPE3.dbo.PARAMETROSMOVIMENTO, so the server is read from the current exercise's
        ' database.
        sqlConsole += ", " & ParametrosSistema.PrefixoSQL & "CPE" & CType(ParametrosSistema.Exercicio, String) & ".dbo.PARAMETROSMOVIMENTO SERV "

        ' rsMvto is handed to supConsultaSQL to be filled, and MapToModel accepts it whether it is
        ' Nothing, empty or holds rows.
        supConsultaSQL(sqlConsole, 512, parDataBasePPA, rsMvto)

        Return MapToModel(rsMvto)


    End Function

    ''' <summary>
    ''' Valida execistencia de registros 
    ''' </summary>
    ''' <param name="parDataBasePPA">Instância da base de dados</param>
    ''' <returns>Retorna Indicando existência</returns>
    Public Function Existe(parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoFilaContabilizacaoDAO.Existe
        Dim sqlConsole As String
        sqlConsole = "SELECT 1 FROM CONFIGURACAO_FILA_CONTABILIZACAO"

        ' Any row in the table counts and no column is inspected, so one row or many give the same
        ' answer.
        Dim result = supExisteSQL(sqlConsole, 512, parDataBasePPA)
        Return result
    End Function

    ''' <summary>
    ''' Adicionar configurações
    ''' </summary>
    ''' <param name="parConfiguracaoFila">Dados da Fila contabilizacao</param>
    ''' <param name="parDataBasePPA">Instância da base de dados</param>
    ''' <returns>sucesso na inclusão</returns>
    Public Function Adicionar(parConfiguracaoFila As ConfiguracaoFilaContabilizacao, parDataBasePPA As DAODatabase, parDataBaseMvto As DAODatabase) As Boolean Implements IConfiguracaoFilaContabilizacaoDAO.Adicionar

        Dim sqlConsole As String

        ' SERVIDOR_CONTABILIZACAO is not part of this insert; that value is written only by
        ' Atualizar, in the movement database.
        sqlConsole = "INSERT INTO CONFIGURACAO_FILA_CONTABILIZACAO "
        sqlConsole += "("
        sqlConsole += " INTERVALO_PESQUISA_NOTIFICACOES,"
        sqlConsole += " NOTIFICA_USUARIO_BARRA_STATUS,"
        sqlConsole += " NOTIFICA_USUARIO_CP_NOTIFICACOES, "
        sqlConsole += " NOTIFICA_USUARIO_EMAIL,"
        sqlConsole += " EMAIL_PADRAO,"
        sqlConsole += " PRIORIDADE_EMPENHO,"
        sqlConsole += " PRIORIDADE_LIQUIDACAO,"
        sqlConsole += " PRIORIDADE_ARRECADACAO,"
        sqlConsole += " PRIORIDADE_PAGAMENTO,"
        sqlConsole += " PRIORIDADE_GP,"
        sqlConsole += " PRIORIDADE_AR,"
        sqlConsole += " PRIORIDADE_DEMAIS_FATOS"
        sqlConsole += ") VALUES ("
        ' Numbers are written unquoted with CStr, while the e-mail text goes through
        ' fugAjustaConsultaSQLComString. The VALUES order must match the column list above.
        sqlConsole += CStr(parConfiguracaoFila.IntervaloPesquisaNotificacoes)
        ' Flags are stored as 'S' or 'N', the same letters MapToModel tests when reading.
        sqlConsole += "," & If(parConfiguracaoFila.NotificaUsuarioBarraStatus, "'S'", "'N'")
        sqlConsole += "," & If(parConfiguracaoFila.NotificaUsuarioCPNotificacoes, "'S'", "'N'")
        sqlConsole += "," & If(parConfiguracaoFila.NotificaUsuarioEmail, "'S'", "'N'")
        sqlConsole += "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoFila.EmailPadrao)
        sqlConsole += "," & CStr(parConfiguracaoFila.PrioridadeEmpenho)
        sqlConsole += "," & CStr(parConfiguracaoFila.PrioridadeLiquidacao)
        sqlConsole += "," & CStr(parConfiguracaoFila.PrioridadeArrecadacao)
        sqlConsole += "," & CStr(parConfiguracaoFila.PrioridadePagamento)
        sqlConsole += "," & CStr(parConfiguracaoFila.PrioridadeGP)
        sqlConsole += "," & CStr(parConfiguracaoFila.PrioridadeAR)
        sqlConsole += "," & CStr(parConfiguracaoFila.PrioridadeDemaisFatos)
        sqlConsole += ")"


        Return supExecutaSQL(sqlConsole, 512, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Atualizar configurações
    ''' </summary>
    ''' <param name="parConfiguracaoFila">Informação a ser atualizada</param>
    ''' <param name="parDataBasePPA">instância da base PPA</param>
    ''' <param name="parDataBaseMvto">instância da base Mvto</param>
    ''' <returns>Retorna indicando sucesso</returns>
    Public Function Atualizar(parConfiguracaoFila As ConfiguracaoFilaContabilizacao, parDataBasePPA As DAODatabase, parDataBaseMvto As DAODatabase) As Boolean Implements IConfiguracaoFilaContabilizacaoDAO.Atualizar
        Dim sqlConsole As String
        ' With no WHERE clause, every row of the configuration table receives these values.
        sqlConsole = "UPDATE CONFIGURACAO_FILA_CONTABILIZACAO "
        sqlConsole += "  SET "
        sqlConsole += "   INTERVALO_PESQUISA_NOTIFICACOES = " & CStr(parConfiguracaoFila.IntervaloPesquisaNotificacoes)
        sqlConsole += " , NOTIFICA_USUARIO_BARRA_STATUS = " & If(parConfiguracaoFila.NotificaUsuarioBarraStatus, "'S'", "'N'")
        sqlConsole += " , NOTIFICA_USUARIO_CP_NOTIFICACOES = " & If(parConfiguracaoFila.NotificaUsuarioCPNotificacoes, "'S'", "'N'")
        sqlConsole += " , NOTIFICA_USUARIO_EMAIL = " & If(parConfiguracaoFila.NotificaUsuarioEmail, "'S'", "'N'")
        sqlConsole += " , EMAIL_PADRAO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoFila.EmailPadrao)
        sqlConsole += " , PRIORIDADE_EMPENHO = " & CStr(parConfiguracaoFila.PrioridadeEmpenho)
        sqlConsole += " , PRIORIDADE_LIQUIDACAO = " & CStr(parConfiguracaoFila.PrioridadeLiquidacao)
        sqlConsole += " , PRIORIDADE_ARRECADACAO = " & CStr(parConfiguracaoFila.PrioridadeArrecadacao)
        sqlConsole += " , PRIORIDADE_PAGAMENTO = " & CStr(parConfiguracaoFila.PrioridadePagamento)
        sqlConsole += " , PRIORIDADE_GP = " & CStr(parConfiguracaoFila.PrioridadeGP)
        sqlConsole += " , PRIORIDADE_AR = " & CStr(parConfiguracaoFila.PrioridadeAR)
        sqlConsole += " , PRIORIDADE_DEMAIS_FATOS = " & CStr(parConfiguracaoFila.PrioridadeDemaisFatos)

        ' The server value is written only after the configuration update succeeds. A False from
        ' the first step skips the second.
        If Not supExecutaSQL(sqlConsole, 512, parDataBasePPA) Then
            Return False
        Else
            ' PARAMETROSMOVIMENTO has no database prefix here, so it resolves in the database
            ' behind parDataBaseMvto, unlike Obter, which builds the full name.
            sqlConsole = "UPDATE PARAMETROSMOVIMENTO "
            sqlConsole += "  SET "
            sqlConsole += "   SERVIDOR_CONTABILIZACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoFila.ServidorContabilizacao)
            ' The result is that of the second update, so False can mean the configuration table
            ' was already changed but the server value was not.
            Return supExecutaSQL(sqlConsole, 512, parDataBaseMvto)
        End If

    End Function



#End Region 'Funções públicas

End Class
