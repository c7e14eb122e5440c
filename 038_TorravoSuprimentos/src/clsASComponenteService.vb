''' <summary>
''' Provides shared helpers that a service entry point uses to validate a request and report
''' problems in a return container. VerificaDLL selects the ODBC database for the running executor
''' system and then checks two preconditions: for the PP executor, a minimum database version, and
''' for every request, a non-blank "Comando" field. ValidaCampo checks that a named field exists.
''' Each failed check writes its text through InsereMensagem into the "Retorno" field and then calls
''' LancaSilentAbort.
''' </summary>
Public Class clsASComponenteService

    Public Const MENSAGEM_RETORNO As String = "Retorno"

    Public Shared Sub InsereMensagem(dadosMensagem As SULibrary.clsContainer, nomeCampo As String, mensagem As String)
        Dim dadosMensagemSplit As New SULibrary.clsContainer
        ' Breaks the message on ";" into rows of a temporary container, one row per piece, in
        ' field "Campo".
        dadosMensagemSplit.SplitS("Campo", ";", mensagem)

        dadosMensagemSplit.MoveFirst()
        While Not dadosMensagemSplit.EOF
            ' A new record is appended before each assignment, so "a;b" adds two rows to
            ' dadosMensagem instead of overwriting one field.
            dadosMensagem.Insert()
            dadosMensagem.Fields(nomeCampo).AsString = dadosMensagemSplit.FieldByName("Campo").AsString
            dadosMensagemSplit.MoveNext()
        End While
    End Sub

    Public Shared Sub InsereMensagemRetorno(retorno As SULibrary.clsContainer, mensagem As String)
        retorno.Fields(MENSAGEM_RETORNO).AsString = mensagem
    End Sub

    Public Shared Sub VerificaDLL(dados As SULibrary.clsContainer, retorno As SULibrary.clsContainer)

        ' If the executor matches none of the four systems, glbDataBaseODBC keeps whatever value
        ' it already had.
        If glbSistemaExecutor = EBancos.ePP Then
            SULibrary.modSUSQL.glbDataBaseODBC = glbDataBasePPODBC
        ElseIf glbSistemaExecutor = EBancos.eLC Then
            SULibrary.modSUSQL.glbDataBaseODBC = glbDataBaseLCODBC
        ElseIf glbSistemaExecutor = EBancos.eCM Then
            SULibrary.modSUSQL.glbDataBaseODBC = glbDataBaseCMODBC
        ElseIf glbSistemaExecutor = EBancos.eAF Then
            SULibrary.modSUSQL.glbDataBaseODBC = glbDataBaseAFODBC
        End If

        Dim versaoSuprimentos As Integer = SULibrary.modSULIB.supRetornaVersao()
        If glbSistemaExecutor = EBancos.ePP AndAlso (5150508 > versaoSuprimentos) Then
            ' The ";" separators make InsereMensagem write this text as three rows.
            InsereMensagem(retorno, MENSAGEM_RETORNO, $"Este módulo é incompatível com o banco de dados, reinstale o kit do GARMETIX PP.; - Versão do banco de dados é {versaoSuprimentos}; - Versão do módulo Jalbenia.Suprimentos Compativel é {5150508}")
            [AS].Comum.modTrataErrosCompat.LancaSilentAbort(Nothing)
        End If

        If String.IsNullOrWhiteSpace(dados.FieldByName("Comando").AsString) Then
            InsereMensagem(retorno, MENSAGEM_RETORNO, "Não foi informado o Serviço da DLL a ser executado.")
            [AS].Comum.modTrataErrosCompat.LancaSilentAbort(Nothing)
        End If
    End Sub

    Public Shared Sub PreencheUsuario(cdUsuario As Short)
        ' Prefixes "1" to the code padded to three digits: cdUsuario 7 gives "1007", so 1007, and
        ' 123 gives 1123.
        glbcdUsuarioAutentica = CShort("1" & VBLibrary.VB6Methods.Format6(cdUsuario, "000"))
        SULibrary.modSULIB.glbCdUsuario = cdUsuario
    End Sub

    Public Shared Sub ValidaCampo(dados As SULibrary.clsContainer, retorno As SULibrary.clsContainer, nomeCampo As String, descricaoCampo As String)
        ' Only the field's presence is checked; an existing field with an empty value passes.
        If Not dados.FieldExists(nomeCampo) Then
            InsereMensagem(retorno, MENSAGEM_RETORNO, $"Campo {descricaoCampo} não enviado ao serviço")
            [AS].Comum.modTrataErrosCompat.LancaSilentAbort(Nothing)
        End If
    End Sub

End Class
