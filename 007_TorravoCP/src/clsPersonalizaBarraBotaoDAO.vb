' Reads and writes toolbar-button configuration through glbDataBasePAODBC. BARRA_BOTOES holds the
' module's buttons and BARRA_BOTOES_USUARIO holds per-user overrides. CarregaConfiguracoesUsuario
' merges the two, and the other methods call it with user -9999 to get a module's button list.
' GravaBarraBotoes brings BARRA_BOTOES in line with a given list. GravaConfiguracoesUsuario
' replaces a user's overrides, and BarraBotoesMudou compares two lists by button name.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

<System.Runtime.InteropServices.ProgId("CPGeral.clsPersonalizaBarraBotaoDAO"), VBLibrary.VB6Object("CPGeral.clsPersonalizaBarraBotaoDAO")> _
Public Class clsPersonalizaBarraBotaoDAO
    Public Function CarregaConfiguracoesUsuario(parModulo As Short, parUsuario As Short, ByRef parConfiguracao As SULibrary.clsContainer) As Boolean
        Dim lfSQL As String = ""
        
        ' The parameter is ByRef, so a container created here is returned to the caller.
        If parConfiguracao Is Nothing Then
            parConfiguracao = New SULibrary.clsContainer()
        End If
        lfSQL = "SELECT Botoes.ID ID_BARRA_BOTOES, Botoes.MODULO, Botoes.NOME_BOTAO, "
        ' A user's override wins when a matching row exists and the column is not null; otherwise
        ' the button's default is used. Example: default VISIVEL 1 and user row VISIVEL 0 give 0.
        lfSQL = lfSQL & " COALESCE(Usuario.VISIVEL, Botoes.VISIVEL) VISIVEL,"
        lfSQL = lfSQL & " COALESCE(Usuario.SEPARADOR, Botoes.SEPARADOR ) SEPARADOR"
        lfSQL = lfSQL & "  FROM BARRA_BOTOES Botoes "
        lfSQL = lfSQL & "  LEFT JOIN BARRA_BOTOES_USUARIO Usuario "
        lfSQL = lfSQL & "    ON Botoes.ID = Usuario.ID_BARRA_BOTOES AND Usuario.USUARIO = " & parUsuario
        lfSQL = lfSQL & " WHERE Botoes.MODULO  = " & parModulo
        ' Buttons tagged '@@' are left out, and rows come back in ORDEM sequence.
        lfSQL = lfSQL & "   AND Botoes.TAG <> '@@' "
        lfSQL = lfSQL & " ORDER BY Botoes.ORDEM"
        
        Return parConfiguracao.LoadFromSQL(lfSQL, glbDataBasePAODBC)        
    End Function
    
    Private Function ApagaBotao(parID As Integer) As Boolean
        Dim lfSQL As String = ""
        
        lfSQL = ""
        lfSQL = lfSQL & "DELETE FROM BARRA_BOTOES"
        lfSQL = lfSQL & " WHERE ID = " & parID

        Return supExecutaSQL(lfSQL, , glbDataBasePAODBC)
            
    End Function
    
    Public Function ApagaConfiguracoesUsuario(parModulo As Short, parUsuario As Short, parIDBotao As Integer) As Boolean
        Dim lfSQL As String = ""

        lfSQL = ""
        ' Uses DELETE ... FROM join syntax. A user or button filter is added only when its value
        ' is above zero. Example: (module, -9999, 15) removes every user's override for button 15
        ' in that module.
        lfSQL = lfSQL & "DELETE BARRA_BOTOES_USUARIO"
        lfSQL = lfSQL & " FROM BARRA_BOTOES"
        lfSQL = lfSQL & " WHERE BARRA_BOTOES.ID = BARRA_BOTOES_USUARIO.ID_BARRA_BOTOES"
        If parUsuario > 0 Then
            lfSQL = lfSQL & "   AND BARRA_BOTOES_USUARIO.USUARIO = " & parUsuario
        End If
        If parIDBotao > 0 Then
            lfSQL = lfSQL & "   AND BARRA_BOTOES_USUARIO.ID_BARRA_BOTOES = " & parIDBotao
        End If
        lfSQL = lfSQL & "   AND BARRA_BOTOES.MODULO = " & parModulo

        Return supExecutaSQL(lfSQL, , glbDataBasePAODBC)

    End Function

    Private Function funRetornaID(parModulo As enumModulo, parNome As String) As Integer
        ' Looks the button up by module and name and returns 0 when none exists.
        Return supValorSQL("SELECT ID FROM BARRA_BOTOES WHERE MODULO = " & parModulo & " AND NOME_BOTAO = " & funSQLAjustaString_SQLSemConversao(parNome), , glbDataBasePAODBC, "ID", 0)
    End Function

    ''' <summary>
    ''' Compares only the row count and the set of NOME_BOTAO values; visibility, separator and
    ''' order are ignored. Example: the same names in a different order give False. A failed load
    ''' also gives False.
    ''' </summary>
    Public Function BarraBotoesMudou(ByVal parModulo As Short, ByVal parConfiguracao As SULibrary.clsContainer) As Boolean
        Dim lfContainerDB As SULibrary.clsContainer = New SULibrary.clsContainer
        
        If Not CarregaConfiguracoesUsuario(parModulo, -9999, lfContainerDB) Then
            BarraBotoesMudou = False
            Exit Function
        End If
        'Testa a quantidade de registros dos containers
        If lfContainerDB.Count <> parConfiguracao.Count Then
            BarraBotoesMudou = True
            Exit Function
        End If
        'Percorrendo no container da classe e avaliando diferenças com o recordSet
        lfContainerDB.MoveFirst()
        While Not lfContainerDB.EOF
            If Not parConfiguracao.Locate("NOME_BOTAO", lfContainerDB.FieldByName("NOME_BOTAO").AsString) Then
                BarraBotoesMudou = True
                Exit Function
            End If
            lfContainerDB.MoveNext()
        End While
        parConfiguracao.MoveFirst()
        'Percorrendo no recordSet e avaliando diferenças com o container da classe
        While Not parConfiguracao.EOF
            If Not lfContainerDB.Locate("NOME_BOTAO", parConfiguracao.FieldByName("NOME_BOTAO").AsString) Then
                BarraBotoesMudou = True
                Exit Function
            End If
            parConfiguracao.MoveNext()
        End While
        BarraBotoesMudou = False
    End Function
    
    Public Function GravaBarraBotoes(parModulo As Short, parConfiguracao As SULibrary.clsContainer) As Boolean
        Dim lfContainerDB As clsContainerDB = New clsContainerDB
        Dim lfContainerBotoes As SULibrary.clsContainer = New SULibrary.clsContainer
        
        If Not CarregaConfiguracoesUsuario(parModulo, -9999, lfContainerBotoes) Then
            GravaBarraBotoes = False
            Exit Function
        End If
        ' Apaga somente aquelas que foram desmarcadas
        lfContainerBotoes.MoveFirst()
        While Not lfContainerBotoes.EOF
            If Not parConfiguracao.Locate("NOME_BOTAO", lfContainerBotoes.FieldByName("NOME_BOTAO").AsString) Then
                If Not ApagaConfiguracoesUsuario(parModulo, -9999, lfContainerBotoes.FieldByName("ID_BARRA_BOTOES").AsInteger) Then
                    GravaBarraBotoes = False
                    Exit Function
                End If
                If Not ApagaBotao(lfContainerBotoes.FieldByName("ID_BARRA_BOTOES").AsInteger) Then
                    GravaBarraBotoes = False
                    Exit Function
                End If
            End If
            lfContainerBotoes.MoveNext()
        End While
        ' Adiciona novos botões
        lfContainerDB.Inicializar("BARRA_BOTOES", enuBancoFinanceira.enuFinanceiro, enumTipoParametroSelect)
        lfContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        lfContainerDB.GeraId = True
        lfContainerDB.CamposChave = "ID"
        lfContainerDB.CampoID = "ID"
        parConfiguracao.MoveFirst()
        While Not parConfiguracao.EOF
            lfContainerDB.Data.LoadRecordFromContainer(parConfiguracao)
            lfContainerDB.Data.FieldByName("ID").AsInteger = funRetornaID(parModulo, lfContainerDB("NOME_BOTAO").AsString)
            lfContainerDB.Data.FieldByName("DATA_INCLUSAO").AsDate = fugRetornaDataCorrente()
            lfContainerDB.Data.FieldByName("MODULO").AsInteger = parModulo
            lfContainerDB.Data.FieldByName("ORDEM").AsInteger = parConfiguracao.Index
            ' A failed write returns False through Erro. Rows written before it are not undone by
            ' this method.
            If Not lfContainerDB.Executar Then
                GoTo Erro
            End If
            parConfiguracao.MoveNext()
        End While
        GravaBarraBotoes = True
        Exit Function
Erro:
        lfContainerDB = Nothing
        lfContainerBotoes = Nothing
        GravaBarraBotoes = False
    End Function
    
    Public Function GravaConfiguracoesUsuario( parModulo As Short,  parUsuario As Short,  parConfiguracao As SULibrary.clsContainer) As Boolean
        Dim lfContainerDB As clsContainerDB
        
        ' Passing 0 as the button removes all of this user's overrides in the module. With
        ' parUsuario at or below zero, the delete covers every user in the module. If the delete
        ' fails, nothing is inserted and the result is False.
        If ApagaConfiguracoesUsuario(parModulo, parUsuario, 0) Then
            lfContainerDB = New clsContainerDB
            lfContainerDB.Inicializar("BARRA_BOTOES_USUARIO", enuBancoFinanceira.enuFinanceiro, enumTipoParametroSelect)
            lfContainerDB.Servico = enumContainerDBServico.enuInsert
            lfContainerDB.GeraId = True
            lfContainerDB.CampoID = "ID"
            parConfiguracao.MoveFirst()
            While Not parConfiguracao.EOF
                lfContainerDB.Data.LoadRecordFromContainer(parConfiguracao)
                lfContainerDB.Data.FieldByName("USUARIO").AsString = parUsuario
                lfContainerDB.Data.FieldByName("DATA_INCLUSAO").AsDate = fugRetornaDataCorrente()
                ' Each inserted override records the current date and its position in the given
                ' list as ORDEM.
                lfContainerDB.Data.FieldByName("ORDEM").AsInteger = parConfiguracao.Index
                If Not lfContainerDB.Executar Then
                    GoTo Erro
                End If
                parConfiguracao.MoveNext()
            End While
            GravaConfiguracoesUsuario = True
            Exit Function
        End If
Erro:
        lfContainerDB = Nothing
        GravaConfiguracoesUsuario = False
    End Function

End Class
