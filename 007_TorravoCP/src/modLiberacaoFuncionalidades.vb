' Keeps a per-year on/off release flag for each accounting feature in the
' PPALiberacaoFuncionalidade table and answers whether a feature may be opened.
' fugInicializaLiberacaoFuncionalidade creates the table if needed, then seeds the defaults for a
' year through fugGravaLiberacaoFuncionalidade. That function upserts one row, then writes a
' crypto backup and an audit log entry. fugPodeAcessarFuncionalidade reads the flag and checks
' integrity. Wherever a year parameter is 0, glbExercicio is used.
Imports SULibrary

Public Module modLiberacaoFuncionalidades

    ''' <summary>
    ''' Retorna a descrição e os detalhes da funcionalidade de acordo com seu código (vide Sistema Unificado PAO TB017)
    ''' </summary>
    ''' <param name="parFuncionalidade">Têm a lista de funcionalidades no SU e constam de 
    ''' "AAA Validação de uso do Financeira"</param>
    Public Sub sugRetornaDescricaoLiberacaoFuncionalidade(parFuncionalidade As enumFuncionalidades, ByRef parDescricaoFuncionalidade As String, ByRef parDetalhes As String)
        ' Values not listed leave both ByRef outputs as the caller passed them.
        Select Case parFuncionalidade
            Case enumFuncionalidades.APROVA_CONTABILIZA_ORCAMENTO
                parDescricaoFuncionalidade = "Aprova / Contabiliza o Orçamento"
                parDetalhes = "PL \ LOA \ Tabelas \ Orçamento \ Aprovação do Orçamento"
            Case enumFuncionalidades.CADASTRO_PLANO_CONTAS
                parDescricaoFuncionalidade = "Cadastro do Plano de Contas"
                parDetalhes = "CP \ Arquivos \ Cadastros e ST \ Arquivos \ Contas"
            Case enumFuncionalidades.RELACIONAMENTO_CONTAS_CONTABEIS
                parDescricaoFuncionalidade = "Relacionamento de Contas Contábeis"
                parDetalhes = "CP \ Cadastros \ Rotinas Anuais"
            Case enumFuncionalidades.IMPLANTACAO_DE_SALDOS
                parDescricaoFuncionalidade = "Implantação de Saldos"
                parDetalhes = "CP \ Cadastros \ Rotinas Anuais"
            Case enumFuncionalidades.IMPLANTACAO_DE_RESTOS_A_PAGAR
                parDescricaoFuncionalidade = "Implantação de Restos a Pagar"
                parDetalhes = "CP \ Cadastros \ Rotinas Anuais"
            Case enumFuncionalidades.TRANSFERENCIA_DE_CONTAS
                parDescricaoFuncionalidade = "Transferência de Contas"
                parDetalhes = "PL \ LOA \ Tabelas \ Novo Orçamento"
            Case enumFuncionalidades.ELABORACAO_DA_LOA
                parDescricaoFuncionalidade = "Elaboração da LOA"
                parDetalhes = "PL \ LOA \ Tabelas \ Elaboração da LOA"
            Case enumFuncionalidades.ELABORACAO_DA_LDO
                parDescricaoFuncionalidade = "Elaboração da LDO"
                parDetalhes = "PL \ LDO \ Tabelas \ Elaboração da LDO"
        End Select
    End Sub

    Private Function funCriaTabela() As Boolean
        ' An existing table counts as success, and its columns are not checked.
        If fugExisteTabela("PPALiberacaoFuncionalidade", glbDataBasePAODBC) Then
            funCriaTabela = True
            Exit Function
        End If

        ' The composite key allows one row per year and feature, and a failed CREATE leaves the
        ' function False.
        If (Not supExecutaSQL("CREATE TABLE " & "PPALiberacaoFuncionalidade" & " (" &
                        "DTANOREFERENCIA           INTEGER      NOT NULL," &
                        "IDFUNCIONALIDADE          INTEGER      NOT NULL," &
                        "IDSELECIONADO             INTEGER      NOT NULL," &
                        "DTATUAL                   DATETIME     NOT NULL," &
                        "DSHASH                    VARCHAR(40)  NOT NULL," &
                        "CONSTRAINT PK_PPALIBERACAOFUNCIONALIDADE PRIMARY KEY (DTANOREFERENCIA,IDFUNCIONALIDADE))", 0, glbDataBasePAODBC)) Then
            Exit Function
        End If

        funCriaTabela = True
    End Function

    Private Function funInicializaTabela(parDtExercicio As Short) As Boolean
        ' Defaults depend on the year. For 2016 or earlier, both blocks run and all eight features
        ' are granted. For 2017, only the second block runs, granting three. For 2018 and later,
        ' nothing is written and the result is still True.
        If parDtExercicio <= 2016 Then
            ' The first failed write stops seeding and returns False, and rows already written
            ' stay in place.
            If Not fugGravaLiberacaoFuncionalidade(enumFuncionalidades.RELACIONAMENTO_CONTAS_CONTABEIS, True, parDtExercicio) Then
                Exit Function
            End If
            If Not fugGravaLiberacaoFuncionalidade(enumFuncionalidades.IMPLANTACAO_DE_SALDOS, True, parDtExercicio) Then
                Exit Function
            End If
            If Not fugGravaLiberacaoFuncionalidade(enumFuncionalidades.IMPLANTACAO_DE_RESTOS_A_PAGAR, True, parDtExercicio) Then
                Exit Function
            End If
            If Not fugGravaLiberacaoFuncionalidade(enumFuncionalidades.TRANSFERENCIA_DE_CONTAS, True, parDtExercicio) Then
                Exit Function
            End If
            If Not fugGravaLiberacaoFuncionalidade(enumFuncionalidades.ELABORACAO_DA_LOA, True, parDtExercicio) Then
                Exit Function
            End If
        End If
        If parDtExercicio <= 2017 Then
            If Not fugGravaLiberacaoFuncionalidade(enumFuncionalidades.CADASTRO_PLANO_CONTAS, True, parDtExercicio) Then
                Exit Function
            End If
            If Not fugGravaLiberacaoFuncionalidade(enumFuncionalidades.APROVA_CONTABILIZA_ORCAMENTO, True, parDtExercicio) Then
                Exit Function
            End If
            If Not fugGravaLiberacaoFuncionalidade(enumFuncionalidades.ELABORACAO_DA_LDO, True, parDtExercicio) Then
                Exit Function
            End If
        End If

        funInicializaTabela = True
    End Function

    Public Function fugGravaLiberacaoFuncionalidade(parFuncionalidade As enumFuncionalidades, paridSelecionado As Boolean, Optional parDtExercicio As Short = 0) As Boolean
        Dim db As New clsContainerDB
        Dim cripto As New GARMETIX.Financeira.FM.Aplicacao.CriptoGlobal
        cripto.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.LiberacaoFuncionalidades)

        ' A year of 0 means the current exercise year.
        If parDtExercicio = 0 Then parDtExercicio = glbExercicio

        db.Inicializar("PPALiberacaoFuncionalidade")
        ' The key fields match the table's primary key, so saving the same year and feature again
        ' targets the same row under the update-or-insert service.
        db.CamposChave = "dtAnoReferencia,idFuncionalidade"
        db.Servico = enumContainerDBServico.enuUpdateInsert
        db("dtAnoReferencia").AsInteger = parDtExercicio
        db("idFuncionalidade").AsInteger = parFuncionalidade
        ' The Boolean is stored as 1 or 0, and the access check looks for 1.
        db("idSelecionado").AsInteger = IIf(paridSelecionado, 1, 0)
        db("dtAtual").AsDate = fugRetornaDataCorrente()

        ' True only when the save, the crypto backup and the log entry all succeed. A later
        ' failure returns False even though the row has already been written.
        If db.Executar Then
            If cripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(db) Then
                glbFuncao = "Liberação de Funcionalidades"
                glbServico = "Alteração da liberação do menu " & parFuncionalidade & " no exercício " & glbExercicio & " para " & IIf(paridSelecionado, 1, 0)
                If funIncluiLog(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                    db = Nothing

                    fugGravaLiberacaoFuncionalidade = True
                End If
            End If
        End If
    End Function

    Public Function fugInicializaLiberacaoFuncionalidade(Optional parDtExercicio As Short = 0) As Boolean
        If parDtExercicio = 0 Then parDtExercicio = glbExercicio

        ' The table must exist before the seeding step writes into it.
        If Not funCriaTabela() Then
            Exit Function
        End If

        If Not funInicializaTabela(parDtExercicio) Then
            Exit Function
        End If

        fugInicializaLiberacaoFuncionalidade = True
    End Function

    ''' <summary>
    ''' Access is allowed when the table is missing or fugLicencaUsoCliente returns False. It is
    ''' denied when no row with idSelecionado = 1 exists for that feature and year. Otherwise the
    ''' crypto integrity check decides.
    ''' </summary>
    Public Function fugPodeAcessarFuncionalidade(parFuncionalidade As enumFuncionalidades, Optional parDtAnoReferencia As Short = 0) As Boolean
        Dim Retorno_Hash As String = ""

        Try
            If Not fugExisteTabela("PPALiberacaoFuncionalidade", glbDataBasePAODBC) Then
                fugPodeAcessarFuncionalidade = True
                Exit Function
            End If

            If Not fugLicencaUsoCliente() Then
                fugPodeAcessarFuncionalidade = True
                Exit Function
            End If

            If parDtAnoReferencia = 0 Then parDtAnoReferencia = glbExercicio

            ' The enum value and the year are concatenated as numbers straight into the SQL text.
            If Not supExisteSQL("SELECT 1 FROM " & "PPALiberacaoFuncionalidade" &
                                " WHERE idFuncionalidade = " & parFuncionalidade &
                                "   AND dtAnoReferencia  = " & parDtAnoReferencia &
                                "   AND idSelecionado = 1", 512, glbDataBasePAODBC) Then

                fugPodeAcessarFuncionalidade = False

                Exit Function
            End If

            'Cria objeto de criptografia e verifica se está aprovado o registro ou não
            Dim cripto As New GARMETIX.Financeira.FM.Aplicacao.CriptoGlobal
            cripto.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.LiberacaoFuncionalidades)
            ' Retorno_Hash is passed in empty, and the validation result alone becomes the answer.
            fugPodeAcessarFuncionalidade = cripto.ValidacaoIntegridade(Retorno_Hash)

        Catch ex As Exception
            ' Any exception shows its description and denies access.
            Call supSMsgBox(Err.Description, vbCritical)
            fugPodeAcessarFuncionalidade = False
        End Try
    End Function
End Module
