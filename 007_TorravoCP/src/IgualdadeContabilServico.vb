' Handles lookup screens and saving or deleting accounting equalities, each identified by a code
' plus a vigência start date. The Consulta methods fill shared global variables that configure a
' generic selection grid and call supConsultaTabela2. They then read the user's pick through
' glbItemSelect and successive supRetiraRetorno calls, in the order listed in glbRetorno. Save and
' delete resolve the row ID with IgualdadeContabilDAO.ObterID, rewrite or remove the relationship
' rows, and finish with a funIncluiLog entry. The method returns True only if that log write
' succeeds.
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Public Class IgualdadeContabilServico

    ' Função....: ConsultaVigenciaIgualdade
    ' Objetivo..: Retornar todas as vigências de um Código de Igualdade
    ' Parâmetros
    '     Entrada.: Código da Igualdade
    '     Saída...: Vigência 

    Public Function ConsultaVigenciaIgualdade(parIgualdadeContabil As Integer, ByRef parDtVigencia As Date) As Boolean

        ' ATIVADA 'S' is shown as Ativado, and any other value as Desativado.
        Dim sql As String = "SELECT DATA_INICIO_VIGENCIA, iif(ATIVADA = 'S','Ativado','Desativado') as indSituacao"

        ' These globals are shared by all lookups, so each one the grid reads must be set before
        ' supConsultaTabela2. This method leaves glbNomeDatabase as it was, whereas the other two
        ' lookups clear it.
        glbConnect = glbDataBasePAODBC.Connect

        glbTituloConsulta = "Vigências do Cadastro de Igualdades Contábeis"
        glbNomeTabela = "IGUALDADE_CONTABIL"
        glbCampo = "DATA_INICIO_VIGENCIA indSituacao"
        glbNomeColunas = "[Vigência] [Situação]"
        glbTamanhoColunas = "11 15"
        glbRetorno = "DATA_INICIO_VIGENCIA"
        glbWhere = ""

        sql = sql & " FROM IGUALDADE_CONTABIL"
        sql = sql & " WHERE CD_IGUALDADE_CONTABIL = " & parIgualdadeContabil
        sql = sql & " ORDER BY DATA_INICIO_VIGENCIA"

        supConsultaTabela2("PADRAO", sql, 0, Nothing)
        VisualBasic6_Support.Screen6.MousePointer = 0

        ' An empty glbItemSelect means nothing was chosen. Here the selection is cleared only when
        ' something was picked.
        If glbItemSelect <> "" Then
            ' glbRetorno names only DATA_INICIO_VIGENCIA, so one supRetiraRetorno call takes the
            ' chosen date.
            parDtVigencia = supRetiraRetorno()
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            ConsultaVigenciaIgualdade = True
        End If

    End Function

    ' Função....: ConsultaIgualdadeDataLimite
    ' Objetivo..: Retornar o Cadastro de Igualdades cuja data de Início Vigência ateh a data limite
    ' Parâmetros
    '     Entrada.: Data Limite
    '     Saída...: Código e Vigência da igualdade selecionada

    Public Function ConsultaIgualdadeDataLimite(parDataLimite As Date, ByRef parIgualdadeContabil As Integer, ByRef parDtVigencia As Date) As Boolean

        Dim sql As String = "SELECT DISTINCT CD_IGUALDADE_CONTABIL, DESCRICAO, DATA_INICIO_VIGENCIA, "

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        glbNomeDatabase = ""
        glbConnect = glbDataBasePAODBC.Connect

        glbTituloConsulta = "Cadastro de Igualdade Contábil"
        glbNomeTabela = "IGUALDADE_CONTABIL"
        glbCampo = "CD_IGUALDADE_CONTABIL @DESCRICAO DATA_INICIO_VIGENCIA idSituacao"
        glbRetorno = "CD_IGUALDADE_CONTABIL DATA_INICIO_VIGENCIA"

        sql = sql & "  iif(ATIVADA = 'S','Ativado','Desativado') as idSituacao"
        sql = sql & "  FROM IGUALDADE_CONTABIL"
        sql = sql & " WHERE 1 = 1"
        ' The correlated subquery keeps, for each code, only its latest vigência starting on or
        ' before the limit. Codes whose every vigência starts after the limit drop out of the
        ' list.
        sql = sql & "   AND IGUALDADE_CONTABIL.DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA) "
        sql = sql & "                                                    FROM IGUALDADE_CONTABIL Vigencia "
        sql = sql & "                                                   WHERE Vigencia.CD_IGUALDADE_CONTABIL = IGUALDADE_CONTABIL.CD_IGUALDADE_CONTABIL"
        sql = sql & "                                                     AND Vigencia.DATA_INICIO_VIGENCIA <= " & funSQLAjustaData(parDataLimite)
        sql = sql & "                                                 )"
        sql = sql & " ORDER BY DESCRICAO, DATA_INICIO_VIGENCIA, idSituacao"

        glbNomeColunas = "[Código] [Descrição] [Vigência] [Situação]"
        glbTamanhoColunas = "7 40 10 12"

        supConsultaTabela2("PADRAO", sql, 8600, Nothing)
        VisualBasic6_Support.Screen6.MousePointer = 0

        If glbItemSelect <> "" Then

            ' The two calls must follow glbRetorno order: code first, then vigência date.
            parIgualdadeContabil = supRetiraRetorno()
            parDtVigencia = supRetiraRetorno()
            ConsultaIgualdadeDataLimite = True

        End If
        ' Cleared whether or not a row was picked, so a later lookup does not see this selection.
        glbItemSelect = VBLibrary.VB6VariantMethods.Null6

    End Function

    ' Função....: ConsultaIgualdade
    ' Objetivo..: Retornar Cadastro de Igualdades
    ' Parâmetros
    '     Entrada.: Código da Igualdade
    '     Saída...: Código e Vigência da igualdade selecionada

    Public Function ConsultaIgualdade(ByRef parIgualdadeContabil As Integer, ByRef parDtVigencia As Date) As Boolean

        Dim sql As String = "SELECT DISTINCT CD_IGUALDADE_CONTABIL, DESCRICAO, DATA_INICIO_VIGENCIA, "

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        glbNomeDatabase = ""
        glbConnect = glbDataBasePAODBC.Connect

        glbTituloConsulta = "Cadastro de Igualdade Contábil"
        glbNomeTabela = "IGUALDADE_CONTABIL"
        glbCampo = "CD_IGUALDADE_CONTABIL @DESCRICAO DATA_INICIO_VIGENCIA idSituacao"
        glbRetorno = "CD_IGUALDADE_CONTABIL DATA_INICIO_VIGENCIA"

        sql = sql & "  iif(ATIVADA = 'S','Ativado','Desativado') as idSituacao"
        sql = sql & "  FROM IGUALDADE_CONTABIL"
        sql = sql & " WHERE 1 = 1"

        ' A code of 0 lists every code. Any other value restricts the grid to that code, showing
        ' all of its vigências.
        If parIgualdadeContabil <> 0 Then
            sql = sql & " AND CD_IGUALDADE_CONTABIL = " & CStr(parIgualdadeContabil)
        End If

        sql = sql & " ORDER BY DESCRICAO, DATA_INICIO_VIGENCIA, idSituacao"

        glbNomeColunas = "[Código] [Descrição] [Vigência] [Situação]"
        glbTamanhoColunas = "7 40 10 12"

        supConsultaTabela2("PADRAO", sql, 8600, Nothing)
        VisualBasic6_Support.Screen6.MousePointer = 0

        If glbItemSelect <> "" Then

            parIgualdadeContabil = supRetiraRetorno()
            parDtVigencia = supRetiraRetorno()
            ConsultaIgualdade = True

        End If
        glbItemSelect = VBLibrary.VB6VariantMethods.Null6

    End Function

    ' Função....: ObterID
    ' Objetivo..: Retornar o ID de um Código de Igualdade + Vigência
    ' Parâmetros
    '     Entrada.: Código e Data de Vigência de uma Igualdade
    '     Saída...: ID da Igualdade

    Public Function ObterID(parIgualdadeContabil As Integer, parDtVigencia As Date) As Integer

        Dim vIgualdadeContabilDAO As New IgualdadeContabilDAO

        ObterID = vIgualdadeContabilDAO.ObterID(parIgualdadeContabil, parDtVigencia)

    End Function

    ' Função....: ExcluiCadastroIgualdade
    ' Objetivo..: Exclusão de uma Igualdade e seus respectivos relacionamentos
    ' Parâmetros
    '     Entrada.: Código e Vigência da Igualdade
    '     Saída...: True-FALSE

    Public Function ExcluiCadastroIgualdade(parIgualdadeContabil As Integer, parDtVigencia As Date) As Boolean

        Dim vIgualdadeContabilDAO As New IgualdadeContabilDAO
        Dim vID As Integer

        ' Relationship rows are deleted before the equality row, so no relationship is left
        ' pointing at a removed ID.
        vID = vIgualdadeContabilDAO.ObterID(parIgualdadeContabil, parDtVigencia)

        If vIgualdadeContabilDAO.ExcluiIgualdadeTodosRelacionamentos(vID) Then
            If vIgualdadeContabilDAO.ExcluiIgualdade(vID) Then

                glbFuncao = "Igualdade Contábil"
                ' Pads the code to four digits, so code 7 is logged as "Exclusão: 0007".
                glbServico = "Exclusão: " & VBLibrary.VB6Methods.Format6(Val(parIgualdadeContabil), "0000", 0, 0)
                glbServico = glbServico & " Vigência: " & CStr(parDtVigencia)

                ' By this point both deletes have already happened, so a False result here means
                ' only that the log entry failed.
                If funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                    ExcluiCadastroIgualdade = True
                End If

            End If
        End If

    End Function


    ' Função....: GravaCadastroIgualdade
    ' Objetivo..: Gravação de uma Igualdade e seus respectivos relacionamentos
    ' Parâmetros
    '     Entrada.: Igualdade, Vigência, Descrição, Situação e Relacionamentos
    '     Saída...: True-FALSE

    Public Function GravaCadastroIgualdade(parIgualdadeContabil As Integer, parDtVigencia As Date, parAtivada As String, parDescricao As String, parRelacionamento As SULibrary.clsContainer) As Boolean

        Dim vIgualdadeContabilDAO As New IgualdadeContabilDAO
        Dim vDados As New SULibrary.clsContainer
        Dim vID As Integer

        ' ObterID gives 0 for a code and date pair not yet saved. CarregaIgualdade then loads no
        ' rows, and Insert adds a blank one to fill.
        vID = vIgualdadeContabilDAO.ObterID(parIgualdadeContabil, parDtVigencia)

        If vIgualdadeContabilDAO.CarregaIgualdade(vID, vDados) Then

            If vDados.Count = 0 Then
                vDados.Insert()
            End If
            
            ' For a new entry the ID stays 0, and it is passed to GravaIgualdade, whose container
            ' has GeraId set.
            vDados.FieldByName("ID").AsInteger = vID
            vDados.FieldByName("CD_IGUALDADE_CONTABIL").AsInteger = parIgualdadeContabil
            vDados.FieldByName("DATA_INICIO_VIGENCIA").AsDate = parDtVigencia
            vDados.FieldByName("DESCRICAO").AsString = parDescricao
            vDados.FieldByName("ATIVADA").AsString = parAtivada

            If vIgualdadeContabilDAO.GravaIgualdade(vDados) Then

                ' The ID is read again after saving, because a newly inserted row's ID is only
                ' known once the row exists.
                vID = vIgualdadeContabilDAO.ObterID(parIgualdadeContabil, parDtVigencia)

                ' Existing relationships are all deleted and then rebuilt from parRelacionamento,
                ' so the caller's container is the full replacement set.
                If vIgualdadeContabilDAO.ExcluiIgualdadeTodosRelacionamentos(vID) Then

                    vDados = Nothing
                    vDados = New SULibrary.clsContainer

                    ' Run right after the delete, this load brings back no rows, but it supplies
                    ' the field layout that the FieldByName assignments below rely on.
                    If vIgualdadeContabilDAO.CarregaIgualdadeRelacionamento(vID, vDados) Then

                        parRelacionamento.MoveFirst()

                        While Not parRelacionamento.EOF

                            ' Each relationship is written through a one-row container that is
                            ' cleared, filled and saved in turn.
                            vDados.DeleteAll()
                            vDados.Insert()

                            ' ID 0 together with GeraId in GravaIgualdadeRelacionamento lets each
                            ' relationship get its own ID.
                            vDados.FieldByName("ID").AsInteger = 0
                            vDados.FieldByName("ID_IGUALDADE_CONTABIL").AsInteger = vID
                            vDados.FieldByName("ID_CONTA_CONTABIL").AsInteger = parRelacionamento.FieldByName("cdContaContabil").AsInteger
                            ' A TIPO of 0 in the caller's container is stored as "D", and any
                            ' other value as "C".
                            vDados.FieldByName("TIPO").AsString = IIf((parRelacionamento.FieldByName("TIPO").AsInteger = 0), "D", "C")

                            ' Stops at the first relationship that fails, returning False. The
                            ' equality row and the relationships already written stay saved, and
                            ' no log entry is made.
                            If Not vIgualdadeContabilDAO.GravaIgualdadeRelacionamento(vDados) Then
                                Exit Function
                            Else
                                parRelacionamento.MoveNext()
                            End If

                        End While

                        glbFuncao = "Igualdade Contábil"
                        glbServico = "Inclusão/Alteração:"
                        glbServico = glbServico & " Código: " & CStr(parIgualdadeContabil)
                        glbServico = glbServico & " Vigência: " & CStr(parDtVigencia)

                        ' The log entry is written only after every relationship has been saved,
                        ' and True depends on that write succeeding.
                        If funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                            GravaCadastroIgualdade = True
                        End If

                    End If

                End If

            End If

        End If

    End Function


End Class
