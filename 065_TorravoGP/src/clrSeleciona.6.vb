' Saves a user-defined filter and prepares the employee selection form that uses it. GravaFiltro
' checks every filled row of glbArrayFiltro, then inside one transaction replaces the Filtro
' header and its FiltroCondicao rows for the code in mskcdFiltro, and calls FiltroResultadoDeleta
' before committing. The IncluiLinha/IncluiNovaLinha helpers each grow a row array by one element
' and set their grid's row count to the array's new upper bound, so grid rows map to array
' elements 1 through UBound. Form_Load sets tabs and controls from the dadosSelecaoFuncionario
' flags and the locHabilitaFiltro access level, may reset the organogram, and prepares the
' condition grids only when filter access allows it.
Partial Public Class clrSeleciona

    Inherits SULibrary.SUControlador

    Private Sub GravaFiltro()
        ' Holds True as a nonzero Short, so any invalid row makes the If at the end of the loop
        ' stop the save.
        Dim lowLin As Short

        Dim lowParar As Short

        Dim sql As String = ""

        Dim lowCdFiltro As Long

        VBLibrary.VB6Methods.DoEvents6()
        ' Element 0 is never read, matching the grids whose row count equals UBound. Rows whose
        ' first field is empty are skipped here and again in the insert loop, so blank grid rows
        ' are allowed.
        For lowLin = 1 To VBLibrary.VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
            If glbArrayFiltro(lowLin).campo1 <> "" Then
                ' Trim makes an all-space value count as missing, so operator, content and logical
                ' operator are all required on a filled row.
                If Trim(glbArrayFiltro(lowLin).campo4) = "" Then
                    lowParar = True
                End If
                If Trim(glbArrayFiltro(lowLin).campo5) = "" Then
                    lowParar = True
                End If
                If Trim(glbArrayFiltro(lowLin).campo6) = "" Then
                    lowParar = True
                End If
                ' These values go into the SQL unquoted, so each must parse as a whole number;
                ' optional ones are only checked when not empty.
                If Not EhNumeroInteiro(glbArrayFiltro(lowLin).campo1) Then
                    lowParar = True
                End If
                If glbArrayFiltro(lowLin).campo3 <> "" AndAlso Not EhNumeroInteiro(glbArrayFiltro(lowLin).campo3) Then
                    lowParar = True
                End If
                If glbArrayFiltro(lowLin).campo13 <> "" AndAlso Not EhNumeroInteiro(glbArrayFiltro(lowLin).campo13) Then
                    lowParar = True
                End If
                If glbArrayFiltro(lowLin).campo14 <> "" AndAlso Not EhNumeroInteiro(glbArrayFiltro(lowLin).campo14) Then
                    lowParar = True
                End If
            End If
        Next

        ' All rows are checked before any message, so a single warning covers every bad row; the
        ' ErroSelecao and empty-array checks only run once this passes.
        If lowParar Then
            SULibrary.modSULIB.supSMsgBox("Condições do filtro inválidas.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        'verifica se ha condicoes invalidos
        If ErroSelecao() Then
            Exit Sub
        End If

        ' UBound of 0 means no condition row was ever added, since IncluiLinhaCondicao is what
        ' grows the array from its single element 0.
        If (VBLibrary.VB6ArrayMethods.UBound6(glbArrayFiltro, 1) = 0) Then
            SULibrary.modSULIB.supSMsgBox("Faltou informar as condições do filtro.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' The code is concatenated unquoted into every statement below, so it must parse as a Long
        ' before the transaction starts.
        If Not Long.TryParse(mskcdFiltro.Text, lowCdFiltro) Then
            SULibrary.modSULIB.supSMsgBox("Código do filtro inválido.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Any failing statement from here jumps to trataErro without reaching supCommitTrans.
        SULibrary.modSUSQL.supBeginTrans()
        ' Deleting the header and all its conditions first means saving an existing code replaces
        ' the whole filter instead of merging rows.
        sql = "DELETE FROM Filtro WHERE cdFiltro = " & lowCdFiltro

        If Not SULibrary.modSUSQL.supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpRSSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
            GoTo trataErro
        End If

        sql = "DELETE FROM FiltroCondicao WHERE cdFiltro = " & lowCdFiltro

        If Not SULibrary.modSUSQL.supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpRSSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
            GoTo trataErro
        End If

        sql = "INSERT INTO Filtro ("
        sql = sql & "cdFiltro, "
        sql = sql & "dsFiltro) "
        sql = sql & "VALUES ("
        sql = sql & lowCdFiltro
        ' supDuplicaAspas is applied before the name is wrapped in double quotes, so an embedded
        ' quote character stays inside the string literal.
        sql = sql & ", """ & SULibrary.modSULIB.supDuplicaAspas(txtnmFiltro.Text) & """"
        sql = sql & ")"
        If Not SULibrary.modSUSQL.supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpRSSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
            GoTo trataErro
        End If

        ' Same skip rule as the validation loop. nrSequencia takes the array position, so gaps
        ' remain: with rows 1 and 3 filled and row 2 empty, the stored sequences are 1 and 3.
        For lowLin = 1 To VBLibrary.VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
            If glbArrayFiltro(lowLin).campo1 <> "" Then
                sql = "INSERT INTO FiltroCondicao ("
                sql = sql & "cdFiltro, "
                sql = sql & "nrSequencia, "
                sql = sql & "cdCampo, "
                sql = sql & "dsOperadorMatematico, "
                sql = sql & "dsConteudo, "
                sql = sql & "dsOperadorLogico, "
                sql = sql & "cdVerba, "
                sql = sql & "nmTabela,"
                sql = sql & "nmCampo,"
                sql = sql & "dsCampo,"
                sql = sql & "tpCampo,"
                sql = sql & "nrTamanho,"
                sql = sql & "nrDecimais"
                sql = sql & " ) VALUES ("
                sql = sql & lowCdFiltro
                sql = sql & ", " & lowLin
                ' cdCampo is written unquoted, which relies on the integer check made in the first
                ' loop.
                sql = sql & ", " & glbArrayFiltro(lowLin).campo1
                ' Column order below: campo4 operator, campo5 content, campo6 logical operator,
                ' campo3 cdVerba, campo10 table, campo11 field, campo2 field description, campo12
                ' type, campo13 size, campo14 decimals. campo5 and campo6 are stored untrimmed.
                sql = sql & ", """ & SULibrary.modSULIB.supDuplicaAspas(Trim(glbArrayFiltro(lowLin).campo4)) & """"
                sql = sql & ", """ & SULibrary.modSULIB.supDuplicaAspas(glbArrayFiltro(lowLin).campo5) & """"
                sql = sql & ", """ & SULibrary.modSULIB.supDuplicaAspas(glbArrayFiltro(lowLin).campo6) & """"
                ' An empty campo3 is written as 0; any other value was already checked as an
                ' integer, so the unquoted text forms a valid number.
                sql = sql & ", " & If(glbArrayFiltro(lowLin).campo3 = "", 0, glbArrayFiltro(lowLin).campo3)
                sql = sql & ", """ & SULibrary.modSULIB.supDuplicaAspas(Trim(glbArrayFiltro(lowLin).campo10)) & """"
                sql = sql & ", """ & SULibrary.modSULIB.supDuplicaAspas(Trim(glbArrayFiltro(lowLin).campo11)) & """"
                sql = sql & ", """ & SULibrary.modSULIB.supDuplicaAspas(Trim(glbArrayFiltro(lowLin).campo2)) & """"
                sql = sql & ", """ & SULibrary.modSULIB.supDuplicaAspas(Trim(glbArrayFiltro(lowLin).campo12)) & """"
                ' Size and decimals follow the same rule: empty becomes 0, otherwise the integer
                ' text checked above.
                sql = sql & ", " & If(glbArrayFiltro(lowLin).campo13 = "", 0, glbArrayFiltro(lowLin).campo13)
                sql = sql & ", " & If(glbArrayFiltro(lowLin).campo14 = "", 0, glbArrayFiltro(lowLin).campo14)
                sql = sql & ")"
                If Not SULibrary.modSUSQL.supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpRSSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
                    GoTo trataErro
                End If
            End If
        Next

        ' Runs inside the open transaction, so it commits together with the new filter rows.
        FiltroResultadoDeleta(0, 0, mskcdFiltro.Text)

        SULibrary.modSUSQL.supCommitTrans()
        Exit Sub
trataErro:
        ' supVerificaErro decides the outcome: 1 resumes at the statement that failed, 2 falls out
        ' of the Select to clear the form, and any other result leaves without clearing.
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Select Case SULibrary.modSULIB.supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        SULibrary.modSULIB.supLimpaForm(Form)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Uses Long.TryParse, so an empty string or text like "12a" returns False, while "-5" passes.
    ''' </summary>
    Private Function EhNumeroInteiro(ByVal texto As String) As Boolean
        Dim valor As Long
        Return Long.TryParse(texto, valor)
    End Function

    ''' <summary>
    ''' Each helper follows the same pattern: ReDim Preserve keeps the existing rows and adds one
    ''' blank element at the end, then the grid row count becomes the new UBound. For example,
    ''' UBound 2 becomes 3 and the grid shows 3 rows, while element 0 stays outside the grid.
    ''' </summary>
    Private Sub IncluiLinhaCargoGrupo()
        ReDim Preserve locMatrizCargoGrupo(VBLibrary.VB6ArrayMethods.UBound6(locMatrizCargoGrupo, 1) + 1)
        trgGrupoCargo.Rows = VBLibrary.VB6ArrayMethods.UBound6(locMatrizCargoGrupo, 1)
        trgGrupoCargo.Refresh(0)
    End Sub

    ''' <summary>
    ''' Feeds glbArrayFiltro, the array that GravaFiltro validates and saves, so trgCondicao row n
    ''' is condition element n.
    ''' </summary>
    Private Sub IncluiLinhaCondicao()
        ReDim Preserve glbArrayFiltro(VBLibrary.VB6ArrayMethods.UBound6(glbArrayFiltro, 1) + 1)
        trgCondicao.Rows = VBLibrary.VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
        trgCondicao.Refresh(0)
    End Sub

    ''' <summary>
    ''' Form_Load resets locMatrizLotacao to a single element 0 and then calls this, leaving exactly
    ''' one blank Lotação row.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve locMatrizLotacao(VBLibrary.VB6ArrayMethods.UBound6(locMatrizLotacao, 1) + 1)
        trgLotacao.Rows = VBLibrary.VB6ArrayMethods.UBound6(locMatrizLotacao, 1)
        trgLotacao.Refresh(0)
    End Sub

    Private Sub IncluiNovaLinhaCargo()
        ReDim Preserve locMatrizCargo(VBLibrary.VB6ArrayMethods.UBound6(locMatrizCargo, 1) + 1)
        trgCargo.Rows = VBLibrary.VB6ArrayMethods.UBound6(locMatrizCargo, 1)
        trgCargo.Refresh(0)
    End Sub

    Private Sub IncluiNovaLinhaEntidade()
        ReDim Preserve locMatrizEntidade(VBLibrary.VB6ArrayMethods.UBound6(locMatrizEntidade, 1) + 1)
        trgEntidade.Rows = VBLibrary.VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
        trgEntidade.Refresh(0)
    End Sub

    Private Sub IncluiNovaLinhaMatricula()
        ReDim Preserve locMatrizMatricula(VBLibrary.VB6ArrayMethods.UBound6(locMatrizMatricula, 1) + 1)
        trgmatricula.Rows = VBLibrary.VB6ArrayMethods.UBound6(locMatrizMatricula, 1)
        trgmatricula.Refresh(0)
    End Sub

    Private Sub IncluiNovaLinhaVinculo()
        ReDim Preserve locMatrizVinculo(VBLibrary.VB6ArrayMethods.UBound6(locMatrizVinculo, 1) + 1)
        trgVinculo.Rows = VBLibrary.VB6ArrayMethods.UBound6(locMatrizVinculo, 1)
        trgVinculo.Refresh(0)
    End Sub

    Public Sub Form_Load()
        Try

#Region "2. Definições iniciais de variáveis, métodos e aspecto da tela"

            ' Default form properties are applied before any flag-driven adjustment below.
            modGPLIB.ajustaPropriedadesPadrao(Form)

            'Define o pnicipio da pnimeira vez para que nao limpe os campos assim que carregar a tela
            Form.Tag = "##PRIMEIRAVEZ"

            'Esta adequacao deve ser primeira que qualquer outra adequacao no formSeleciona
            If glbUtilizaOrgContabil Then
                ' Forces filtering option "T" while glbUtilizaOrgContabil is set; the flag is
                ' cleared at the end of this load, so this only happens once per setting of the
                ' flag.
                dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"
            End If

            '----------------------------------
            'Para Habilitar menu de Parâmetro de acesso ao sistema \ Cadastro Funcionário
            locHabilitaFiltro = funHabilitaFiltro(SULibrary.modSULIB.glbCdUsuario, "menuEspecificoF", 1)

            'Se o layout nao mostra as outras guias, nao exibe os objetos pertencentes a elas
            If dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N" Then
                dadosSelecaoFuncionario.inEscondeGuiaClassificacao = True
                dadosSelecaoFuncionario.inEscondeGuiaQuebra = True
            ElseIf dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S" Then
                dadosSelecaoFuncionario.inEscondeGuiaClassificacao = False
                dadosSelecaoFuncionario.inEscondeGuiaQuebra = False
            Else
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            End If

            ' Index 0 to 3 stand for the Seleção, Quebra, Classificação and Filtro tabs; a tab not
            ' marked True below ends up hidden.
            Dim locExibeGuia(3) As Boolean

            'Cria o array com as opções para o tab
            ReDim locTabItens(0)

            ' The two branches differ only in the Filtro tab. When locHabilitaFiltro is 1 it is
            ' never added, so locExibeGuia(3) stays False and that tab is hidden. Captions start
            ' at index 1 because element 0 of locTabItens is left empty.
            If locHabilitaFiltro <> 1 Then
                If dadosSelecaoFuncionario.inEscondeGuiaSelecao = False Then
                    ReDim Preserve locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1)) = "&Seleção"
                    locExibeGuia(0) = True
                End If

                If dadosSelecaoFuncionario.inEscondeGuiaQuebra = False Then
                    ReDim Preserve locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1)) = "&Quebra"
                    locExibeGuia(1) = True
                End If

                If dadosSelecaoFuncionario.inEscondeGuiaClassificacao = False Then
                    ReDim Preserve locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1)) = "&Classificação"
                    locExibeGuia(2) = True
                End If

                If dadosSelecaoFuncionario.inEscondeGuiaFiltro = False Then
                    ReDim Preserve locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1)) = "&Filtro"
                    locExibeGuia(3) = True
                End If
            Else
                If dadosSelecaoFuncionario.inEscondeGuiaSelecao = False Then
                    ReDim Preserve locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1)) = "&Seleção"
                    locExibeGuia(0) = True
                End If

                If dadosSelecaoFuncionario.inEscondeGuiaQuebra = False Then
                    ReDim Preserve locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1)) = "&Quebra"
                    locExibeGuia(1) = True
                End If

                If dadosSelecaoFuncionario.inEscondeGuiaClassificacao = False Then
                    ReDim Preserve locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VBLibrary.VB6ArrayMethods.UBound6(locTabItens, 1)) = "&Classificação"
                    locExibeGuia(2) = True
                End If
            End If

            'Exibe as guias com opções
            picTabs.TabVisible(0) = locExibeGuia(0)
            ' All four tabs are set on every load, so a tab hidden by a previous state is shown
            ' again when its flag allows it.
            picTabs.TabVisible(1) = locExibeGuia(1)
            picTabs.TabVisible(2) = locExibeGuia(2)
            picTabs.TabVisible(3) = locExibeGuia(3)

            'Na inclusao ou alteracao com sistema bloqueia o acesso
            'na tela de filtro (para perfis nao autorizados)
            If locHabilitaFiltro = 1 Then
                ' Any value other than 1 or 2 leaves cmdI and chkGravaFiltro as the designer set
                ' them.
                cmdI.Enabled = False
                'na Consulta.....
            ElseIf locHabilitaFiltro = 2 Then
                ' Level 2 unchecks, hides and disables the checkbox, so it cannot be left ticked.
                chkGravaFiltro.Visible = False
                chkGravaFiltro.Value = 0
                chkGravaFiltro.Enabled = False
                cmdI.Enabled = True
            End If

            'Acesso ao programa de ajuda
            trgLotacao.Column(1).HelpButton = True
            ' These columns show a help button; matrícula and cargo have two such columns, the
            ' others one.
            trgmatricula.Column(1).HelpButton = True
            trgmatricula.Column(2).HelpButton = True
            trgVinculo.Column(1).HelpButton = True
            trgCargo.Column(1).HelpButton = True
            trgCargo.Column(2).HelpButton = True
            trgGrupoCargo.Column(1).HelpButton = True
            trgEntidade.Column(1).HelpButton = True

            'Controle do interior de cada fraIntervalo
            fraOrganograma.Visible = False
            ' Every interval frame starts hidden; LimpaCampos runs after this, while the form
            ' still has the first-load tag.
            fraMatricula.Visible = False
            fraCargo.Visible = False
            fraVinculo.Visible = False
            fraEntidade.Visible = False

            'Iniciliza a tela com os frames das opções invisíveis
            LimpaCampos()

            'Desabilita a opção de abrir um flag mostrando que não foram gravados os dados deste formulário
            dadosSelecaoFuncionario.inSalvouFormulario = False

#End Region

#Region "5. Arrumando o organograma default"

            ' Looks for lotações tied to the current organogram through ICTipo with integration
            ' type 1 and a positive cdDespesa. If any exist, the main organogram replaces it and
            ' both level settings return to 0.
            If Not dadosSelecaoFuncionario.inMostraOrganogramaContabil Then
                If Not SULibrary.modSUSQL.supCreateRecordset("Select * from ICTipo,Lotacao" &
                                    " where cdOrganogramaContabil =" & dadosSelecaoFuncionario.cdOrganograma &
                                    "   and cdTipoIntegracao = 1" &
                                    "   and Lotacao.cdOrganograma = ICTipo.cdOrganogramaContabil" &
                                    "   and cdDespesa > 0",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpRSDynaset,
                    SULibrary.modSUSQL.glbPlataforma) Then
                    ' A failed query ends Form_Load here, so InicializaObjetos and the grid setup
                    ' below do not run.
                    Exit Sub
                Else
                    If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                        dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal
                        dadosSelecaoFuncionario.nrNivelTotalizacao = 0
                        dadosSelecaoFuncionario.nrNivelSaltoPagina = 0
                    End If
                    ' The snapshot is closed whether or not rows were found.
                    SULibrary.modSUSQL.glbSnapShot.Close()
                End If
            End If

#End Region

#Region "6. Inicializa objetos e variaveis de controle do formulario"

            'Inicializa objetos e variaveis de controle do formulario
            InicializaObjetos()

            GlbFechaSeleciona = 0

#End Region

            ' The condition grid always gets help buttons on columns 1 and 3 to 6, even when the
            ' block that fills it is skipped.
            trgCondicao.Column(1).HelpButton = True
            trgCondicao.Column(3).HelpButton = True
            trgCondicao.Column(4).HelpButton = True
            trgCondicao.Column(5).HelpButton = True
            trgCondicao.Column(6).HelpButton = True

            If dadosSelecaoFuncionario.inOrganogramaQuebra Then
                ' The progress window is created only for the organogram build and destroyed right
                ' after it.
                InstanciaProgressoCria("", 1, False, "Aguarde...", "Gerando Organograma de Quebra", "", "", False)
                GeraOrganogramaQuebra()
                InstanciaProgressoDestroi()
            End If
            ' Both cases disable the organogram code; only the blocked case also disables the
            ' level fields and the page-total option. If neither case applies, the controls keep
            ' their current state.
            If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra Then
                mskcdOrganograma.Enabled = False
                Label15.Enabled = False
                mskCdNivel1.Enabled = False
                mskCdNivel2.Enabled = False
                chkTotalNovaPagina.Enabled = False
            ElseIf (Not dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra) And (dadosSelecaoFuncionario.inMostraOrganogramaContabil) Then
                mskcdOrganograma.Enabled = False
                Label15.Enabled = False
                mskCdNivel1.Enabled = True
                mskCdNivel2.Enabled = True
                chkTotalNovaPagina.Enabled = True
            End If

            Dim lowColuna As Short
            ' The field list and condition grid are only prepared when the Filtro tab can be
            ' shown, which is the same locHabilitaFiltro <> 1 test used when building the tabs.
            If locHabilitaFiltro <> 1 Then
                For lowColuna = 1 To trgCampoBaseDadosGerador.Columns
                    trgCampoBaseDadosGerador.ColumnCellAttrs(lowColuna) = True
                Next
                ' Columns 4 to 7 stay hidden after every column has been given cell attributes.
                trgCampoBaseDadosGerador.ColumnVisible(4) = False
                trgCampoBaseDadosGerador.ColumnVisible(5) = False
                trgCampoBaseDadosGerador.ColumnVisible(6) = False
                trgCampoBaseDadosGerador.ColumnVisible(7) = False

                ' The three arrays go back to a single element before DimensionaSnapshotsSeleciona
                ' and MoveCampoBaseDadosGeradorSeleciona fill them, so repeated loads do not add
                ' to old contents.
                ReDim ArrayCampoBaseDadosGerador(0), ArrayCadastroVariavelSeleciona(0), ArrayVariavelSeleciona(0)
                DimensionaSnapshotsSeleciona()

                'Place para carregar o Grid com os campos da tabela Boletim
                MoveCampoBaseDadosGeradorSeleciona()

                trgCondicao.MarqueeStyle = SUControls.SUGridMarqueeStyle.SUExBlank

                trgCondicao.Refresh(0)

                trgCampoBaseDadosGerador.MarqueeStyle = SUControls.SUGridMarqueeStyle.SUSimpleRow

                trgCampoBaseDadosGerador.Refresh(0)

            End If

            'Com esta condição a tela de SELEÇÃO está habilitada a exibir da forma do layout 4
            If glbUtilizaOrgContabil Then
                ' Starting from element 0 only, IncluiNovaLinha leaves one empty row. Clearing
                ' glbUtilizaOrgContabil afterwards keeps the next load from repeating this and the
                ' filtering override at the top.
                ReDim locMatrizLotacao(0)
                trgLotacao.Clear()
                Call IncluiNovaLinha()
                glbUtilizaOrgContabil = False
            End If


            Exit Sub

        Catch Ex As Exception
            ' Any exception is passed to supTrataErro through Err; the form is left in whatever
            ' state it reached.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
