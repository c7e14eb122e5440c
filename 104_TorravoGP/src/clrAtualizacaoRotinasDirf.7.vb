Imports SULibrary

Partial Public Class clrAtualizacaoRotinasDirf
    Inherits SULibrary.SUControlador

#Region " Declarações Globais "

    'Variáveis para Filtros (carregadas na rotina Carrega_FiltrosFunc())

    'Variáveis Auxiliares para Movimentação

    'Variáveis locais

    Dim locTabelaValidaDIRF As Object

#End Region

#Region " Controles de Tela "

#End Region

#Region " Rotinas "

    ''' <summary>
    ''' Objetivo  : Elimina as tabelas FichaFinanceiraDirf e de validação da DIRF,
    '''             retirando antes as suas constraints
    ''' Parâmetros: Nenhum.
    ''' Retorno   : Nenhum.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeletaTabela()

        Dim lngFF As VBLibrary.DAORecordset    'Recordset de consulta

        ' A failing step is skipped and the next one runs, so one constraint that cannot be
        ' dropped does not stop the others or the table drop.
        On Error Resume Next

        Dim locSQL As String

        'Retira PK da tabela FichaFinanceiraDirf (p/permitir DELETE)
        'Camada de Acesso a Dados would not allow it!! E por isso...

        locSQL = "SELECT *"
        locSQL = locSQL & " from sysobjects"
        locSQL = locSQL & " WHERE parent_obj in"
        locSQL = locSQL & " (Select sysindexes.id"
        locSQL = locSQL & " from sysindexes, sysobjects"
        locSQL = locSQL & " where sysobjects.id = sysindexes.id"
        locSQL = locSQL & " and sysobjects.name = '" & locFichaFinanceiraDirf & "')"

        If supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, lngFF) Then
            ' When no child objects are found, the index names of the table are tried as
            ' constraint names instead.
            If lngFF.EOF Then
                lngFF.Close()
                '----- O "SELECT" abaixo não funcionou pq o "PK_ ..." é uma "constraint" e não um índice, apesar de ser implementado fisicamente
                '----- Da forma que está abaixo funciona, mas não deleta as "constraints" internas do ACCESS
                locSQL = "Select sysindexes.*"
                locSQL = locSQL & " from sysindexes, sysobjects"
                locSQL = locSQL & " where sysobjects.id = sysindexes.id"
                locSQL = locSQL & " and sysobjects.name = '" & locFichaFinanceiraDirf & "'"
                If supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, lngFF) Then
                    Do While Not lngFF.EOF
                        locSQL = "ALTER TABLE " & locFichaFinanceiraDirf & " "
                        locSQL = locSQL & "DROP CONSTRAINT " & lngFF!Name.Value
                        If Not supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dinâmico_Com_Edição, glbPlataforma) Then
                            'Nem gera mensagem
                        End If
                        lngFF.MoveNext()
                    Loop
                End If
            Else
                ' Each row is one constraint; its Name goes into DROP CONSTRAINT and a failed drop
                ' is ignored.
                Do While Not lngFF.EOF
                    locSQL = "ALTER TABLE " & locFichaFinanceiraDirf & " "
                    locSQL = locSQL & "DROP CONSTRAINT " & lngFF!Name.Value
                    If Not supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dinâmico_Com_Edição, glbPlataforma) Then
                        'Nem gera mensagem
                    End If
                    lngFF.MoveNext()
                Loop
            End If
            lngFF.Close()
        End If

        'Deleta tabela FichaFinanceiraDirf
        locSQL = "Select count(*) as numero from sysobjects "
        locSQL = locSQL & " Where Name = '" & locFichaFinanceiraDirf & "'"
        If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, lngFF) Then
            ' If the existence query itself fails, the routine ends here and the validation table
            ' below is left untouched.
            Exit Sub
        Else
            If lngFF!Numero.Value > 0 Then
                locSQL = "Drop Table " & locFichaFinanceiraDirf

                If Not supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dinâmico_Com_Edição, glbPlataforma) Then    'Faz o "drop"
                End If
            End If
        End If
        lngFF.Close()

        '#################################################################################################

        'Retira PK da tabela DirfValidaDIRF (p/permitir DELETE)
        'Camada de Acesso a Dados would not allow it!! E por isso...
        locSQL = "SELECT *"
        locSQL = locSQL & " from sysobjects"
        locSQL = locSQL & " WHERE parent_obj in"
        locSQL = locSQL & " (Select sysindexes.id"
        locSQL = locSQL & " from sysindexes, sysobjects"
        locSQL = locSQL & " where sysobjects.id = sysindexes.id"
        locSQL = locSQL & " and sysobjects.name = '" & locTabelaValidaDIRF & "')"

        If supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, lngFF) Then
            If lngFF.EOF Then
                lngFF.Close()
                '----- O "SELECT" abaixo não funcionou pq o "PK_ ..." é uma "constraint" e não um índice, apesar de ser implementado fisicamente
                '----- Da forma que está abaixo funciona, mas não deleta as "constraints" internas do ACCESS
                locSQL = "Select sysindexes.*"
                locSQL = locSQL & " from sysindexes, sysobjects"
                locSQL = locSQL & " where sysobjects.id = sysindexes.id"
                locSQL = locSQL & " and sysobjects.name = '" & locTabelaValidaDIRF & "'"
                If supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, lngFF) Then
                    Do While Not lngFF.EOF
                        locSQL = "ALTER TABLE " & locTabelaValidaDIRF & " "
                        locSQL = locSQL & "DROP CONSTRAINT " & lngFF!Name.Value
                        If Not supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dinâmico_Com_Edição, glbPlataforma) Then
                            'Nem gera mensagem
                        End If
                        lngFF.MoveNext()
                    Loop
                End If
            Else
                Do While Not lngFF.EOF
                    locSQL = "ALTER TABLE " & locTabelaValidaDIRF & " "
                    locSQL = locSQL & "DROP CONSTRAINT " & lngFF!Name.Value
                    If Not supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dinâmico_Com_Edição, glbPlataforma) Then
                        'Nem gera mensagem
                    End If
                    lngFF.MoveNext()
                Loop
            End If
            lngFF.Close()
        End If

        'Faz o "drop" da Tabela dirfvalida_ano
        locSQL = "Select count(*) as numero from sysobjects "
        locSQL = locSQL & " Where Name = '" & locTabelaValidaDIRF & "'"
        If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, lngFF) Then
            Exit Sub
        Else
            If lngFF!Numero.Value > 0 Then
                locSQL = "Drop Table " & locTabelaValidaDIRF

                If Not supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dinâmico_Com_Edição, glbPlataforma) Then    'Faz o "drop"
                End If
            End If
        End If
        lngFF.Close()

    End Sub

    ''' <summary>
    ''' Objetivo  : CRIA OS PROCEDIMENTOS DA ROTINA DE DIRF.
    ''' Parâmetros: Nenhum.
    ''' Retorno   : Nenhum.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CriaProcedure() As Boolean

        Dim rrsCheca As VBLibrary.DAORecordset  'Recordset de consulta

        Try

            'Procedure para inserção de Fichas Financeiras do MES, MEP e  RENDIMENTOS_DIVERSOS
            Dim locSQL As String
            'Checa se Procedure já existe para apagá-la
            locSQL = "Select count(*) as numero from sysobjects "
            ' The procedure is dropped first because CREATE PROCEDURE fails when the name already
            ' exists.
            locSQL = locSQL & " Where category=0 and name ='InsereFichaFinanceiraDIRF'"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, rrsCheca) Then
                ' False only when the existence query fails; an error from Execute leaves through
                ' Finally and reaches the caller.
                CriaProcedure = False
                Exit Function
            Else
                If rrsCheca!Numero.Value > 0 Then
                    locSQL = "Drop Procedure InsereFichaFinanceiraDIRF"
                    glbDatabaseEmpresaODBC.Execute(locSQL, 0)
                End If
            End If


            locSQL = "CREATE PROCEDURE InsereFichaFinanceiraDIRF"
            locSQL = locSQL & " @CdMatricula INT,@sqContrato smallint, @dtCompetencia Datetime,"
            locSQL = locSQL & " @tpCalculo smallint, @sqHabilitacao smallint, @cdVerba smallint,"
            locSQL = locSQL & " @inRetificacao varchar (1), @InHabilitadoMovto varchar (1),"
            locSQL = locSQL & " @dtPagamento datetime, @vlComplemento varchar (8), @vlBaseCalculo float,"
            locSQL = locSQL & " @vlIntegral Float, @vlMensal float, @vlAuxiliar Float, @qtIntegral money,"
            locSQL = locSQL & " @qtMensal money, @inGerado varchar (1), @qtHorasIntegral float, @qtHorasMensal float"
            ' Each insert runs at SERIALIZABLE isolation. The parameter list in VALUES and the
            ' column list must stay in the same order, one value per column.
            locSQL = locSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
            locSQL = locSQL & " INSERT INTO FichaFinanceiraDIRF ("
            locSQL = locSQL & " CdMatricula, SqContrato, dtCompetencia, tpCalculo, sqHabilitacao,"
            locSQL = locSQL & " CdVerba, inRetificacao, inHabilitadoMovto, dtPagamento,"
            locSQL = locSQL & " vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, vlAuxiliar,"
            locSQL = locSQL & " qtIntegral, qtMensal, InGerado,  qtHorasIntegral, qtHorasMensal)"
            locSQL = locSQL & " VALUES ("
            locSQL = locSQL & " @CdMatricula, @SqContrato, @dtCompetencia, @tpCalculo, @sqHabilitacao,"
            locSQL = locSQL & " @CdVerba, @inRetificacao, @inHabilitadoMovto, @dtPagamento,"
            locSQL = locSQL & " @VlComplemento, @vlBaseCalculo, @vlIntegral, @vlMensal, @vlAuxiliar,"
            locSQL = locSQL & " @qtIntegral, @qtMensal, @InGerado, @qtHorasIntegral, @qtHorasMensal)"
            glbDatabaseEmpresaODBC.Execute(locSQL, 0)

            CriaProcedure = True

        Finally
            ' Closed on every path, including an error raised by Execute.
            If rrsCheca IsNot Nothing Then
                rrsCheca.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Objetivo  : Elimina e recria a tabela de valores de todas as rubricas
    '''             das Fichas Financeiras de Todos os funcionários.
    ''' Parâmetros: Nenhum.
    ''' Retorno   : Falso - caso tenha criado a tabela, Verdadeiro - caso não tiver criado.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CriaTabelaValores() As Boolean

        Dim rrsTabelaValor As VBLibrary.DAORecordset  'Recordset de consulta

        ' Any runtime error jumps to L0 and returns the value set so far.
        On Error GoTo L0

        'Inicia flag de resultado OK
        CriaTabelaValores = False

        'Processa apenas quando forem todos os funcionários
        If Not (dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And chkTodos.Value = 1) Then Exit Function

        'Se full, elimina tabela existente
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And chkTodos.Value = 1 Then     'Todos
            '----- Este "SELECT" não permite pq confunde na ordem alfabética com DirfValor1996 e
            '----- DirfValor1999. Foi retirado o asterisco (*) em 12/03/2002
            Dim locSQL As String = $"SELECT count(*) as numero
                    FROM sysobjects
                    WHERE Name = 'DirfValor{glfAnoBase}'"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, rrsTabelaValor) Then
                Exit Function
            Else
                If rrsTabelaValor!Numero.Value > 0 Then
                    locSQL = $"Drop Table DirfValor{glfAnoBase}"
                    If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dinâmico_Com_Edição, glbPlataforma) Then
                        'Nem gera mensagem
                    End If
                End If
            End If
            rrsTabelaValor.Close()
        End If

        'Se full e de 99 (ano retroativo), elimina tabela existente
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And chkTodos.Value = 1 Then     'Todos
            '----- Este "SELECT" não permite pq confunde na ordem alfabética com DirfValor1996 e
            '----- DirfValor1999. Foi retirado o asterisco (*) em 12/03/2002
            Dim locSQL As String = $"SELECT count(*) as numero
                    FROM sysobjects
                    WHERE Name = 'DirfValor{glfAnoBase}'"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, rrsTabelaValor) Then
                Exit Function
            Else
                If rrsTabelaValor!Numero.Value > 0 Then
                    locSQL = $"Drop Table DirfValor{glfAnoBase}"
                    If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dinâmico_Com_Edição, glbPlataforma) Then
                        'Nem gera mensagem(apenas não deleta, se for de 1999)
                    End If
                End If
            End If
            rrsTabelaValor.Close()
        End If

        'Cria tabela de DIRF
        Dim sSQL As String = $"CREATE TABLE DirfValor{glfAnoBase}("
        sSQL = sSQL & "cdMatricula float NOT NULL,"
        sSQL = sSQL & "sqContrato smallint NOT NULL,"
        sSQL = sSQL & "CdPessoa float NOT NULL,"
        sSQL = sSQL & "cdTopico smallint NOT NULL,"
        sSQL = sSQL & "cdSubTopico smallint NOT NULL,"
        sSQL = sSQL & "cdVerba smallint NOT NULL,"
        sSQL = sSQL & "VlMes1 Float,"
        sSQL = sSQL & "VlMes2 Float,"
        sSQL = sSQL & "VlMes3 Float,"
        sSQL = sSQL & "VlMes4 Float,"
        sSQL = sSQL & "VlMes5 Float,"
        sSQL = sSQL & "VlMes6 Float,"
        sSQL = sSQL & "VlMes7 Float,"
        sSQL = sSQL & "VlMes8 Float,"
        sSQL = sSQL & "VlMes9 Float,"
        sSQL = sSQL & "VlMes10 Float,"
        sSQL = sSQL & "VlMes11 Float,"
        sSQL = sSQL & "VlMes12 Float,"
        ' The comma after VlMes13 is closed by InControle, which both branches append last without
        ' a trailing comma.
        sSQL = sSQL & "VlMes13 Float,"

        If glfAnoBase < 2010 Then
            sSQL = sSQL & "InControle Float"
        Else
            sSQL = sSQL & "cdTipoRegistro VARCHAR(8),"
            sSQL = sSQL & "InControle Float"
        End If

        'Marcadores de beneficiário de dependentes, a partir de 2016, com o novo eSocial
        If glfAnoBase >= 2016 Then sSQL = sSQL & ", cdBeneficiario smallint not null"

        sSQL = sSQL & ")"

        If Not supCreateRecordset(sSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dinâmico_Com_Edição, glbPlataforma) Then
            ' True reports that the table was not created; the primary key below is then not
            ' attempted.
            CriaTabelaValores = True
            Exit Function
        End If

        'Cria chave primaria de DIRF
        sSQL = $"ALTER TABLE DirfValor{glfAnoBase} WITH NOCHECK ADD"
        sSQL = sSQL & $" CONSTRAINT PK_DirfValor{glfAnoBase} PRIMARY KEY CLUSTERED"
        sSQL = sSQL & "(cdMatricula,sqContrato,CdPessoa,cdTopico,cdSubTopico,cdverba"
        ' The key must include cdBeneficiario exactly when the CREATE TABLE above added it, so
        ' both use the same condition, glfAnoBase >= 2016.
        If glfAnoBase >= 2016 Then sSQL = sSQL & ", cdBeneficiario"
        sSQL = sSQL & ")"
        sSQL = sSQL & " ON [PRIMARY]"

        ' A failure adding the key is ignored and the result stays False, the same as for a
        ' created table.
        If Not supCreateRecordset(sSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dinâmico_Com_Edição, glbPlataforma) Then
            'Nem gera mensagem
        End If

L0:
    End Function

    ''' <summary>
    ''' Objetivo  : Processa a tecla pressionada
    '''             e define a ação relacionada a ela
    '''             Ser&#225; acionada quando uma tecla for pressionada
    ''' Parâmetros: KeyCode - código da tecla pressionada:
    '''                 - 27 = código da tecla ESC
    '''             Shift - estado das teclas especiais caso a tecla pressionada tenha sido
    '''                     combinada com as teclas Shift e/ou Ctrl
    ''' Retorno   : Nenhum
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            'Se tecla ESC pressionada
            If KeyCode = 27 Then
                ' Only sets the flag, once, and only while a message text is held; a second Esc
                ' changes nothing.
                If locAviso <> "" And glfCancela = False Then     'Tenta cancelar apenas se mensagem não tiver sido feita
                    glfCancela = True
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region " Eventos "

    ''' <summary>
    ''' Objetivo  : Executa as rotinas que serão processadas
    '''             no momento em que o form é carregado
    '''             Ser&#225; acionada antes que qualquer evento seja
    '''             gerado pelo form
    ''' Parâmetros: Nenhum
    ''' Retorno   : Nenhum
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Form_Load()
        Try

            MontaTela()

            ' Reset on every load so the unload check starts from allowing the form to close.
            LocMantemFormAberto = False


            ' A caption left by MontaTela means the screen cannot run: the buttons are disabled
            ' and centring, permissions and the installation lookup are skipped.
            If lblMensagem.Caption <> "" Then

                'Desabilita botões
                sbbButtonBar.Buttons("Atualiza").Enabled = False
                sbbButtonBar.Buttons("Seleciona").Enabled = False
                sbbButtonBar.Buttons("Limpa").Enabled = False

            Else

                supCentralizaForm(CType(Form, Object))

                supTornaLabelTransparente(CType(Form, Object))

                supAtribuiPermissaoBotoes(CType(Form, Object))

                'Habilita Botão Atualizar
                sbbButtonBar.Buttons("Atualiza").Enabled = supPermiteGravacao(CType(Form, Object), False, False)

                'Ajusta Format das Máscaras Monetárias
                ' Variável global do modcalculo que indica o número de casas decimais
                ' para formatação.
                glbTipoFormatacao = 3

                BuscaInstalacao()

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Objetivo  : Processa as rotinas que ser&#227;o executadas no momento
    '''             em que o form for descarregado
    '''             Ser&#225; executada antes que o form seja descarregado
    '''             Atrav&#233;s do par&#226;metro Cancel, &#233;  poss&#237;vel cancelar o evento
    ''' Parâmetros: Cancel - alocação que indica se o evento Unload deve ser cancelado.
    '''             Para cancelar o evento, basta passar o valor 1, sen&#227;o passar o valor 0.
    '''             Para passar o valor 1, definir Cancel=1
    ''' Retorno   : Nenhum
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Form_Unload(ByRef Cancel As Short)

        ' Errors here are ignored so closing the form is never blocked; Cancel is never set.
        On Error Resume Next

        'Faz alteração da empresa corrente

        If LoccdEmpresaOutra = glbCdEmpresa Then Exit Sub
        ' Recorded before AbreEmpresaProcessa, so a second Unload exits at the check above while
        ' glbCdEmpresa is unchanged.
        LoccdEmpresaOutra = glbCdEmpresa
        AbreEmpresaProcessa()

    End Sub
#End Region
End Class
