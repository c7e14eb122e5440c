' Keeps the employees linked to a time band for benefit generation, with one
' MOVIMENTO_GERACAO_BENEFICIO row per matricula and contract. Carrega and ValidaMatricula fill the
' shared glfDados container that Dados exposes, while Consulta fills a container that the caller
' passes in. The Valida methods check the band, the employee and any existing history before
' saving. ConsultaBotao opens the shared lookup and lists only bands whose inCriterioInicio is E,
' the same rule ValidaFaixaTempo applies. Grava and Exclui both delete all rows of the band first,
' so every save rewrites the whole band.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System

Friend Class clsMovtoGeracaoBenefMat

    'ARMAZENA OS CAMPOS NA CLASSE
    Private glfDados As New clsContainer

    'CLASSE DA FAIXA TEMPO
    Private glfFaixaTempo As New clsFaixaTempo

    ''' <summary>
    ''' Looks up the name, position and admission date for the matricula and contract and copies
    ''' them into the current record of glfDados. Returns True only when the employee exists. The
    ''' parameters are untyped and are concatenated into the SQL as given. A zero result from
    ''' supCreateRecordset means the query ran, and glbSnapShot is then closed.
    ''' </summary>
    Function ValidaMatricula(ByVal parcdMatricula, ByVal parsqContrato) As Boolean

        Dim objListaMatricula As New clsContainer

        ValidaMatricula = False

        locSQL = "          SELECT pes.nmpessoa,"
        locSQL = locSQL & "        car.dscargo,"
        locSQL = locSQL & "        fun.dtadmissao"
        locSQL = locSQL & " FROM   funcionario fun"
        locSQL = locSQL & "        INNER JOIN pessoa pes"
        locSQL = locSQL & "          ON pes.cdpessoa = fun.cdpessoa"
        locSQL = locSQL & "        INNER JOIN cargo car"
        locSQL = locSQL & "          ON car.cdcargo = fun.cdcargo"
        locSQL = locSQL & " WHERE  fun.cdMatricula = " & parcdMatricula
        locSQL = locSQL & "        AND fun.sqcontrato = " & parsqContrato

        'OBTEM A DESCRICAO DO FUNCIONÁRIO
        If Not supCreateRecordset(locSQL, , , glbDatabaseEmpresaODBC) Then
            If Not glbSnapShot.EOF Then
                ValidaMatricula = True
                glfDados.Fields("nmpessoa").AsString = glbSnapShot("NmPessoa").Value
                glfDados.Fields("dsCargo").AsString = glbSnapShot("DsCargo").Value
                glfDados.Fields("dtAdmissao").AsDate = glbSnapShot("dtAdmissao").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Loads into glfDados the band's employees, joined to their name, position and admission date.
    ''' A matricula of zero or less, which is the default, loads the whole band. A positive
    ''' matricula narrows the result to that matricula and contract, so parsqContrato is used only
    ''' in that case.
    ''' </summary>
    Public Function Carrega(ByVal parCdFaixaTempo As Integer,
                            Optional ByVal parcdMatricula As Integer = 0,
                            Optional ByVal parsqContrato As Short = 0) As Boolean

        Dim locSQL As String = "          SELECT mgb.cd_faixa_tempo,"
        locSQL &= "        mgb.cd_matricula,"
        locSQL &= "        mgb.sq_contrato,"
        locSQL &= "        pes.nmpessoa,"
        locSQL &= "        car.dscargo,"
        locSQL &= "        fun.dtadmissao,"
        locSQL &= "        mgb.dt_inicio_beneficio,"
        locSQL &= "        mgb.nr_periodos_anteriores"
        locSQL &= " FROM   movimento_geracao_beneficio mgb"
        locSQL &= "        INNER JOIN funcionario fun"
        locSQL &= "          ON mgb.cd_matricula = fun.cdmatricula"
        locSQL &= "        AND mgb.SQ_CONTRATO = fun.SqContrato"
        locSQL &= "        INNER JOIN pessoa pes"
        locSQL &= "          ON pes.cdpessoa = fun.cdpessoa"
        locSQL &= "        INNER JOIN cargo car"
        locSQL &= "          ON car.cdcargo = fun.cdcargo"
        locSQL &= " WHERE mgb.CD_FAIXA_TEMPO = " & parCdFaixaTempo

        If parcdMatricula > 0 Then
            locSQL &= " AND mgb.CD_MATRICULA = " & parcdMatricula
            locSQL &= " AND mgb.SQ_CONTRATO = " & parsqContrato
        End If

        Carrega = glfDados.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Rewrites the band in full. It deletes all existing rows for the band, writes the filtered
    ''' container through clsContainerDB, and logs one inclusion per employee. Returns True only
    ''' when both the delete and Executar succeed; if Executar fails, the old rows are already gone.
    ''' </summary>
    Function Grava(ByVal parDados As clsContainer, ByVal parSbbButtonBar As Object) As Boolean

        'OBJETO PARA GRAVACAO
        Dim objGravar As clsContainerDB

        'VARIÁVEL ONDE SERÁ ARMAZENADO O COMANDO SQL
        Dim locSQL As String
        Dim locCdFaixaTempo As Short

        locSQL = "Delete * from  MOVIMENTO_GERACAO_BENEFICIO"

        ' The band code is read before the filter and used in the log messages. The delete itself
        ' uses the value on the first filtered record.
        locCdFaixaTempo = parDados.Fields("CD_FAIXA_TEMPO").AsInteger

        ' Keeps only records with a positive CD_MATRICULA, so records without an employee number
        ' are neither written nor logged.
        parDados.FilterApplyWhere("CD_MATRICULA > 0")

        'EXCLUI O PASSIVO
        parDados.MoveFirst()

        'EXCLUI 
        If Not supCreateRecordset(locSQL & " where CD_FAIXA_TEMPO =" & parDados.Fields("CD_FAIXA_TEMPO").AsInteger) Then
            supLogAtualizacao(parSbbButtonBar.Menu, "EXC MOVIMENTO_GERACAO_BENEFICIO - CD_FAIXA_TEMPO:" & locCdFaixaTempo)

            objGravar = New clsContainerDB
            objGravar.InicializarDB("MOVIMENTO_GERACAO_BENEFICIO", glbDatabaseEmpresaODBC, 2)
            objGravar.Servico = enumContainerDBServico.Alteracao

            objGravar.Data.LoadFromContainer(parDados, "", False)

            objGravar.Data.Fields("PKID").MemoryField = True

            If objGravar.Executar Then
                'DEEFINE QUE FOI GRAVADO COM SUCESSO
                'CONFIGURA O LOG DE ATUALIZACAO
                parDados.MoveFirst()
                ' Rewinds the filtered container so that each saved employee gets its own log
                ' line.
                While Not parDados.EOF
                    supLogAtualizacao(parSbbButtonBar.Menu, "INC MOVIMENTO_GERACAO_BENEFICIO - CD_FAIXA_TEMPO:" & locCdFaixaTempo &
                                    " MOVIMENTO_GERACAO_BENEFICIO - CD_MATRICULA:" & parDados.Fields("CD_MATRICULA").AsInteger &
                                    " MOVIMENTO_GERACAO_BENEFICIO - SQ_CONTRATO:" & parDados.Fields("SQ_CONTRATO").AsInteger)
                    parDados.MoveNext()
                End While
                Grava = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Removes all employees of the band in one statement and logs the exclusion. Returns True when
    ''' supCreateRecordset returns zero.
    ''' </summary>
    Function Exclui(ByVal parDados As clsContainer, ByVal parSbbButtonBar As Object) As Boolean

        If Not supCreateRecordset("DELETE * FROM  MOVIMENTO_GERACAO_BENEFICIO" _
            & " WHERE CD_FAIXA_TEMPO =" & parDados.Fields("CD_FAIXA_TEMPO").AsInteger) Then

            'ATUALIZA O LOG
            supLogAtualizacao(parSbbButtonBar.Menu, "EXC MOVIMENTO_GERACAO_BENEFICIO - CD_FAIXA_TEMPO:" & parDados.Fields("CD_FAIXA_TEMPO").AsInteger)
            Exclui = True
        End If

    End Function

    ''' <summary>
    ''' Fills the caller's container with the band's employees, using the same columns as Carrega.
    ''' Here funcionario is joined on matricula alone. Returns True only when LoadFromSQL succeeds.
    ''' </summary>
    Function Consulta(ByVal parCdFaixaTempo As Object, ByVal parDados As clsContainer) As Boolean

        Dim locSQL As String = "          SELECT mgb.cd_faixa_tempo,"

        parDados.MoveFirst()
        locSQL = locSQL & "        mgb.cd_matricula,"
        locSQL = locSQL & "        mgb.sq_contrato,"
        locSQL = locSQL & "        pes.nmpessoa,"
        locSQL = locSQL & "        car.dscargo,"
        locSQL = locSQL & "        fun.dtadmissao,"
        locSQL = locSQL & "        mgb.dt_inicio_beneficio,"
        locSQL = locSQL & "        mgb.nr_periodos_anteriores"
        locSQL = locSQL & " FROM   movimento_geracao_beneficio mgb"
        locSQL = locSQL & "        INNER JOIN funcionario fun"
        locSQL = locSQL & "          ON mgb.cd_matricula = fun.cdmatricula"
        locSQL = locSQL & "        INNER JOIN pessoa pes"
        locSQL = locSQL & "          ON pes.cdpessoa = fun.cdpessoa"
        locSQL = locSQL & "        INNER JOIN cargo car"
        locSQL = locSQL & "          ON car.cdcargo = fun.cdcargo"
        locSQL = locSQL & " WHERE  CD_FAIXA_TEMPO = " & parCdFaixaTempo

        If parDados.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC) Then Consulta = True

    End Function

    ''' <summary>
    ''' Returns True only when the band exists and its inCriterioInicio is E. A missing band or a
    ''' different criterion sets parMensagem. If Carrega itself fails, the result is False and
    ''' parMensagem is left unchanged.
    ''' </summary>
    Function ValidaFaixaTempo(ByVal parCdFaixaTempo As Integer, ByRef parMensagem As String) As Boolean

        If glfFaixaTempo.Carrega(parCdFaixaTempo) Then
            If glfFaixaTempo.Dados.Count = 0 Then
                parMensagem = "Faixa de Tempo não cadastrada."
            ElseIf glfFaixaTempo.Dados.Fields("inCriterioInicio").AsString <> "E" Then
                parMensagem = "A Faixa de Tempo deve ter a opção Início do Movimento com Data Específica."
            Else
                ValidaFaixaTempo = True
            End If
        End If

    End Function

    ''' <summary>
    ''' True signals a problem and parMensagem explains it: the employee was not found, or has a
    ''' non-empty dtRescisao and counts as dismissed. False means the employee is valid. The checks
    ''' below overwrite the LoadFromSQL result, so a failed load with no rows reads as not found.
    ''' </summary>
    Function ValidaMatriculaMsg(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByRef parMensagem As String) As Boolean

        Dim objListaMatricula As New clsContainer

        locSQL = "          SELECT pes.nmpessoa,"
        locSQL = locSQL & "        car.dscargo,"
        locSQL = locSQL & "        fun.dtadmissao"
        locSQL = locSQL & " FROM   funcionario fun"
        locSQL = locSQL & "        INNER JOIN pessoa pes"
        locSQL = locSQL & "          ON pes.cdpessoa = fun.cdpessoa"
        locSQL = locSQL & "        INNER JOIN cargo car"
        locSQL = locSQL & "          ON car.cdcargo = fun.cdcargo"
        locSQL = locSQL & " WHERE  fun.cdMatricula = " & parcdMatricula
        locSQL = locSQL & " AND    fun.sqcontrato = " & parsqContrato

        'OBTEM A DESCRICAO DO FUNCIONÁRIO
        ValidaMatriculaMsg = objListaMatricula.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC)

        If objListaMatricula.Count = 0 Then
            parMensagem = "Código não cadastrado."
            ValidaMatriculaMsg = True
        ElseIf BuscaInformacaoFuncionario(parcdMatricula, parsqContrato, "dtRescisao") <> "" Then
            parMensagem = "Funcionário demitido."
            ValidaMatriculaMsg = True
        Else
            ValidaMatriculaMsg = False
        End If

    End Function

    ''' <summary>
    ''' Returns True with a message when historicofaixatempo already has a row for this matricula,
    ''' contract and band; SELECT TOP 1 1 only tests whether such a row exists. False means there is
    ''' no such row, or the query did not run.
    ''' </summary>
    Function ValidaSqContratoMsg(ByVal parcdMatricula As Integer, ByVal parsqContrato As Integer, ByVal parCdFaixaTempo As Integer, ByRef parMensagem As String) As Boolean

        Dim locRecordset As DAORecordset

        ValidaSqContratoMsg = False

        locSQL = "           SELECT TOP 1 1"
        locSQL = locSQL & "  FROM historicofaixatempo"
        locSQL = locSQL & "  WHERE cdMatricula = " & parcdMatricula
        locSQL = locSQL & "       AND sqcontrato = " & parsqContrato
        locSQL = locSQL & "       AND cdfaixa = " & parCdFaixaTempo

        If supCreateRecordset(locSQL, , , glbDatabaseEmpresaODBC, , , locRecordset) = 0 Then
            If Not locRecordset.EOF Then
                parMensagem = "Matrícula/Contrato já possui um Histórico de Faixa de Tempo."
                ValidaSqContratoMsg = True
            End If
        End If

    End Function

    Public ReadOnly Property Dados() As clsContainer
        Get
            Dados = glfDados
        End Get
    End Property

    ''' <summary>
    ''' Fills the global parameters that supConsultaTabela reads, shows an hourglass pointer, opens
    ''' the lookup and returns the chosen cdFaixa from glbItemSelect.
    ''' </summary>
    Public Function ConsultaBotao()
        'CONFIGURA O PONTEIRO
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'MONTA OS DADOS QUE SERAO USADOS NA CONSULTA
        glbTituloConsulta = "Faixa de Tempo"
        glbNomeTabela = "FAIXATEMPO"
        glbCampo = "cdFaixa @dsFaixa"
        glbNomeColunas = "[Código] [Descrição]"
        glbSQL = "SELECT cdFaixa, dsFaixa FROM FAIXATEMPO WHERE inCriterioInicio = 'E' ORDER BY dsFaixa"
        glbRetorno = "cdFaixa"
        glbNomeDatabase = ""

        'CONFIGURA O CONECT
        glbConnect = glbDatabaseEmpresaODBC.Connect

        'CHAMA A CONSULTA DE TABELAS
        supConsultaTabela()

        ConsultaBotao = glbItemSelect

    End Function

    ''' <summary>
    ''' Exposes the clsFaixaTempo instance loaded by ValidaFaixaTempo, so a caller can read the
    ''' band's data after validating it.
    ''' </summary>
    Public ReadOnly Property FaixaTempo() As clsFaixaTempo
        Get
            FaixaTempo = glfFaixaTempo
        End Get
    End Property


End Class
