' Runs a sequence of validation checks with a progress window, after rebuilding three SQL views
' over ItensEmpenho. sugValidaArquivo_RS sets up the window and a table of step messages,
' recreates the views, then calls the check routines in a fixed order, updating the window before
' each call. The number of steps depends on glbExercicio: twelve from 2018 on, ending with the
' creditor check, and eleven before that. Steps six onward run only when the ParametrosMovimento
' query condition holds, and only that path hides the window. All SQL is built in the shared
' glbSQL buffer and sent through supCreateRecordset against glbDatabaseMvto.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.clsProgresso
Imports Newtonsoft.Json
Imports Torravo.CP
Imports GARMETIX.Financeira.Utils

Partial Module modValidacaoTCE_RS

    ''' <summary>
    ''' sugValidaArquivo_RS declares its own local snpArquivo, so its ParametrosMovimento read does
    ''' not touch this module-level field.
    ''' </summary>
    Private snpArquivo As DAORecordset
    Private locLinha As String = ""
    Private locdsCatEconomica As String = ""


    Private locImprimiu As Boolean
    Private locPrimeiraCritica As Boolean
    Private locImprimiuCabecalho As Boolean
    Private CAT_MUNICIPIO As Short

    Private Sub subCriaViewsItens()

        ' If a DROP VIEW fails, for example because the view does not exist yet on a first run, or
        ' a CREATE fails, execution goes on to the next statement and no error is raised.
        On Error Resume Next

        ' Each view is dropped before it is created, so the CREATE does not fail on a view left
        ' from an earlier run and always uses the current definition.
        glbSQL = "DROP VIEW QueryItensEmpenho "

        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, adOpenStatic, _
                              glbPlataforma) Then

        End If

        ' The three views select the same columns and the same idEmpenho = 1 and nrItem
        ' exclusions, and differ only in the idItem filter: 1 here, 2 for QueryItensAnulacao and 3
        ' for QueryItensEstAnul.
        glbSQL = "CREATE VIEW QueryItensEmpenho AS "
        glbSQL = glbSQL & "SELECT dtAnoEmissao, idEmpenho, nrEmpenho, nrSequenciaSubempenho,"
        glbSQL = glbSQL & " nrSequenciaItens, idItem, nrItem, qtItem, unItem, vlUnitarioItem,"
        glbSQL = glbSQL & " dsItem, nrSequenciaMovimento, cdUnidadeGestora"
        glbSQL = glbSQL & " FROM ItensEmpenho"
        glbSQL = glbSQL & " WHERE idItem = 1 AND idEmpenho = 1"
        glbSQL = glbSQL & " AND nrItem <> " & 100000
        glbSQL = glbSQL & " AND nrItem <> " & 200000

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, adOpenStatic, glbPlataforma) Then

        End If

        glbSQL = "DROP VIEW QueryItensAnulacao "

        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, adOpenStatic, _
                              glbPlataforma) Then

        End If

        glbSQL = "CREATE VIEW QueryItensAnulacao AS "
        glbSQL = glbSQL & "SELECT dtAnoEmissao, idEmpenho, nrEmpenho, nrSequenciaSubempenho,"
        glbSQL = glbSQL & " nrSequenciaItens, idItem, nrItem, qtItem, unItem, vlUnitarioItem,"
        glbSQL = glbSQL & " dsItem, nrSequenciaMovimento, cdUnidadeGestora"
        glbSQL = glbSQL & " FROM ItensEmpenho"
        glbSQL = glbSQL & " WHERE idItem = 2 AND idEmpenho = 1"
        glbSQL = glbSQL & " AND nrItem <> " & 100000
        glbSQL = glbSQL & "  AND nrItem <> " & 200000

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, adOpenStatic, glbPlataforma) Then


        End If

        glbSQL = "DROP VIEW QueryItensEstAnul "

        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, adOpenStatic, _
                              glbPlataforma) Then

        End If

        glbSQL = "CREATE VIEW QueryItensEstAnul AS "
        glbSQL = glbSQL & "SELECT dtAnoEmissao, idEmpenho, nrEmpenho, nrSequenciaSubempenho,"
        glbSQL = glbSQL & " nrSequenciaItens, idItem, nrItem, qtItem, unItem, vlUnitarioItem,"
        glbSQL = glbSQL & " dsItem, nrSequenciaMovimento, cdUnidadeGestora"
        glbSQL = glbSQL & " FROM ItensEmpenho"
        glbSQL = glbSQL & " WHERE idItem = 3 AND idEmpenho = 1"
        glbSQL = glbSQL & " AND nrItem <> " & 100000
        glbSQL = glbSQL & " AND nrItem <> " & 200000

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, adOpenStatic, glbPlataforma) Then


        End If

    End Sub


    Public Sub sugValidaArquivo_RS()

        Dim locProgresso As New clsProgresso
        Dim locMensagem() As String
        Dim locMaximoProgresso As Short

        ' The step count also sizes the message array. For 2018 it is 12, so the messages read
        ' "(1/12)" through "(12/12)". For 2017 it is 11, so the labels read "(n/11)".
        If glbExercicio >= 2018 Then
            locMaximoProgresso = 12
        Else
            locMaximoProgresso = 11
        End If

        ' The array is indexed from 1 to the step count, so index 0 is never used.
        ReDim locMensagem(locMaximoProgresso)

        locMensagem(1) = Space(15) & "Validando Relacionamento da Receita (1/" & locMaximoProgresso & ")" & Space(15)
        locMensagem(2) = Space(15) & "Validando Empenhos (2/" & locMaximoProgresso & ")" & Space(15)
        locMensagem(3) = Space(15) & "Validando Empenhos de Restos (3/" & locMaximoProgresso & ")" & Space(15)
        locMensagem(4) = Space(15) & "Validando Movimento de Restos (4/" & locMaximoProgresso & ")" & Space(15)
        locMensagem(5) = Space(15) & "Validando Despesa Secundária (5/" & locMaximoProgresso & ")" & Space(15)
        locMensagem(6) = Space(15) & "Validando Receita e Despesa (6/" & locMaximoProgresso & ")" & Space(15)
        locMensagem(7) = Space(15) & "Validando Órgão e Unidade (7/" & locMaximoProgresso & ")" & Space(15)
        locMensagem(8) = Space(15) & "Validando Plano de Contas (8/" & locMaximoProgresso & ")" & Space(15)
        locMensagem(9) = Space(15) & "Validando Licitações (9/" & locMaximoProgresso & ")" & Space(15)
        locMensagem(10) = Space(15) & "Validando Contas Bancárias Desativadas (10/" & locMaximoProgresso & ")" & Space(15)
        locMensagem(11) = Space(15) & "Validando Contas sem dados bancários (11/" & locMaximoProgresso & ")" & Space(15)

        ' This guard is needed because locMensagem(12) exists only when the array was sized to 12.
        ' Before 2018, writing it would go out of range.
        If glbExercicio >= 2018 Then
            locMensagem(12) = Space(15) & "Validando identificações de credores (12/" & locMaximoProgresso & ")" & Space(15)
        End If

        locProgresso.Mensagem(1) = " "
        locProgresso.Mensagem(2) = Space(15) & "Validações" & Space(15)
        locProgresso.Mensagem(3) = " "
        locProgresso.TipoImagem = enuImagemProgresso.Validacao
        locProgresso.Titulo = "Aguarde a execução..."
        locProgresso.BotaoCancela = False
        locProgresso.MostraJanela()

        ' These global header settings are set once, before any check routine runs.
        glbNomeCabecalho = "Críticas TCE-RS"
        glbImprimiuCabecalho = True

        ' The views are rebuilt before the first check starts. Any failures inside are swallowed
        ' by On Error Resume Next in subCriaViewsItens.
        Call subCriaViewsItens()

        ' Each DoEvents6 call comes before a check, so the window can show the new step text
        ' before the check runs.
        VB6Methods.DoEvents6()

        locProgresso.Mensagem(2) = locMensagem(1)

        VB6Methods.DoEvents6()

        VerificaRelacionamentoReceita()

        locProgresso.Mensagem(2) = locMensagem(2)

        VB6Methods.DoEvents6()

        ImprimeCriticaEmpenho()

        locProgresso.Mensagem(2) = locMensagem(3)

        VB6Methods.DoEvents6()

        ImprimeCriticaRestos()

        locProgresso.Mensagem(2) = locMensagem(4)

        VB6Methods.DoEvents6()

        ImprimeCriticaMovimentoRestos()

        locProgresso.Mensagem(2) = locMensagem(5)

        VB6Methods.DoEvents6()

        Dim snpArquivo As DAORecordset

        ' The rest of the sequence, from step 6 on, runs only when this comparison on the call's
        ' result holds. Otherwise the sub returns with the progress window still shown and
        ' locProgresso not released.
        If (Not supCreateRecordset("Select * from ParametrosMovimento", 0, glbDatabaseMvto, _
            glbDatabaseMvtoODBC, adOpenForwardOnly, glbPlataforma, snpArquivo)) = 0 Then

            ' Only the first row of ParametrosMovimento is read. The secondary-expense check runs
            ' only when idUtilizaSecundaria is 2. If the table has no rows, that check is skipped,
            ' but step 5's message has already been shown and the later steps still run.
            If Not snpArquivo.EOF Then
                If snpArquivo!idUtilizaSecundaria.Value = 2 Then
                    ImprimeCriticaDespesaSecundaria()
                End If
            End If
            snpArquivo.Close()

            locProgresso.Mensagem(2) = locMensagem(6)

            VB6Methods.DoEvents6()

            ImprimeCriticaRecDesp()

            locProgresso.Mensagem(2) = locMensagem(7)

            VB6Methods.DoEvents6()

            ImprimeCriticaOrgaoUnidade()

            locProgresso.Mensagem(2) = locMensagem(8)

            VB6Methods.DoEvents6()

            ImprimeCriticaPlanoContas()

            locProgresso.Mensagem(2) = locMensagem(9)

            VB6Methods.DoEvents6()

            ImprimeCriticaEmpenhoLicitacao()

            locProgresso.Mensagem(2) = locMensagem(10)

            VB6Methods.DoEvents6()

            ImprimeCriticaContaBancaria()

            locProgresso.Mensagem(2) = locMensagem(11)

            VB6Methods.DoEvents6()

            ImprimeCriticaContaSemDadosBancarios()

            ' This uses the same year test that sized the array, so message 12 and the creditor
            ' check exist together.
            If glbExercicio >= 2018 Then
                locProgresso.Mensagem(2) = locMensagem(12)

                VB6Methods.DoEvents6()

                ImprimeCriticaCredor()
            End If

            ' The window is hidden and the reference is cleared only after the last check, whether
            ' that is step 11 or step 12.
            locProgresso.EscondeJanela()
            locProgresso = Nothing
        End If

    End Sub

End Module
