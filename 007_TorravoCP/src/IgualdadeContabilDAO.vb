Option Explicit On

Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary.modSULIB

''' <summary>
''' SQL access through glbDataBasePAODBC to IGUALDADE_CONTABIL, one row per code and start date, and
''' to its debit and credit rows in IGUALDADE_CONTABIL_RELACIONAMENTO.
''' </summary>
Public Class IgualdadeContabilDAO

    ' Função....: ObterID
    ' Objetivo..: Retornar o ID de um Código de Igualdade + Vigência
    ' Parâmetros
    '     Entrada.: Código e Data de Vigência de uma Igualdade
    '     Saída...: ID da Igualdade

    Public Function ObterID(parIgualdadeContabil As Integer, parDtVigencia As Date) As Integer

        ' Matches the start date exactly. Returns 0 when no row is found or the query fails.
        Dim vRS As DAORecordset
        Dim vSQL As String

        vSQL = "SELECT ID FROM IGUALDADE_CONTABIL" & _
               " WHERE CD_IGUALDADE_CONTABIL = " & CStr(parIgualdadeContabil) & _
               "   AND DATA_INICIO_VIGENCIA = " & funSQLAjustaData(parDtVigencia)

        If supConsultaSQL(vSQL, 0, glbDataBasePAODBC, vRS) Then
            If Not vRS.EOF Then
                ObterID = vRS("Id").Value
            End If
            vRS.Close()
        End If

    End Function

    ' Função....: ObterVigenciaAnterior
    ' Objetivo..: Retornar a Vigência de uma Igualdade menor do que a Vigência Atual
    ' Parâmetros
    '     Entrada.: Código e Data de Vigência de uma Igualdade
    '     Saída...: Vigência Anterior

    Public Function ObterVigenciaAnterior(parIgualdadeContabil As Integer, parDtVigencia As Date) As Date

        ' Looks only at versions that start strictly before parDtVigencia. With none, the Date
        ' default is returned.
        Dim vRS As DAORecordset
        Dim vSQL As String

        vSQL = "SELECT MAX(DATA_INICIO_VIGENCIA) AS Data FROM IGUALDADE_CONTABIL " & _
               " WHERE CD_IGUALDADE_CONTABIL = " & CStr(parIgualdadeContabil) & _
               "   AND DATA_INICIO_VIGENCIA < " & funSQLAjustaData(parDtVigencia)

        If supConsultaSQL(vSQL, 0, glbDataBasePAODBC, vRS) Then
            If Not vRS.EOF Then
                ' MAX over no rows still returns one row holding NULL, so the EOF check alone is
                ' not enough.
                If Not IsNull(vRS("Data").Value) Then
                    ObterVigenciaAnterior = vRS("Data").Value
                End If
            End If
            vRS.Close()
        End If

    End Function

    ' Função....: ObterProximoCodigo
    ' Objetivo..: Retornar o Próximo Código Disponível da Igualdade Contábil
    ' Parâmetros: Nenhum
    '     Saída = Código da última Igualdade Contábil 

    Public Function ObterProximoCodigo() As Integer


        Dim vRS As DAORecordset
        ' COALESCE makes an empty table give 0, so the first code is 1. Example: a highest code of
        ' 12 yields 13.
        Dim vSQL As String = "SELECT COALESCE(MAX(CD_IGUALDADE_CONTABIL),0) AS ultimoCodigo" & _
               " FROM IGUALDADE_CONTABIL"

        ObterProximoCodigo = 1

        If supConsultaSQL(vSQL, 0, glbDataBasePAODBC, vRS) Then

            If Not vRS.EOF Then
                ObterProximoCodigo = ObterProximoCodigo + vRS("UltimoCodigo").Value
            End If

            vRS.Close()

        End If

    End Function

    ' Função....: ObterNumerovigencias
    ' Objetivo..: Retornar Informações sobre as Vigências de determinada Vigência
    ' Parâmetros
    '     Entrada.: Código e Data de Vigência de uma Igualdade
    '     Saída...: Número Vigências e a Data da última vigência

    Public Function ObterNumeroVigencias(parIgualdadeContabil As Integer) As Integer

        Dim vRS As DAORecordset
        Dim vSQL As String = "Select COUNT(1) as Registro, "


        ' Stays 0 when the query fails. A code with no versions counts 0.
        ObterNumeroVigencias = 0

        If supConsultaSQL(vSQL & " MAX(DATA_INICIO_VIGENCIA) dtVigencia " & _
               " FROM IGUALDADE_CONTABIL" & _
               " WHERE CD_IGUALDADE_CONTABIL = " & CStr(parIgualdadeContabil), 0, glbDataBasePAODBC, vRS) Then

            If Not vRS.EOF Then
                ObterNumeroVigencias = vRS("Registro").Value

            End If

            vRS.Close()

        End If

    End Function


    ' Função....: CarregaIgualdade
    ' Objetivo..: Carregar uma Igualdade Contábil
    ' Parâmetros
    '     Entrada.: ID de um Cadastro de Igualdade
    '     Saída...: Campos de um cadastro de Igualdade

    Public Function CarregaIgualdade(parID As Integer, parDados As SULibrary.clsContainer) As Boolean

        ' The service treats a Count of 0 afterwards as "no version with this ID".
        Dim rs As DAORecordset

        If supConsultaSQL("SELECT * FROM IGUALDADE_CONTABIL" & _
                          " WHERE ID = " & CStr(parID), 0, glbDataBasePAODBC, rs) Then
            parDados.LoadFieldsFromRecordset(rs)
            parDados.LoadRecordFromRecordset(rs)
            CarregaIgualdade = True
        End If

    End Function

    Public Function CarregaIgualdadeRelacionamento(parID_IGUALDADE_CONTABIL As Integer, parDados As SULibrary.clsContainer) As Boolean

        Dim rs As DAORecordset

        If supConsultaSQL("SELECT * FROM IGUALDADE_CONTABIL_RELACIONAMENTO" & _
                          " WHERE ID_IGUALDADE_CONTABIL = " & CStr(parID_IGUALDADE_CONTABIL), 0, glbDataBasePAODBC, rs) Then
            ' The caller uses this container as a template for the relationship rows it writes.
            parDados.DeleteAll()
            parDados.Insert()
            parDados.LoadFieldsFromRecordset(rs)
            parDados.LoadFromRecordset(rs, False)
            CarregaIgualdadeRelacionamento = True
        End If

    End Function

    ' Função....: GravaIgualdade
    ' Objetivo..: Gravar uma Igualdade Contábil
    ' Parâmetros
    '     Entrada.: Container com os Campos
    '     Saída...: True-FALSE

    Public Function GravaIgualdade(parDados As SULibrary.clsContainer) As Boolean
        ' Upsert keyed on ID. GeraId lets a new version be stored without the caller supplying an
        ' ID.
        Dim vContainer As New clsContainerDB

        vContainer.Inicializar("IGUALDADE_CONTABIL", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Arq, TipoParametro.tpChar + TipoParametro.tpValor)
        vContainer.CamposChave = "ID"
        vContainer.GeraId = True
        vContainer.Servico = enumContainerDBServico.enuUpdateInsert
        vContainer.Data.LoadFromContainer(parDados, "", False)

        If vContainer.Executar Then
            GravaIgualdade = True
        End If

    End Function

    ' Função....: GravaIgualdadeRelacionamento
    ' Objetivo..: Gravar um Relacionamento da Igualdade Contábil
    ' Parâmetros
    '     Entrada.: Container com os Campos
    '     Saída...: True-FALSE

    Public Function GravaIgualdadeRelacionamento(parDados As SULibrary.clsContainer) As Boolean
        Dim vContainer As New clsContainerDB

        vContainer.Inicializar("IGUALDADE_CONTABIL_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Arq, TipoParametro.tpChar + TipoParametro.tpValor)
        vContainer.CamposChave = "ID"
        vContainer.GeraId = True
        vContainer.Servico = enumContainerDBServico.enuUpdateInsert
        vContainer.Data.LoadFromContainer(parDados, "", False)

        ' Rows with account 0 or equality ID 0 are not written and return False, which stops the
        ' caller's save loop.
        If vContainer.Data.FieldByName("ID_CONTA_CONTABIL").AsInteger <> 0 AndAlso vContainer.Data.FieldByName("ID_IGUALDADE_CONTABIL").AsInteger <> 0 Then
            If vContainer.Executar Then
                GravaIgualdadeRelacionamento = True
            End If
        End If

    End Function

    ' Função....: ExcluiIgualdadeTodosRelacionamentos
    ' Objetivo..: Excluir uma Igualdade Contábil e seus Relacionamentos
    ' Parâmetros
    '     Entrada.: ID da Igualdade de uma Igualdade
    '     Saída...: True-FALSE

    Function ExcluiIgualdadeTodosRelacionamentos(parID As Integer) As Boolean

        ' Called before rewriting on save and before deleting the header, so no relationship
        ' outlives its version.
        If supExecutaSQL("DELETE FROM IGUALDADE_CONTABIL_RELACIONAMENTO" & _
                         " WHERE ID_IGUALDADE_CONTABIL = " & CStr(parID), 0, glbDataBasePAODBC) Then
            ExcluiIgualdadeTodosRelacionamentos = True
        End If

    End Function

    ' Função....: ExcluiIgualdade
    ' Objetivo..: Excluir uma Igualdade Contábil
    ' Parâmetros
    '     Entrada.: ID de uma Igualdade
    '     Saída...: True-FALSE

    Function ExcluiIgualdade(parID As Integer) As Boolean

        ' Deletes only the version with this ID. Other versions of the same code remain.
        If supExecutaSQL("DELETE FROM IGUALDADE_CONTABIL" & _
                         " WHERE ID = " & CStr(parID), 0, glbDataBasePAODBC) Then

            ExcluiIgualdade = True

        End If

    End Function

End Class
