' Exports education staff pay as a semicolon-separated CSV file, one summary line per contract and
' launch month, with the pay split by fund code. geraMovimento runs an INSERT…SELECT that copies
' rows from the temporary movement table into a unified work table, then checks whether that table
' holds any row. geraArquivo reads the unified table sorted by date, company, registration and
' contract. It writes a "T;" header each time the month changes and builds each contract's amounts
' in glfRegistro, which ImprimeRegistro writes as an "I;0;" line and then clears. The output
' handle glfNumeroArquivo, glfRegistro and glfContratoAnt are shared by these methods, so the file
' must be opened before any line is printed and the unified table must be filled before
' geraArquivo reads it.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum

''' <summary>
''' Implements ISIOPEGera. The caller sets nomeTabelaTemporaria, NOMEARQUIVO and COMPETENCIA through
''' the properties, then calls geraMovimento and geraArquivo.
''' </summary>
Friend Class clsSiope2021
    Implements ISIOPEGera

#Region "Contructor"
    Sub New()
    End Sub
#End Region

#Region "Variáveis Privadas"
    Private glfDiretorio As String = ""
    Private glfcdMunicipio As Integer
    Private glfdtCompetencia As String = ""
    Private glfnmArquivo As String = ""
    Private glfnmTabelaTemporaria As String = ""
    Private Const mensagemLayoutDados As String = "Não possui dados a serem Gerados."
    ''' <summary>
    ''' File number from FreeFile6. zzzAbreArquivoSaida opens it, geraArquivo and ImprimeRegistro
    ''' write to it, and geraArquivo closes it at the end.
    ''' </summary>
    Public glfNumeroArquivo As Short
    ''' <summary>
    ''' Holds the contract now being built. Descriptive fields are overwritten by every row, while
    ''' Valor70, Valor30 and vlProprio add up across rows until ImprimeRegistro writes the line and
    ''' zeroes them.
    ''' </summary>
    Private glfRegistro As registro
    ''' <summary>
    ''' Key of the contract now being built, made by joining the registration and contract sequence
    ''' as text, so registration 10 and sequence 1 give "101". geraArquivo compares each row's key
    ''' with it to decide when to flush.
    ''' </summary>
    Public glfContratoAnt As String = ""
    Private glfTabelaDespesas As String = ""
#End Region

#Region "Variáveis Globais"
    Private locTabelaMovimento As String = ""
    Private glbDatabaseIN As DAODatabase
    Private glbDataBaseINODBC As DAODatabase
    Private glbDataBaseCP As DAODatabase
    Private glbDatabaseMvto As DAODatabase
    Private glbDataBaseCPODBC As DAODatabase
    Private glbDataBaseMvtoODBC As DAODatabase
    Private glbNomeDataBaseCP As String = ""
    Private glbNomeDataBaseMvto As String = ""

    Private glbidAPagar As Short
    Private glbMesAnoExercicio As String = ""
    Private glbMesAnoExercicioAtual As String = ""
    Private glbidLiquidacao As Short

    Private glbWorkSpaceCPODBC As DAOWorkspace
    Private glbWorkSpaceMvtoODBC As DAOWorkspace

    Private locPlataformaCP As Short
    Private glbAbriuBanco As Short
    Private locSalvaCaminho As String = ""
    Private locTabelaDespesas As String = ""
#End Region

#Region "Estrutura Privada"

    ''' <summary>
    ''' Its fields follow the column order that ImprimeRegistro writes.
    ''' </summary>
    Friend Structure registro
        Dim dtLancamento As String
        Dim nrCpf As String
        Dim nmPessoa As String
        Dim cdlocal As String
        Dim dsLocal As String
        Dim CargaHorariaSemanal As String
        Dim cdTipoCategoria As String
        Dim dsTipoCategoria As String
        Dim cdCategoriaProfissional As String
        Dim dsCategoriaProfissional As String
        Dim cdSituacaoProfissional As String
        Dim dsSituacaoProfissional As String
        Dim vlSalario As String
        Dim Valor70 As Double
        Dim Valor30 As Double
        ''' <summary>
        ''' Although this is a String, geraArquivo adds to it with +=. With a number on the other
        ''' side, VB adds numerically, so "0" plus 25 stores "25".
        ''' </summary>
        Dim vlProprio As String
        Dim vlTotal As Double
        ''' <summary>
        ''' Filled from the joined registration and contract text, so 1234 and 1 become the number
        ''' 12341.
        ''' </summary>
        Dim matricula As Integer
        Dim sqContrato As Short
        Dim idSeguimentoAtuacao As Integer
        Dim dsSeguimentoAtuacao As String
        ''' <summary>
        ''' Re-dimensioned to 0..7 for each row. Only indexes 1 to 7 are filled and printed.
        ''' </summary>
        Dim dsQualificacaoProfissional() As String
    End Structure

#End Region

#Region "Métodos Públicos"

    Public Property nomeTabelaTemporaria() As String Implements ISIOPEGera.nomeTabelaTemporaria
        Get
            nomeTabelaTemporaria = glfnmTabelaTemporaria
        End Get
        Set(ByVal Value As String)
            glfnmTabelaTemporaria = Value
        End Set
    End Property
    Public Property NOMEARQUIVO() As String Implements ISIOPEGera.NOMEARQUIVO
        Get
            NOMEARQUIVO = glfnmArquivo
        End Get
        Set(ByVal Value As String)
            glfnmArquivo = Value
        End Set
    End Property
    Public Property COMPETENCIA() As String Implements ISIOPEGera.COMPETENCIA
        Get
            COMPETENCIA = glfdtCompetencia
        End Get
        Set(ByVal Value As String)
            glfdtCompetencia = Value
        End Set
    End Property
    Public Sub Inicializa()
    End Sub

    ''' <summary>
    ''' Returns True only when the INSERT succeeds and the unified table then has at least one row.
    ''' Any other outcome returns False, and no rows are read here.
    ''' </summary>
    Public Function geraMovimento(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String, ByRef cdEmpresa As Short) As Boolean Implements ISIOPEGera.geraMovimento

        Dim siopeParametroBLL As New clsSIOPEParametroBLL

        Dim RetornoTemMovimento As Boolean = False

        ' Opens the progress window that geraArquivo later updates.
        Call InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
        Call InstanciaProgressoAtualiza("Processando", "Leitura do Movimento", " ", " ", 0)
        Call DoEvents6()

        ' The INSERT has no column list, so the unified table's columns must match the SELECT list
        ' of zzzMontaSqlLeituraMovimentoTemporario by position.
        If supExecutaSQL(zzzMontaSqlLeituraMovimentoTemporario(glfnmTabelaTemporaria, nomeTabelaTemporariaUnificado, cdEmpresa),
                         False, glbDatabaseEmpresaODBC) Then

            Dim verificouRegistros As DAORecordset = Nothing

            ' Probes the whole unified table in the work database. Rows left by an earlier insert
            ' into the same table also count as movement. A return value of 0 from
            ' supCreateRecordset is treated as success.
            If supCreateRecordset("select top 1 '' from " & NomeDatabaseGPWork & ".DBO." & nomeTabelaTemporariaUnificado, False,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset,
                                  glbPlataforma, verificouRegistros) = 0 Then

                If verificouRegistros.EOF = False Then
                    RetornoTemMovimento = True
                End If

            End If


        End If

        Return RetornoTemMovimento
    End Function

    ''' <summary>
    ''' Streams the sorted unified table into the CSV using labels instead of a loop: geraArquivo_1
    ''' is the body, and geraArquivo1 is the end-of-data test. Returns True only when the file
    ''' opened and at least one row was read. If the recordset or the file cannot be opened, it
    ''' returns False.
    ''' </summary>
    Public Function geraArquivo(ByRef parFrm As Object, ByRef tabelaMovimentoUnificadoTemp As String) As Boolean Implements ISIOPEGera.geraArquivo
        Dim rsMovimento As DAORecordset = Nothing
        Dim locTrocouDtLancamento As String = ""
        Dim locdtLancamento As String = ""
        Dim LocTrocouCodConsig As String = ""
        Dim locSQL As String = "select * from " & NomeDatabaseGPWork & ".DBO." & tabelaMovimentoUnificadoTemp

        geraArquivo = False


        ' The sort by date first, then contract, keeps each contract's rows in one group within a
        ' month, which the change detection below relies on.
        If supCreateRecordset(locSQL & " ORDER BY DT_LANCAMENTO, empresa, cd_Matricula, sq_Contrato ", False,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset,
                              glbPlataforma, rsMovimento) = 0 Then

            ' If the file can't be opened, focus goes back to the form's file-name field and
            ' nothing is written.
            If zzzAbreArquivoSaida(glfnmArquivo) = False Then
                Call supVoltaCampo(parFrm.txtNMArquivoIntegracao)
                Exit Function
            Else
                Call DoEvents6()
                Call InstanciaProgressoAtualiza("Processando", "Gerando arquivo", " ", " ", 0)

                ' With no rows, control jumps straight to the tail. No header or record is
                ' written, the empty file is closed and the method returns False.
                If rsMovimento.EOF = True Then
                    GoTo geraArquivo1
                End If

                ' The first row seeds the month and contract state. The row is not consumed here,
                ' so the jump below lands on the tail test, which sends that same row through the
                ' body.
                locdtLancamento = rsMovimento("DT_LANCAMENTO").Value
                ' Header line layout: "T;" followed by the section path, then the two-digit month
                ' and its name from MesExtenso.
                locTrocouDtLancamento = "T;Dados Gerais \ Remuneração dos Profissionais de Educação \ " & Format6(rsMovimento("DT_LANCAMENTO").Value, "MM", 0, 0) & " - " & MesExtenso(Format6(rsMovimento("DT_LANCAMENTO").Value, "MM", 0, 0))

                FilePrintLine6(glfNumeroArquivo, locTrocouDtLancamento)

                glfContratoAnt = rsMovimento("cd_Matricula").Value & rsMovimento("sq_Contrato").Value


                With glfRegistro
                    .Valor70 = 0
                    .Valor30 = 0
                    .vlProprio = "0"
                End With

                GoTo geraArquivo1

geraArquivo_1:
                ' Shows the current registration in the progress window.
                Call InstanciaProgressoAtualiza("Processando", "Gerando arquivo", rsMovimento("cd_Matricula").Value, " ", 0)

                ' On a month change, the contract built so far is written before the new month's
                ' header. SubImprimeRegistro also stores this row's key in glfContratoAnt, so the
                ' contract check below does not write the same contract a second time.
                If locdtLancamento <> rsMovimento("DT_LANCAMENTO").Value Then
                    Call SubImprimeRegistro(rsMovimento("cd_Matricula").Value, rsMovimento("sq_Contrato").Value)
                    locdtLancamento = rsMovimento("DT_LANCAMENTO").Value
                    locTrocouDtLancamento = "T;Dados Gerais \ Remuneração dos Profissionais de Educação \ " & Format6(rsMovimento("DT_LANCAMENTO").Value, "MM", 0, 0) & " - " & MesExtenso(Format6(rsMovimento("DT_LANCAMENTO").Value, "MM", 0, 0))

                    FilePrintLine6(glfNumeroArquivo, locTrocouDtLancamento)
                End If

                ' A new registration and sequence key writes the finished contract and restarts
                ' the fund totals. Example: rows for 10/1 with fund 70 value 100 and fund 30 value
                ' 50, followed by 11/1, write "…;100;50;0;150;…" when 11/1 arrives.
                If glfContratoAnt <> rsMovimento("cd_Matricula").Value & rsMovimento("sq_Contrato").Value Then
                    Call SubImprimeRegistro(rsMovimento("cd_Matricula").Value, rsMovimento("sq_Contrato").Value)

                    With glfRegistro
                        .Valor70 = 0
                        .Valor30 = 0
                        .vlProprio = "0"
                    End With
                End If

                With glfRegistro
                    ' Only the month of the launch date is kept for the line.
                    .dtLancamento = Format6(rsMovimento("DT_LANCAMENTO").Value, "MM", 0, 0)
                    .nrCpf = Format6(rsMovimento("nrCpf").Value, "00000000000", 0, 0)
                    .matricula = rsMovimento("cd_Matricula").Value & rsMovimento("sq_Contrato").Value
                    .nmPessoa = TiraCaracteresInvalidos(rsMovimento("nmPessoa").Value)

                    ' Se não possuir manutençao, las manutençao e zero ou nula buscas as informacoes da FFH
                    If Not IsNull(rsMovimento("cdLocalManutencao").Value) And rsMovimento("cdLocalManutencao").Value > 0 _
                    And Not IsNull(rsMovimento("dsLocalManutencao").Value) Then

                        .cdlocal = rsMovimento("cdLocalManutencao").Value
                        .dsLocal = TiraCaracteresInvalidos(rsMovimento("dsLocalManutencao").Value)
                    Else
                        .cdlocal = rsMovimento("ID_SIOPE_LOCAL").Value
                        .dsLocal = TiraCaracteresInvalidos(rsMovimento("DS_LOCAL_SIOPE").Value)
                    End If

                    ' CargaHorariaSemanal is computed by the SQL as qtIntegral divided by 5. Here
                    ' it is only formatted to two digits.
                    .CargaHorariaSemanal = Format6(rsMovimento("CargaHorariaSemanal").Value, "00", 0, 0)

                    ' Se não possuir manutençao, las manutençao e zero ou nula buscas as informacoes da FFH
                    If Not IsNull(rsMovimento("cdTipoCategoriaManutencao").Value) Then
                        .cdTipoCategoria = rsMovimento("cdTipoCategoriaManutencao").Value
                        .dsTipoCategoria = rsMovimento("dsTipoCategoriaManutencao").Value

                        .cdCategoriaProfissional = rsMovimento("cdCategoriaProfissionalManutencao").Value
                        .dsCategoriaProfissional = rsMovimento("dsCategoriaProfissionalManutencao").Value
                    Else
                        .cdTipoCategoria = rsMovimento("CD_TIPO_CATEGORIA").Value
                        .dsTipoCategoria = rsMovimento("DS_TIPO_CATEGORIA").Value

                        .cdCategoriaProfissional = rsMovimento("CD_CATEGORIA_PROFISSIONAL").Value
                        .dsCategoriaProfissional = rsMovimento("DS_CATEGORIA_PROFISSIONAL").Value
                    End If

                    ' The SQL has already chosen between the contract's situation and the
                    ' position's situation when the former is above zero. Codes outside 1 to 5
                    ' leave the description at the empty value that ImprimeRegistro set.
                    .cdSituacaoProfissional = rsMovimento("INSITUACAO").Value

                    Select Case rsMovimento("INSITUACAO").Value
                        Case 1
                            .dsSituacaoProfissional = "Efetivo"
                        Case 2
                            .dsSituacaoProfissional = "Temporário"
                        Case 3
                            .dsSituacaoProfissional = "Profissional da educação em atividade alheia à MDE"
                        Case 4
                            .dsSituacaoProfissional = "Outros"
                        Case 5
                            .dsSituacaoProfissional = "Cedido"
                    End Select

                    ' The segment code comes only from the contract maintenance record. Its text
                    ' is looked up in DescricaoSegmentacaoAtuacao.
                    .idSeguimentoAtuacao = rsMovimento("IN_SEGMENTACAO_ATUACAO").Value
                    .dsSeguimentoAtuacao = DescricaoSegmentacaoAtuacao(.idSeguimentoAtuacao)
                    .vlSalario = rsMovimento("vlSalario").Value
                    ' Values are added to a bucket by fund code: 70 and 30 go to their own totals
                    ' and 99 goes to vlProprio. Rows with any other code add nothing to the line.
                    If rsMovimento("cd_fundeb").Value = 70 Then
                        .Valor70 += rsMovimento("Valor").Value
                    ElseIf rsMovimento("cd_fundeb").Value = 30 Then
                        .Valor30 += rsMovimento("Valor").Value
                    ElseIf rsMovimento("cd_fundeb").Value = 99 Then
                        .vlProprio += rsMovimento("Valor").Value
                    End If

                    ' Qualificacao Profissional
                    ReDim .dsQualificacaoProfissional(7)

                    ' Se possuir manuencao de qualificacao, utilizaremos as informacoes de manutencao, caso contrario utilizaremos o cargo
                    If rsMovimento("inQualifProfEspec1").Value = "S" Or rsMovimento("inQualifProfEspec2").Value = "S" Or rsMovimento("inQualifProfEspec3").Value = "S" Or
                        rsMovimento("inQualifProfEspec4").Value = "S" Or rsMovimento("inQualifProfEspec5").Value = "S" Or rsMovimento("inQualifProfEspec6").Value = "S" Or rsMovimento("inQualifProfEspec7").Value = "S" Then
                        .dsQualificacaoProfissional(1) = rsMovimento("inQualifProfEspec1").Value
                        .dsQualificacaoProfissional(2) = rsMovimento("inQualifProfEspec2").Value
                        .dsQualificacaoProfissional(3) = rsMovimento("inQualifProfEspec3").Value
                        .dsQualificacaoProfissional(4) = rsMovimento("inQualifProfEspec4").Value
                        .dsQualificacaoProfissional(5) = rsMovimento("inQualifProfEspec5").Value
                        .dsQualificacaoProfissional(6) = rsMovimento("inQualifProfEspec6").Value
                        .dsQualificacaoProfissional(7) = rsMovimento("inQualifProfEspec7").Value
                    Else
                        .dsQualificacaoProfissional(1) = rsMovimento("inQualifProfCargo1").Value
                        .dsQualificacaoProfissional(2) = rsMovimento("inQualifProfCargo2").Value
                        .dsQualificacaoProfissional(3) = rsMovimento("inQualifProfCargo3").Value
                        .dsQualificacaoProfissional(4) = rsMovimento("inQualifProfCargo4").Value
                        .dsQualificacaoProfissional(5) = rsMovimento("inQualifProfCargo5").Value
                        .dsQualificacaoProfissional(6) = rsMovimento("inQualifProfCargo6").Value
                        .dsQualificacaoProfissional(7) = rsMovimento("inQualifProfCargo7").Value
                    End If
                End With

                ' Moves on before the tail test. Without this the body would repeat the same row
                ' forever.
                rsMovimento.MoveNext()

geraArquivo1:

                If Not rsMovimento.EOF Then
                    GoTo geraArquivo_1
                End If

                ' The last contract is still in glfRegistro when the loop ends, so it is written
                ' here. For an empty recordset this is skipped, and no blank record line is
                ' written.
                If rsMovimento.RecordCount > 0 Then
                    Call ImprimeRegistro()
                End If

                ' Closes the handle opened by zzzAbreArquivoSaida, which flushes the written
                ' lines.
                FileClose6(glfNumeroArquivo)
                If rsMovimento.RecordCount = 0 Then
                    geraArquivo = False
                Else
                    geraArquivo = True
                End If

                If Trim(LocTrocouCodConsig) <> "" Then
                    Call supCreateRecordset("DROP TABLE " & glfTabelaDespesas, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
                End If
                ' Each DROP is sent through supCreateRecordset with option 128 and no recordset
                ' argument.
                Call supCreateRecordset("DROP TABLE " & locTabelaMovimento, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

                If rsMovimento Is Nothing Then
                    Call InstanciaProgressoDestroi()
                End If
            End If
        End If

    End Function

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Builds the lookup table on every call. Code 3 gives "Fundamental 1". A code outside 0 to 9
    ''' finds no key, so the Hashtable returns Nothing.
    ''' </summary>
    Private ReadOnly Property DescricaoSegmentacaoAtuacao(ByVal inSegmentacaoAtuacao As Integer) As String
        Get
            Dim descricoes As New Hashtable From {{0, "Não Informado"}, {1, "Creche"}, {2, "Pre-escola"}, {3, "Fundamental 1"}, {4, "Fundamental 2"},
                                                  {5, "Medio"}, {6, "Profissional"}, {7, "Administrativo"}, {8, "EJA"}, {9, "Especial"}}
            Return descricoes(inSegmentacaoAtuacao)
        End Get
    End Property

    ''' <summary>
    ''' Returns an INSERT…SELECT that fills the unified table. The inner query groups the raw
    ''' movement by registration, contract, date, fund, item, expense and vl_movimento, so valor is
    ''' vl_movimento times the number of identical rows: two identical rows of 100 give 200. Inner
    ''' joins drop any movement whose header, pay line, location mapping or position mapping is
    ''' missing. LEFT JOINs add optional contract maintenance and the seven qualification flags for
    ''' both the position and the contract. cdEmpresa is written in as a literal column.
    ''' </summary>
    Private Function zzzMontaSqlLeituraMovimentoTemporario(ByVal parnmTabelaTemp As String, ByVal nomeTabelaTemporariaUnificado As String, ByVal cdEmpresa As Short) As String

        zzzMontaSqlLeituraMovimentoTemporario = " insert into " & NomeDatabaseGPWork & ".DBO." & nomeTabelaTemporariaUnificado & " SELECT" &
        " QUERY.DT_LANCAMENTO," &
        " F.cdMatricula," &
        " F.sqContrato," &
        " QUERY.CD_VERBA ," &
        " QUERY.cd_despesa ," &
        " QUERY.cd_fundeb ," &
        " QUERY.vl_movimento ," &
        " FFH.cdCargo," &
        " FFH.cdLocalTrabalho," &
        " cast (p.nrcpf as BIGINT) as nrcpf," &
        " P.nmPessoa, " &
        " SLGP.ID_SIOPE_LOCAL, " &
        " SL.DS_LOCAL_SIOPE, " &
        " ( FF.qtIntegral / 5 ) as CargaHorariaSemanal, " &
        " STC.ID as CD_TIPO_CATEGORIA," &
        " STC.DS_TIPO_CATEGORIA," &
        " SCP.ID as CD_CATEGORIA_PROFISSIONAL," &
        " SCP.DS_CATEGORIA_PROFISSIONAL," &
        " FF.vlIntegral as vlSalario, " &
        " QUERY.valor, " &
        " SRC.ID_SIOPE_LOCAL AS cdLocalManutencao," &
        " SL2.DS_LOCAL_SIOPE AS dsLocalManutencao," &
        " STC2.ID AS cdTipoCategoriaManutencao," &
        " SRC.ID_SIOPE_CATEGORIA_PROFISSIONAL AS cdCategoriaProfissionalManutencao," &
        " STC2.DS_TIPO_CATEGORIA AS dsTipoCategoriaManutencao," &
        " SCP2.DS_CATEGORIA_PROFISSIONAL as dsCategoriaProfissionalManutencao," &
        "  CASE WHEN SRC.IN_SITUACAO_PROFISSIONAL > 0 THEN SRC.IN_SITUACAO_PROFISSIONAL ELSE  SCGP.IN_SITUACAO_PROFISSIONAL END AS inSituacao " &
        " , " & cdEmpresa &
        " , SRC.IN_SEGMENTACAO_ATUACAO AS IN_SEGMENTACAO_ATUACAO, " &
        "  CASE WHEN SCQ1.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfCargo1, " &
        "  CASE WHEN SCQ2.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfCargo2, " &
        "  CASE WHEN SCQ3.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfCargo3, " &
        "  CASE WHEN SCQ4.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfCargo4, " &
        "  CASE WHEN SCQ5.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfCargo5, " &
        "  CASE WHEN SCQ6.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfCargo6, " &
        "  CASE WHEN SCQ7.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfCargo7, " &
        "  CASE WHEN SRCQ1.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfEspec1, " &
        "  CASE WHEN SRCQ2.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfEspec2, " &
        "  CASE WHEN SRCQ3.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfEspec3, " &
        "  CASE WHEN SRCQ4.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfEspec4, " &
        "  CASE WHEN SRCQ5.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfEspec5, " &
        "  CASE WHEN SRCQ6.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfEspec6, " &
        "  CASE WHEN SRCQ7.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null THEN 'N' ELSE  'S' END AS inQualifProfEspec7 " &
        " FROM PESSOA P" &
        " INNER JOIN FUNCIONARIO F ON (F.CdPessoa = P.CdPessoa)" &
        " INNER JOIN (" &
        " SELECT W.CD_MATRICULA, W.SQ_CONTRATO, W.DT_LANCAMENTO, SUM(W.VL_MOVIMENTO) as valor, W.CD_FUNDEB, w.cd_verba ,w.cd_despesa, w.vl_movimento" &
      " FROM  " & parnmTabelaTemp & " W " &
      " GROUP BY W.CD_MATRICULA, W.SQ_CONTRATO, W.DT_LANCAMENTO, W.CD_FUNDEB, w.cd_verba ,w.cd_despesa, w.vl_movimento ) as QUERY" &
      " ON (QUERY.CD_MATRICULA = F.cdMatricula AND QUERY.SQ_CONTRATO = F.SqContrato)" &
      " INNER JOIN FICHAFINANCEIRAHEADER FFH ON (FFH.cdMatricula = F.cdMatricula AND FFH.sqContrato = F.SqContrato " &
            " AND FFH.dtCompetencia = QUERY.DT_LANCAMENTO)" &
      " INNER JOIN FICHAFINANCEIRA FF ON (FF.cdMatricula = F.cdMatricula AND FF.sqContrato = F.SqContrato " &
            " AND ff.tpCalculo = coalesce(  (Select top 1 tpcalculo" &
            "                         from FICHAFINANCEIRA FF" &
            "                         Where FF.cdMatricula = F.cdMatricula" &
            "                         and FF.sqContrato = F.sqcontrato" &
            "                         AND tpCalculo = 1" &
            "                         AND FF.dtCompetencia = QUERY.DT_LANCAMENTO" &
            "                         AND FF.cdVerba = 2200 ) , " &
            "                                                     coalesce(  (Select top 1 tpcalculo" &
            "                                                     from FICHAFINANCEIRA FF" &
            "                                                     Where FF.cdMatricula = F.cdMatricula" &
            "                                                     and FF.sqContrato = F.sqcontrato" &
            "                                                     AND tpCalculo = 2" &
            "                                                     AND FF.dtCompetencia = QUERY.DT_LANCAMENTO" &
            "                                                     AND FF.cdVerba = 1013 ) , 9) " &
      "  ) " &
      " AND FF.dtCompetencia = QUERY.DT_LANCAMENTO " &
      " AND FF.cdVerba = CASE WHEN tpcalculo = 2 THEN 1013 ELSE 2100 END )" &
      " INNER JOIN SIOPE_LOCAL_GP SLGP ON (SLGP.ID = FFH.cdLocalTrabalho)" &
      " INNER JOIN SIOPE_LOCAL SL ON (SL.ID = SLGP.ID_SIOPE_LOCAL)" &
      " INNER JOIN SIOPE_CARGO_GP SCGP ON (SCGP.ID = FFH.cdCargo)" &
      " INNER JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP ON (SCP.ID = SCGP.ID_SIOPE_CATEGORIA_PROFISSIONAL)" &
      " INNER JOIN SIOPE_TIPO_CATEGORIA STC ON (STC.ID = SCP.ID_SIOPE_TIPO_CATEGORIA)" &
      " LEFT JOIN SIOPE_REGISTRO_CONTRATO SRC ON (SRC.CD_MATRICULA = F.cdMatricula AND SRC.SQ_CONTRATO = F.SqContrato)" &
      " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ1 ON (SCQ1.ID_SIOPE_CARGO_GP = FFH.cdCargo and SCQ1.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 1)" &
      " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ2 ON (SCQ2.ID_SIOPE_CARGO_GP = FFH.cdCargo and SCQ2.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 2)" &
      " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ3 ON (SCQ3.ID_SIOPE_CARGO_GP = FFH.cdCargo and SCQ3.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 3)" &
      " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ4 ON (SCQ4.ID_SIOPE_CARGO_GP = FFH.cdCargo and SCQ4.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 4)" &
      " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ5 ON (SCQ5.ID_SIOPE_CARGO_GP = FFH.cdCargo and SCQ5.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 5)" &
      " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ6 ON (SCQ6.ID_SIOPE_CARGO_GP = FFH.cdCargo and SCQ6.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 6)" &
      " LEFT JOIN SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCQ7 ON (SCQ7.ID_SIOPE_CARGO_GP = FFH.cdCargo and SCQ7.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 7)" &
      " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ1 ON (SRCQ1.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID and SRCQ1.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 1)" &
      " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ2 ON (SRCQ2.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID and SRCQ2.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 2)" &
      " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ3 ON (SRCQ3.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID and SRCQ3.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 3)" &
      " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ4 ON (SRCQ4.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID and SRCQ4.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 4)" &
      " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ5 ON (SRCQ5.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID and SRCQ5.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 5)" &
      " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ6 ON (SRCQ6.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID and SRCQ6.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 6)" &
      " LEFT JOIN SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SRCQ7 ON (SRCQ7.ID_SIOPE_REGISTRO_CONTRATO = SRC.ID and SRCQ7.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL = 7)" &
      " LEFT JOIN SIOPE_LOCAL SL2 ON(SL2.ID = SRC.ID_SIOPE_LOCAL)" &
      " LEFT JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP2 ON (SCP2.ID = SRC.ID_SIOPE_CATEGORIA_PROFISSIONAL)" &
      " LEFT JOIN SIOPE_TIPO_CATEGORIA STC2 ON (STC2.ID = SCP2.ID_SIOPE_TIPO_CATEGORIA)" &
      " WHERE FFH.TPREGISTRO = (SELECT TOP 1 TPREGISTRO FROM FICHAFINANCEIRAHEADER FFH2" &
      "                                          WHERE FFH2.cdMatricula = FFH.cdMatricula" &
      "                                          AND FFH2.sqContrato = FFH.sqContrato" &
      "                                          AND FFH2.DTCOMPETENCIA = FFH.DTCOMPETENCIA" &
      "                                          ORDER BY FFH2.TPREGISTRO DESC )" &
      " ORDER BY QUERY.DT_LANCAMENTO, F.cdMatricula, F.sqContrato "

    End Function

    ''' <summary>
    ''' Checks the name, asks before overwriting an existing file, then opens the file for output on
    ''' a new glfNumeroArquivo. Returns True only when that last open succeeds, and shows a message
    ''' box on every failure path.
    ''' </summary>
    Private Function zzzAbreArquivoSaida(ByVal parArquivo As String) As Boolean
        Dim locComprimentoNome As Short
        Dim locDevePular As String = ""
        Dim locDiretorio As String = ""

        zzzAbreArquivoSaida = False

        ' The ".CSV" check is case-insensitive and matches anywhere in the name, not only at the
        ' end.
        If InStr(1, parArquivo, ".CSV", CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .CSV", vbExclamation + vbOKOnly)
        Else

            locDevePular = " "
            locDiretorio = " "

            ' Scans down from the end. InStr starting at position i finds a backslash at or after
            ' i, so the first hit is the last backslash. For example, "C:\out\siope.csv" splits
            ' into "C:\out\" and "siope.csv".
            For locComprimentoNome = Len6(parArquivo) To 1 Step -1
                If InStr(locComprimentoNome, parArquivo, "\", CompareMethod.Text) > 0 Then
                    locDevePular = Mid$(parArquivo, 1, InStr(locComprimentoNome, parArquivo, "\", CompareMethod.Text))
                    locDiretorio = Mid$(parArquivo, Len6(locDevePular) + 1, Len6(parArquivo))
                    Exit For
                End If
            Next

            If locDiretorio = "" Then
                locDiretorio = parArquivo
            End If

            ' Rejects a file name that starts with a dot.
            If Left(locDiretorio, 1) = "." Or Left(locDiretorio, 2) = "\." Then
                Call supSMsgBox("Nome do arquivo inválido.", vbExclamation + vbOKOnly)
                Exit Function
            End If

            ' From here on, file errors do not raise. Each open is followed by a check of
            ' Err.Number.
            On Error Resume Next

            locDiretorio = parArquivo

            FileClose6(glfNumeroArquivo)
            glfNumeroArquivo = FreeFile6(0)
            ' Opening for Input works as an existence test: a successful open (Err.Number 0) means
            ' the file is already there.
            FileOpen6(glfNumeroArquivo, locDiretorio, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number = 0 Then
                If supFMsgBox("Arquivo: " & locDiretorio & " já existe. Deseja substituí-lo?", vbYesNo +
                             vbQuestion, 0) = vbYes Then
                    FileClose6(glfNumeroArquivo)
                    Err.Number = 0
                    FileOpen6(glfNumeroArquivo, locDiretorio, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                    If Err.Number <> 0 Then
                        ' Error 70 gets the "in exclusive use" message. Any other error gets a
                        ' generic creation message, and the function returns False.
                        If Err.Number = 70 Then
                            Call supSMsgBox("O arquivo: " & locDiretorio & vbLf &
                                            " já está sendo utilizado em modo exclusivo por outro usuário.",
                                            vbExclamation + vbOKOnly)
                            Exit Function
                        Else
                            Call supSMsgBox("Erro na criação do arquivo " & locDiretorio, vbExclamation + vbOKOnly)
                            Exit Function
                        End If
                    End If
                Else
                    ' Declining the overwrite closes the probe handle and returns False, leaving
                    ' the existing file as it was.
                    FileClose6(glfNumeroArquivo)
                    Exit Function
                End If
            Else
                FileClose6(glfNumeroArquivo)
                Err.Number = 0
                FileOpen6(glfNumeroArquivo, locDiretorio, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number <> 0 Then
                    If Err.Number = 70 Then
                        Call supSMsgBox("O arquivo: " & locDiretorio & vbLf &
                                        " já está sendo utilizado em modo exclusivo por outro usuário.",
                                        vbExclamation + vbOKOnly)
                        Exit Function
                    Else
                        Call supSMsgBox("Erro na criação do arquivo " & locDiretorio, vbCritical + vbOKOnly)
                        Exit Function
                    End If
                End If
            End If

            ' The earlier opens were only checks. The handle that geraArquivo writes to comes from
            ' this last Output open, which truncates the file.
            FileClose6(glfNumeroArquivo)
            Err.Number = 0
            glfNumeroArquivo = FreeFile6(0)
            FileOpen6(glfNumeroArquivo, parArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                Call supSMsgBox("Erro na Criação do Arquivo " & parArquivo, vbExclamation + vbOKOnly)
                FileClose6(glfNumeroArquivo)
            Else
                zzzAbreArquivoSaida = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Writes the current record and stores the key of the row that caused the flush. Registration
    ''' 10 and sequence 1 give "101", the same text form geraArquivo builds. This keeps the
    ''' month-change path and the contract-change path from both flushing.
    ''' </summary>
    Private Sub SubImprimeRegistro(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short)

        Call ImprimeRegistro()
        glfContratoAnt = CStr(parCdMatricula) & CStr(parSqContrato)

    End Sub

    ''' <summary>
    ''' Removes CR, LF, backspace, tab and ";" so that a name or location cannot split the
    ''' semicolon-delimited line. "Escola; A" becomes "Escola A". An empty input returns "".
    ''' </summary>
    Private Function TiraCaracteresInvalidos(ByVal parValue As String)
        Dim caracterSuspeito As Short
        Dim retorno As String = ""

        For caracterSuspeito = 1 To Len6(parValue)
            If (Mid(parValue, caracterSuspeito, 1)) = Chr(13) Or (Mid(parValue, caracterSuspeito, 1)) = Chr(10) Or
                (Mid(parValue, caracterSuspeito, 1)) = Chr(8) Or (Mid(parValue, caracterSuspeito, 1)) = Chr(9) Or
                (Mid(parValue, caracterSuspeito, 1)) = ";" Then
            Else
                retorno = retorno & Mid(parValue, caracterSuspeito, 1)
            End If
        Next

        Return retorno

    End Function

    ''' <summary>
    ''' Writes one line: "I;0;", then 27 fields, each followed by ";". Doubles are turned into text
    ''' by VB's culture-aware conversion, so the decimal separator follows the machine's regional
    ''' settings.
    ''' </summary>
    Private Sub ImprimeRegistro()
        Dim locRegistro As String = "I;0;"

        locRegistro = locRegistro & glfRegistro.dtLancamento & ";"

        locRegistro = locRegistro & glfRegistro.nrCpf & ";"
        locRegistro = locRegistro & glfRegistro.matricula & ";"
        locRegistro = locRegistro & glfRegistro.nmPessoa & ";"

        locRegistro = locRegistro & glfRegistro.cdlocal & ";"
        locRegistro = locRegistro & glfRegistro.dsLocal & ";"

        locRegistro = locRegistro & glfRegistro.CargaHorariaSemanal & ";"

        locRegistro = locRegistro & glfRegistro.cdTipoCategoria & ";"
        locRegistro = locRegistro & glfRegistro.dsTipoCategoria & ";"
        locRegistro = locRegistro & glfRegistro.cdCategoriaProfissional & ";"
        locRegistro = locRegistro & glfRegistro.dsCategoriaProfissional & ";"
        locRegistro = locRegistro & glfRegistro.cdSituacaoProfissional & ";"
        locRegistro = locRegistro & glfRegistro.dsSituacaoProfissional & ";"
        locRegistro = locRegistro & glfRegistro.idSeguimentoAtuacao & ";"
        locRegistro = locRegistro & glfRegistro.dsSeguimentoAtuacao & ";"

        locRegistro = locRegistro & glfRegistro.vlSalario & ";"
        locRegistro = locRegistro & glfRegistro.Valor70 & ";"
        locRegistro = locRegistro & glfRegistro.Valor30 & ";"
        locRegistro = locRegistro & glfRegistro.vlProprio & ";"
        ' The total is added numerically because the String operand is converted. Valor70 100,
        ' Valor30 50 and vlProprio "25" print 175.
        locRegistro = locRegistro & (glfRegistro.Valor70 + glfRegistro.Valor30 + glfRegistro.vlProprio) & ";"

        locRegistro = locRegistro & glfRegistro.dsQualificacaoProfissional(1) & ";"
        locRegistro = locRegistro & glfRegistro.dsQualificacaoProfissional(2) & ";"
        locRegistro = locRegistro & glfRegistro.dsQualificacaoProfissional(3) & ";"
        locRegistro = locRegistro & glfRegistro.dsQualificacaoProfissional(4) & ";"
        locRegistro = locRegistro & glfRegistro.dsQualificacaoProfissional(5) & ";"
        locRegistro = locRegistro & glfRegistro.dsQualificacaoProfissional(6) & ";"
        locRegistro = locRegistro & glfRegistro.dsQualificacaoProfissional(7) & ";"

        FilePrintLine6(glfNumeroArquivo, locRegistro)

        ' Clears the descriptive fields and zeroes the amounts for the next contract. matricula,
        ' the segment and the qualification array are not cleared here, but geraArquivo sets them
        ' again for every row before the next print.
        glfRegistro.dtLancamento = ""
        glfRegistro.nrCpf = ""
        glfRegistro.nmPessoa = ""

        glfRegistro.cdlocal = ""
        glfRegistro.dsLocal = ""
        glfRegistro.CargaHorariaSemanal = ""

        glfRegistro.cdTipoCategoria = ""
        glfRegistro.dsTipoCategoria = ""
        glfRegistro.cdCategoriaProfissional = ""
        glfRegistro.dsCategoriaProfissional = ""
        glfRegistro.cdSituacaoProfissional = "0"
        glfRegistro.dsSituacaoProfissional = ""
        glfRegistro.vlSalario = "0"
        glfRegistro.Valor70 = 0
        glfRegistro.Valor30 = 0
        glfRegistro.vlProprio = "0"

    End Sub
#End Region
End Class
