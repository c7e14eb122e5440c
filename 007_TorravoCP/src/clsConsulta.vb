' Runs a tree-shaped lookup over one of several accounting catalogs and returns the rows the user
' picked. Consultar empties the result container and resets the tree loader. Then, depending on
' Tipo, it sets the description column and the window caption, and for some types a level mask.
' For the vigência-based types that mask is read from the latest vigência on or before
' DataVigencia. It then calls one private loader, which builds a SQL query and copies the snapshot
' into the tree loader's container. After the tree is built and the form's Confirmou is true, the
' chosen rows are copied into Registros, so every property must be set before Consultar is called.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class clsConsulta
    Implements IDisposable
    ''' <summary>
    ''' Tipo decides which single loader Consultar runs. The multiple-selection flag turns on
    ''' checkboxes in the tree and decides whether Consultar copies every row marked 'S' or only the
    ''' current record.
    ''' </summary>
    Private locTipo As enuTipoConsulta, locSelecaoMultipla As Boolean
    ''' <summary>
    ''' Result container exposed by Registros. Consultar deletes its rows and its field definitions
    ''' at the start of every call, so nothing from a previous lookup survives.
    ''' </summary>
    Private cRegistros As clsContainer
    ' Definir atributos para o controle da consulta
    Private objArvore As objCarregaArvore
    ''' <summary>
    ''' Form created once in subInicializar. Consultar hands it the tree view, the selection flags
    ''' and the tree loader, then reads its Confirmou result.
    ''' </summary>
    Private frmConsulta As frmConsultaEstruturada
    Private locDataInicio As Date
    Private locDataFim As Date
    ''' <summary>
    ''' Defaults to 1/1/1900. Consultar refuses any value on or before that date for the Natureza
    ''' and PlanoContas types. Otherwise it uses this date to pick the vigência whose dtReferencia
    ''' is the latest one not after it.
    ''' </summary>
    Private locDataVigencia As Date
    ''' <summary>
    ''' Extra SQL condition appended as given. Most loaders prefix it with AND, but ContaCorrenteTCE
    ''' appends it with no connector.
    ''' </summary>
    Private locWhere As String = ""
    Private locCaption As String = ""
    Private glfMostraCodigoReduzido As Boolean
    Private glfMostraTipoRegistro As Boolean
    Private glfPermiteSelecionarNivelSuperior As Boolean
    ''' <summary>
    ''' Starts as 31/12 of glbExercicio. Any value after 1/1/1900 caps the occurrence date inside
    ''' the latest-occurrence subqueries. PlanoContas uses this date itself, while the two Natureza
    ''' loaders use 31/12 of the exercise passed to Consultar.
    ''' </summary>
    Private glfdtAlteracao As Date
    Private glfIdConsideraRegistrosDesativados As Boolean
    Private glfExpandirTodos As Boolean
    ''' <summary>
    ''' Comma-separated list spliced into an IN (...) clause, so matching rows return Selecionado =
    ''' 'S'; for example "3,7" marks codes 3 and 7. Loaders replace an empty value with a
    ''' placeholder, and that placeholder then stays for later calls on the same instance.
    ''' </summary>
    Private glfSelecionados As String = ""
    Private glfMarcarDesmarcarFilhos As Boolean
    ' Verifica se os registros desativados serão carregados para o objeto
    ' da Consulta
    Public WriteOnly Property ConsideraRegistrosDesativados() As Boolean
        Set(ByVal lfpValidar As Boolean)
            glfIdConsideraRegistrosDesativados = lfpValidar
        End Set
    End Property
    ' Data inicial, no caso de consulta de Pagamentos - usada na Natureza de Receita
    Public Property DataInicio() As Date
        Get
            DataInicio = locDataInicio
        End Get
        Set(ByVal Value As Date)
            locDataInicio = Value
        End Set
    End Property
    ' Data final, no caso de consulta de Pagamentos - usada na Natureza de Receita
    Public Property DataFim() As Date
        Get
            DataFim = locDataFim
        End Get
        Set(ByVal Value As Date)
            locDataFim = Value
        End Set
    End Property
    ' Propriedade para informar Filtro às tabelas auxiliares
    Public WriteOnly Property Where() As String
        Set(ByVal Value As String)
            locWhere = Value
        End Set
    End Property
    ' Data da vigência a ser utilizada na consulta,date no caso de consulta de Pagamentos - usada Natureza de Receita
    Public Property DataVigencia() As Date
        Get
            DataVigencia = locDataVigencia
        End Get
        Set(ByVal Value As Date)
            locDataVigencia = Value
        End Set
    End Property


    ''' <summary>
    ''' Read right after construction, this returns 31/12 of the global exercise, because
    ''' subInicializar sets it that way rather than leaving it empty.
    ''' </summary>
    Public Property DataAlteracao() As Date
        Get
            DataAlteracao = glfdtAlteracao
        End Get
        Set(ByVal Value As Date)
            glfdtAlteracao = Value
        End Set
    End Property

    ' Propriedade que determina o tipo de objeto que será carregado na Consulta
    Public Property Tipo() As enuTipoConsulta
        Get
            Tipo = locTipo
        End Get
        Set(ByVal Value As enuTipoConsulta)
            locTipo = Value
        End Set
    End Property
    ' Caption da janela de Consulta
    Public Property Caption() As String
        Get
            Caption = locCaption
        End Get
        Set(ByVal strCaption As String)
            locCaption = strCaption
        End Set
    End Property
    ''' <summary>
    ''' Only the PlanoContas query uses it: it adds cdContaContabil a second time under the alias
    ''' CampoExtra.
    ''' </summary>
    Public Property MostraCodigoReduzido() As Boolean
        Get
            MostraCodigoReduzido = glfMostraCodigoReduzido
        End Get
        Set(ByVal value As Boolean)
            glfMostraCodigoReduzido = value
        End Set
    End Property
    ''' <summary>
    ''' On by default. It adds the CampoTipoRegistro column to the Natureza and PlanoContas queries,
    ''' while the ElencoPadraoTC query always includes that column.
    ''' </summary>
    Public Property MostraTipoRegistro() As Boolean
        Get
            MostraTipoRegistro = glfMostraTipoRegistro
        End Get
        Set(ByVal value As Boolean)
            glfMostraTipoRegistro = value
        End Set
    End Property
    ''' <summary>
    ''' Applied only after the tree has been built and only when it has rows.
    ''' </summary>
    Public WriteOnly Property ExpandirTodosNiveis() As Boolean
        Set(ByVal lpfExpandirTodos As Boolean)
            glfExpandirTodos = lpfExpandirTodos
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True in subInicializar and is copied to the form on each Consultar.
    ''' </summary>
    Public Property PermiteSelecionarNivelSuperior() As Boolean
        Get
            Return glfPermiteSelecionarNivelSuperior
        End Get
        Set(ByVal value As Boolean)
            glfPermiteSelecionarNivelSuperior = value
        End Set
    End Property

    ' Quando True, permite selecionar vários registros da consulta
    Public Property SelecaoMultipla() As Boolean
        Get
            SelecaoMultipla = locSelecaoMultipla
        End Get
        Set(ByVal Value As Boolean)
            locSelecaoMultipla = Value
        End Set
    End Property

    ''' <summary>
    ''' See glfSelecionados; the two Natureza loaders ignore it, since they always return 'N'.
    ''' </summary>
    Public WriteOnly Property Selecionados() As String
        Set(ByVal value As String)
            glfSelecionados = value
        End Set
    End Property

    Public WriteOnly Property MarcarDesmarcarFilhos() As Boolean
        Set(value As Boolean)
            glfMarcarDesmarcarFilhos = value
        End Set
    End Property

    ' Carrega Natureza de Despesa
    Private Sub subCarregaNaturezaDespesa(Optional ByVal parExercicio As Short = 0)
        ' Loads the despesa catalog. For each natureza it keeps only the occurrence with the
        ' latest dtAlteracao inside the vigência found for DataVigencia. The code column appears
        ' twice, once aliased NIVEL and once under its own name, and Selecionado is a fixed 'N'.
        Dim stpSQL As String
        ' Nothing for a Short is 0, so passing 0 explicitly behaves like omitting the argument and
        ' falls back to glbExercicio.
        If parExercicio = Nothing Or VB6VariantMethods.IsMissing6(parExercicio) Then
            parExercicio = glbExercicio
        End If

        stpSQL = "SELECT PPANATDES.IdNaturezaDespesa,PPAOCOR.dsNaturezaDespesa,PPANATDES.cdNaturezaDespesa AS NIVEL, PPANATDES.cdNaturezaDespesa,  " &
                          "        'N' AS Selecionado, "
        ' Yields 'A' when idTipo is 0 and 'S' for any other value.
        If glfMostraTipoRegistro Then
            stpSQL = stpSQL & " IIF(PPAOCOR.idTipo=0, 'A','S') CampoTipoRegistro, "
        End If

        ' The correlated subquery stays open until the closing parenthesis below. That way the
        ' optional date cap lands inside it and limits which occurrence counts as the latest.
        stpSQL = stpSQL & "        PPANIVEL.IdNaturezaDespesaVigencia " &
                           " FROM PPANATUREZADESPESAOCORRENCIA PPAOCOR," &
                           "      PPANATUREZADESPESA PPANATDES," &
                           "      PPANATUREZADESPESANIVEL PPANIVEL, " &
                           "      PPANATUREZADESPESAVIGENCIA PPAVIG " &
                           " WHERE PPAOCOR.idNaturezaDespesa = PPANATDES.idNaturezaDespesa AND " &
                           "       PPANATDES.idNaturezaDespesaNivel = PPANIVEL.idNaturezaDespesaNivel AND " &
                           "       PPAVIG.idNaturezaDespesaVigencia = PPANIVEL.idNaturezaDespesaVigencia AND " &
                           "       PPAVIG.idNaturezaDespesaVigencia =  " & fugBuscaVigenciaNaturezaDespesa(DataVigencia) & " AND " &
                           "       PPAOCOR.dtAlteracao = (SELECT MAX(dtAlteracao) " &
                           "                              FROM PPANATUREZADESPESAOCORRENCIA PPAOC " &
                           "                              WHERE PPAOCOR.idNaturezaDespesa  = PPAOC.idNaturezaDespesa"
        ' True with the default glfdtAlteracao, so only occurrences dated up to 31/12 of the
        ' exercise are considered; exercise N gives funSQLAjustaData("31/12/N").
        If glfdtAlteracao > #1/1/1900# Then ' E se não veio preenchido
            stpSQL = stpSQL & "                             AND PPAOC.dtAlteracao <= " &
                              funSQLAjustaData("31/12/" & CStr(parExercicio))
        End If
        stpSQL = stpSQL & ")"

        ' Without ConsideraRegistrosDesativados, only occurrences with idSituacao 0 are kept.
        If Not glfIdConsideraRegistrosDesativados Then
            stpSQL = stpSQL & " AND PPAOCOR.idSituacao = 0 "
        End If

        If locWhere <> "" Then
            stpSQL = stpSQL & " And " & locWhere
        End If

        stpSQL = stpSQL & "ORDER BY PPANATDES.cdNaturezaDespesa "

        Using objRecordSet As New RecordSetFinanceira
            objRecordSet.setSQL(comandoSql:=stpSQL)

            ' When Exec fails the tree container stays empty, and Consultar then reports that
            ' there is no data.
            If Not objRecordSet.Exec() Then Exit Sub

            ' Field definitions are taken from the snapshot before its rows, so the container's
            ' columns match the query's aliases, including the optional CampoTipoRegistro.
            objArvore.Registros.LoadFieldsFromRecordset(objRecordSet.snapShot)
            objArvore.Registros.LoadFromRecordset(objRecordSet.snapShot)
        End Using
    End Sub

    ''' <summary>
    ''' Same steps as the despesa loader, applied to the receita tables, with idOrigemNatureza as an
    ''' extra column.
    ''' </summary>
    Private Sub subCarregaNaturezaReceita(Optional ByVal parExercicio As Short = 0)
        Dim stpSQL As String = ""

        ' A zero or missing exercise falls back to glbExercicio, as in the despesa loader.
        If parExercicio = Nothing Or VB6VariantMethods.IsMissing6(parExercicio) Then
            parExercicio = glbExercicio
        End If
        stpSQL = "SELECT PPANATREC.IdNaturezaReceita,PPAOCOR.dsNaturezaReceita,PPANATREC.cdNaturezaReceita AS NIVEL, PPANATREC.cdNaturezaReceita,  " &
                 "        'N' AS Selecionado, " &
                 " PPAOCOR.idOrigemNatureza,"

        If glfMostraTipoRegistro Then
            stpSQL = stpSQL & " IIF(PPAOCOR.idTipo=0, 'A','S') CampoTipoRegistro, "
        End If

        stpSQL = stpSQL & "        PPANIVEL.IdNaturezaReceitaVigencia " &
                          "  FROM PPANATUREZARECEITAOCORRENCIA PPAOCOR," &
                          "       PPANATUREZARECEITA PPANATREC," &
                          "       PPANATUREZARECEITANIVEL PPANIVEL, " &
                          "       PPANATUREZARECEITAVIGENCIA PPAVIG " &
                          " WHERE PPAOCOR.idNaturezaReceita = PPANATREC.idNaturezaReceita  " &
                          "   AND PPANATREC.idNaturezaReceitaNivel = PPANIVEL.idNaturezaReceitaNivel " &
                          "   AND PPAVIG.idNaturezaReceitaVigencia = PPANIVEL.idNaturezaReceitaVigencia " &
                          "   AND PPAVIG.idNaturezaReceitaVigencia = " & fugBuscaVigenciaNaturezaReceita(DataVigencia) &
                          "   AND PPAOCOR.dtAlteracao = (SELECT MAX(dtAlteracao) " &
                          "                                FROM PPANATUREZARECEITAOCORRENCIA PPAOC" &
                          "                               WHERE PPAOCOR.idNaturezaReceita  = PPAOC.idNaturezaReceita"

        ' The exercise is joined into the date text by implicit conversion, giving "31/12/N" for
        ' exercise N.
        If glfdtAlteracao > #1/1/1900# Then ' E se não veio preenchido
            stpSQL = stpSQL & "                             AND PPAOC.dtAlteracao <= " &
                          funSQLAjustaData("31/12/" & "" & parExercicio & "")
        End If

        stpSQL = stpSQL & ")"

        If Not glfIdConsideraRegistrosDesativados Then
            stpSQL = stpSQL & " AND PPAOCOR.idSituacao = 0 "
        End If

        If locWhere <> "" Then
            stpSQL = stpSQL & " And " & locWhere
        End If

        stpSQL = stpSQL & "ORDER BY PPANATREC.cdNaturezaReceita "
        Using objRecordSet As New RecordSetFinanceira
            objRecordSet.setSQL(comandoSql:=stpSQL)

            If Not objRecordSet.Exec() Then Exit Sub

            objArvore.Registros.LoadFieldsFromRecordset(objRecordSet.snapShot)
            objArvore.Registros.LoadFromRecordset(objRecordSet.snapShot)
        End Using
    End Sub

    ''' <summary>
    ''' Loads the plan of accounts within the vigência for DataVigencia, one row per cdContaContabil
    ''' at its latest occurrence. Unlike the Natureza loaders, the date cap is glfdtAlteracao
    ''' itself, and rows are preselected by matching cdContaContabil against Selecionados.
    ''' </summary>
    Private Sub subCarregaPlanoConta()
        Dim stpSQL As String = ""
        ' The quoted placeholder keeps the IN list non-empty and matches the quoted form of the
        ' codes compared here.
        If glfSelecionados = "" Then
            glfSelecionados = "'0'"
        End If
        stpSQL = "          SELECT PPAPlano.cdContaContabil,PPAPlano.CdUnidadeGestora,PPAPlano.idPlanoContaVigencia, " &
            "        PPAOCOR.dsConta, PPAOCOR.idSistemaConta, PPAPlano.cdNivelContabil AS NIVEL, PPAPlano.cdNivelContabil, "
        ' CampoExtra repeats cdContaContabil only when MostraCodigoReduzido is on.
        If glfMostraCodigoReduzido Then
            stpSQL = stpSQL & " PPAPlano.cdContaContabil CampoExtra, "
        End If
        ' mostra o tipo de registro; A - analítico, S - sintético
        If glfMostraTipoRegistro Then
            ' Here the type column is idTipoConta as stored, not translated to 'A'/'S' as in the
            ' Natureza queries.
            stpSQL = stpSQL & " PPAOCOR.idTipoConta CampoTipoRegistro, "
        End If


        stpSQL = stpSQL & " CASE WHEN PPAPlano.cdContaContabil IN (" & glfSelecionados & ") THEN 'S' ELSE 'N' END AS Selecionado," &
                          "        PPAOCOR.DtAlteracao, PPAOCOR.cdUgVinculada," &
                          "        PPANIVEL.IdPlanoContaVigencia " &
                          " FROM PPAPlanoContaOCORRENCIA PPAOCOR," &
                          "      PPAPlanoConta PPAPlano," &
                          "      PPAPlanoContaNIVEL PPANIVEL, " &
                          "      PPAPlanoContaVIGENCIA PPAVIG " &
                          " WHERE PPAOCOR.cdContaContabil = PPAPlano.cdContaContabil"

        stpSQL = stpSQL & "   AND PPAPlano.idPlanoContaNivel = PPANIVEL.idPlanoContaNivel"
        stpSQL = stpSQL & "   AND PPAVIG.idPlanoContaVigencia = PPANIVEL.idPlanoContaVigencia"
        stpSQL = stpSQL & "   AND PPAVIG.idPlanoContaVigencia =  " & fugBuscaVigenciaPlanoConta(DataVigencia)
        stpSQL = stpSQL & "   AND PPAOCOR.dtAlteracao = (SELECT MAX(dtAlteracao) " &
                          "                              FROM PPAPlanoContaOCORRENCIA PPAOC " &
                          "                              WHERE PPAOCOR.cdContaContabil  = PPAOC.cdContaContabil "
        ' Skipped when DataAlteracao was set to 1/1/1900 or earlier, so the subquery then picks
        ' the latest occurrence ever recorded.
        If glfdtAlteracao > #1/1/1900# Then ' E se não veio preenchido
            stpSQL = stpSQL & "                           AND PPAOC.dtAlteracao <= " & funSQLAjustaData(glfdtAlteracao)
        End If
        stpSQL = stpSQL & ")"

        If Not glfIdConsideraRegistrosDesativados Then
            stpSQL = stpSQL & " AND PPAOCOR.idSituacao = 0 "
        End If

        If locWhere <> "" Then
            stpSQL = stpSQL & " AND " & locWhere
        End If
        ' Ordered by cdNivelContabil, the same value exposed as NIVEL.
        stpSQL = stpSQL & "ORDER BY PPAPlano.cdNivelContabil "
        Using objRecordSet As New RecordSetFinanceira
            objRecordSet.setSQL(comandoSql:=stpSQL)

            If Not objRecordSet.Exec() Then Exit Sub

            objArvore.Registros.LoadFieldsFromRecordset(objRecordSet.snapShot)
            objArvore.Registros.LoadFromRecordset(objRecordSet.snapShot)
        End Using

    End Sub

    ' Executa a consulta
    Public Function Consultar(Optional ByVal parExercicio As Short = 0) As Boolean
        ' Returns True only when rows were loaded and the form reports confirmation. A missing
        ' vigência, an empty PlanoContas mask, an empty result or no confirmation all leave it
        ' False.
        Dim objBanco As New clsObjBancoDados, objNatRecVigencia As New clsNaturezaRecVigencia,
            objNatDespVigencia As New clsNaturezaDespVigencia, objPlanoVigencia As New clsPlanoContaVigencia
        ' Zero or missing falls back to glbExercicio; the value is used only by the two Natureza
        ' loaders.
        If parExercicio = Nothing Or VB6VariantMethods.IsMissing6(parExercicio) Then
            parExercicio = glbExercicio
        End If
        Consultar = False
        ' Limpa o Container para receber novos dados
        With cRegistros
            ' Rows and field definitions are both dropped, because LoadFieldsFromContainer
            ' redefines the columns later for whichever catalog was queried.
            .DeleteAll()

            ' Se algum objeto já atribuiu outra máscara ela é deletada
            .DeleteFields()
        End With

        ' Inicializa o objeto de arvore
        objArvore.Mascara = ""
        ' Mask and type are reset on every call: some branches below switch to another tree type
        ' and others leave the mask empty, so settings from a previous lookup must not carry over.
        objArvore.Tipo = enumTipoArvore.enuManual

        ' Configura objeto de Arvore com Checkbox
        objArvore.CheckBox = SelecaoMultipla
        objArvore.MarcarDesmarcarFilhos = glfMarcarDesmarcarFilhos
        ' Clearing the rows here means a failed or skipped loader ends with a count of zero.
        objArvore.Registros.DeleteAll()
        ' A propriedade abaixo tem de estar antes da que usa o campo
        ' da máscara
        objArvore.TreeView = frmConsulta.trvRegistros
        objArvore.ExpandirPrimeiroNivel = True
        ' Propriedade que define se pode ou não Selecionar o nível superior
        ' mesmo que o registro não seja analítico
        frmConsulta.PermiteSelecionarNivelSuperior = glfPermiteSelecionarNivelSuperior
        frmConsulta.SelecaoMultipla = SelecaoMultipla
        ' The form gets the same loader instance that the loaders fill, so both work on one
        ' container.
        frmConsulta.objCarregaArvore = objArvore

        ' Natureza de Receita
        If Tipo = enuTipoConsulta.NaturezaReceita Then
            objArvore.CampoDescricao = "dsNaturezaReceita"
            frmConsulta.Caption = "Natureza da Receita"

            ' Leaves before any loader runs, so the function returns False.
            If Me.DataVigencia <= #1/1/1900# Then
                supSMsgBox("Necessário informar uma data de vigência para consultar a Natureza da Receita.", vbInformation)
                Exit Function
            End If

            With objArvore
                objBanco.Inicializar(objNatRecVigencia)
                ' Loads into objNatRecVigencia the vigência whose dtReferencia is the greatest one
                ' not after DataVigencia. The mask it returns has each '9' replaced by '#', so
                ' "9.9.99" becomes "#.#.##".
                objBanco.CarregaRegistro("dtReferencia = (SELECT MAX(dtReferencia) " & _
                        "FROM PPANaturezaReceitavigencia " & _
                        "WHERE dtReferencia <= " & funSQLAjustaData(DataVigencia) & ")")

                ' Alterado para fazer a primeira extração
                .Mascara = Replace(objNatRecVigencia.funRetornaMascara, "9", "#")
                .UsaOrderBy = 0
            End With

            ' The exercise is passed on for the 31/12 date cap.
            Call subCarregaNaturezaReceita(parExercicio)

        End If

        ' Natureza de Despesa
        If Tipo = enuTipoConsulta.NaturezaDespesa Then
            ' Acertando o CampoDescricao para carregar a descrição da natureza de despesa
            ' e não a descrição da classificação contábil da UG
            objArvore.CampoDescricao = "dsNaturezaDespesa"
            frmConsulta.Caption = "Natureza da Despesa"

            If Me.DataVigencia <= #1/1/1900# Then
                ' Same rule as for receita: without a vigência date nothing is loaded and the
                ' result is False.
                supSMsgBox("Necessário informar uma data de vigência para consultar a Natureza da Despesa.", vbInformation)
                Exit Function
            End If

            With objArvore
                objBanco.Inicializar(objNatDespVigencia)
                ' Picks the latest despesa vigência on or before DataVigencia, whose mask is then
                ' converted as for receita.
                objBanco.CarregaRegistro("dtReferencia = (SELECT MAX(dtReferencia) " & _
                                        "FROM PPANaturezaDespesaVigencia " & _
                                        "WHERE dtReferencia <= " & _
                                         funSQLAjustaData(DataVigencia) & ")")

                ' Alterado para fazer a primeira extração
                .Mascara = Replace(objNatDespVigencia.funRetornaMascara, "9", "#")

                .UsaOrderBy = 0

            End With

            ' The exercise is passed on for the 31/12 date cap.
            Call subCarregaNaturezaDespesa(parExercicio)

        End If

        ' Unlike the Natureza branches, the caption can be overridden through Caption, and a
        ' vigência that yields no mask stops the lookup.
        If Tipo = enuTipoConsulta.PlanoContas Then
            objArvore.CampoDescricao = "dsConta"

            ' Carrega as subcontas do níveis superior
            With objArvore
                If locCaption = "" Then
                    frmConsulta.Caption = "Plano de Contas"
                Else
                    frmConsulta.Caption = locCaption
                End If

                ' também tem que fazer a comparação com o mês e o dia.
                If Me.DataVigencia <= #1/1/1900# Then
                    supSMsgBox("Necessário informar uma data de vigência para consultar o Plano de Contas.", vbInformation)
                    Exit Function
                End If

                objBanco.Inicializar(objPlanoVigencia)

                objBanco.CarregaRegistro("dtReferencia = (SELECT MAX(dtReferencia) " & _
                                         "FROM PPAPlanoContaVigencia" & _
                                         " WHERE dtReferencia <=" & _
                                         funSQLAjustaData(DataVigencia) & ")")

                ' Alterado para fazer a primeira extração
                .Mascara = Replace(objPlanoVigencia.funRetornaMascara, "9", "#")

                ' O Plano de Contas do Ministério passou a ficar em fevereiro,
                ' termos de tomar esse cuidado
                If .Mascara = "" Then
                    ' Reached when no plan vigência exists on or before DataVigencia, so there is
                    ' no mask to build the levels.
                    supSMsgBox("Não foi encontrado uma vigência do Plano de Contas para a data informada (" & CStr(DataVigencia) & ").", vbInformation)
                    Exit Function
                End If

                .UsaOrderBy = 0

            End With


            ' Takes no exercise; its date cap comes from glfdtAlteracao.
            Call subCarregaPlanoConta()

        End If

        ' Grupos Assunto de Receitas para atendimento do CFU
        If Tipo = enuTipoConsulta.GrupoAssunto Then
            ' This branch leaves the mask empty and switches the tree to the group-filter type.
            objArvore.CampoDescricao = "dsGrupoAssunto"

            ' Carrega as subcontas do níveis superior
            With objArvore
                If locCaption = "" Then
                    frmConsulta.Caption = "Grupos do Plano de Contas"
                Else
                    frmConsulta.Caption = locCaption
                End If

                objArvore.Tipo = enumTipoArvore.enuGrupoAssuntoFiltro
                .UsaOrderBy = 0
            End With

            Call subCarregaGrupoAssunto()
        End If

        ' Rows come from literal values rather than a catalog table; the mask stays empty and the
        ' tree switches to its own type.
        If Tipo = enuTipoConsulta.NaturezaInformacao Then
            objArvore.CampoDescricao = "dsNatureza"

            With objArvore
                If locCaption = "" Then
                    frmConsulta.Caption = "Natureza da Informação"
                Else
                    frmConsulta.Caption = locCaption
                End If

                objArvore.Tipo = enumTipoArvore.enuNaturezaInformacao
                .UsaOrderBy = 0
            End With

            Call subCarregaNaturezaInformacao()
        End If

        ' The mask stays empty and the tree switches to the TCE current-account type.
        If Tipo = enuTipoConsulta.ContaCorrenteTCE Then
            objArvore.CampoDescricao = "dsDescricao"

            With objArvore
                If locCaption = "" Then
                    frmConsulta.Caption = "Conta Corrente TCE"
                Else
                    frmConsulta.Caption = locCaption
                End If

                objArvore.Tipo = enumTipoArvore.enuContaCorrenteTCE
                .UsaOrderBy = 0
            End With
            Call subCarregaContaCorrenteTCE()
        End If

        ' A fixed mask is used instead of one read from a vigência, and the tree type stays
        ' manual.
        If Tipo = enuTipoConsulta.ElencoPadraoTC Then
            objArvore.CampoDescricao = "dsElencoPadraoTC"

            ' Carrega as subcontas do níveis superior
            With objArvore
                If locCaption = "" Then
                    frmConsulta.Caption = "Elenco Padrão de Contas do TCE"
                Else
                    frmConsulta.Caption = locCaption
                End If

                ' Seven levels: five of one digit, then two of two digits.
                .Mascara = "#.#.#.#.#.##.##"

                .UsaOrderBy = 0
            End With

            Call subCarregaElencoPadraoTC()
        End If
        ' Builds the tree from whatever the one chosen loader put in the container, which may be
        ' nothing.
        objArvore.CarregaArvore()

        ' Finalmente se encontrou objetos é chamada a tela
        If objArvore.Registros.Count = 0 Then
            ' With no rows the form is unloaded without being used and the function returns False.
            supSMsgBox("Não há dados a serem consultados.", vbExclamation)
            VB6Methods.Unload6(frmConsulta)
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Else
            ' Only reached when rows exist; expansion of every level happens only if
            ' ExpandirTodosNiveis was set.
            objArvore.UpdateChecks()
            If glfExpandirTodos Then
                objArvore.ExpandirTodos()
            End If
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            ' Não mostra mais o formulário para evitar Assert
            If frmConsulta.Confirmou Then
                ' Columns are copied first, so cRegistros takes the layout of whichever catalog
                ' was queried.
                cRegistros.LoadFieldsFromContainer(Me.objArvore.Registros)
                If SelecaoMultipla Then
                    ' Carrega os itens marcados para o objeto de container da classe
                    cRegistros.LoadFromContainer(Me.objArvore.Registros, "Selecionado = 'S'")
                Else
                    ' Carrega o registro que estava selecionado no objeto arvore
                    cRegistros.Insert()
                    ' Insert adds an empty record, and LoadRecordFromContainer fills it from the
                    ' tree container's current record, so single selection yields one row.
                    cRegistros.LoadRecordFromContainer(Me.objArvore.Registros)
                End If
                Consultar = True
            End If
        End If
        ' Only these two locals are released explicitly; the others simply go out of scope.
        objBanco = Nothing
        objNatRecVigencia = Nothing
    End Function

    ''' <summary>
    ''' The same container instance is returned across calls, and its contents are replaced on each
    ''' Consultar.
    ''' </summary>
    Public ReadOnly Property Registros() As clsContainer
        Get
            Registros = cRegistros
        End Get
    End Property

    Private Sub subInicializar()

        ' Called once from the constructor, so container, tree loader and form exist before any
        ' property or Consultar is used.
        cRegistros = New clsContainer
        objArvore = New objCarregaArvore
        frmConsulta = New frmConsultaEstruturada
        Me.glfPermiteSelecionarNivelSuperior = True
        Me.DataVigencia = #1/1/1900#
        ' The string is turned into a Date by implicit conversion, giving 31/12 of the global
        ' exercise. This turns on the date cap by default.
        glfdtAlteracao = "31/12/" & glbExercicio
        Me.glfIdConsideraRegistrosDesativados = False
        ' The type column is on unless the caller turns MostraTipoRegistro off.
        Me.glfMostraTipoRegistro = True
    End Sub

    Private Sub subFinalizar()

        ' Reached from Dispose; it only drops the references held by this instance.
        cRegistros = Nothing
        objArvore = Nothing
        frmConsulta = Nothing

    End Sub

    ' Carrega os grupos do Plano de Conta AFO
    Private Sub subCarregaGrupoAssunto()
        ' Loads groups with idTipoGrupoAssunto 3, with each description prefixed by its code, for
        ' example code 5 with "Receitas" becomes "5 - Receitas". Rows are preselected by
        ' idGrupoAssunto.
        Dim stpSQL As String = ""

        ' Se não for enviado nada, preenche uma string para não gerar erro/inconsistência
        If glfSelecionados = "" Then
            glfSelecionados = "0"
        End If

        stpSQL = "SELECT idGrupoAssunto, cdGrupoAssunto, cast(cdGrupoAssunto  as varchar) + ' - ' + dsGrupoAssunto as dsGrupoAssunto, CASE WHEN idGrupoAssunto IN (" & glfSelecionados & ") THEN 'S' ELSE 'N' END AS Selecionado FROM PPAGrupoAssunto" &
                 " WHERE idTipoGrupoAssunto = 3"

        If locWhere <> "" Then
            stpSQL = stpSQL & " AND " & locWhere
        End If

        stpSQL = stpSQL & "ORDER BY cdGrupoAssunto "

        Using objRecordSet As New RecordSetFinanceira
            objRecordSet.setSQL(comandoSql:=stpSQL)

            If Not objRecordSet.Exec() Then Exit Sub

            objArvore.Registros.LoadFieldsFromRecordset(objRecordSet.snapShot)
            objArvore.Registros.LoadFromRecordset(objRecordSet.snapShot)
        End Using

    End Sub

    ' Carrega a Natureza da Informação de Patrimonial, Orçamentária e Controle
    Private Sub subCarregaNaturezaInformacao()
        ' Builds a fixed list of information natures in SQL; which list is used depends on
        ' idPlanoPadrao in the Parametros table.
        Dim stpSQL As String = ""
        Dim dbsParametros As VBLibrary.DAORecordset
        Dim intPlanoConta As enuTipoPlanoConta

        ' Any nonzero return skips the whole query, leaving the tree container empty.
        If supCreateRecordset("Parametros", 0, Nothing, _
                  glbDataBaseCPODBC, enuTipoRecordset.enuSnapshot, _
                  glbPlataforma, dbsParametros) = 0 Then
            If Not dbsParametros.EOF Then
                ' On an empty Parametros table intPlanoConta keeps its default value, which
                ' selects the non-PCASP list below.
                intPlanoConta = dbsParametros.Fields("idPlanoPadrao").Value
            End If
            dbsParametros.Close()

            If glfSelecionados = "" Then
                glfSelecionados = "-1"
            End If

            ' Natureza de Informação Patrimonial
            stpSQL = "SELECT *, CASE WHEN cdNatureza IN (" & glfSelecionados & ") THEN 'S' ELSE 'N' END AS Selecionado FROM"
            ' The literal rows are wrapped in a derived table, so the outer SELECT can compute
            ' Selecionado against cdNatureza.
            stpSQL = stpSQL & " ("
            ' Patrimonial,Orçamentária, Compensação. Não existe mais Controle
            If intPlanoConta = enuTipoPlanoConta.enuTPCPCASP Then
                stpSQL = stpSQL & " SELECT 0 cdNatureza, '" & NateInformPatrimonial & "' dsNatureza"
                stpSQL = stpSQL & " UNION ALL"
                stpSQL = stpSQL & " SELECT 1 cdNatureza, '" & NateInformOrcamentaria & "' dsNatureza"
                stpSQL = stpSQL & " UNION ALL"
                stpSQL = stpSQL & " SELECT 2 cdNatureza, '" & NateInformControle & "' dsNatureza"
            Else
                stpSQL = stpSQL & " SELECT 0 cdNatureza, '" & NateInformFinanceira & "' dsNatureza"
                stpSQL = stpSQL & " UNION ALL"
                stpSQL = stpSQL & " SELECT 1 cdNatureza, '" & NateInformPatrimonial & "' dsNatureza"
                stpSQL = stpSQL & " UNION ALL"
                stpSQL = stpSQL & " SELECT 2 cdNatureza, '" & NateInformOrcamentaria & "' dsNatureza"
                stpSQL = stpSQL & " UNION ALL"
                stpSQL = stpSQL & " SELECT 3 cdNatureza, '" & NateInformCompensacao & "' dsNatureza"

            End If
            stpSQL = stpSQL & " ) NaturezaInformacao"
            Using objRecordSet As New RecordSetFinanceira
                objRecordSet.setSQL(comandoSql:=stpSQL)

                ' Exit Sub inside Using still disposes the recordset.
                If Not objRecordSet.Exec() Then Exit Sub

                objArvore.Registros.LoadFieldsFromRecordset(objRecordSet.snapShot)
                objArvore.Registros.LoadFromRecordset(objRecordSet.snapShot)
            End Using
        End If

    End Sub

    Private Sub subCarregaContaCorrenteTCE()
        ' Loads TCE current accounts, each at its latest dtAlteracao whose year is not after the
        ' year of glbDtMovimento, keeping only those active at that date. The description is
        ' prefixed with the code.
        Dim stpSQL As String = ""
        ' Caso sejam selecionados registros da carga anterior
        If glfSelecionados = "" Then
            glfSelecionados = "0"
        End If

        stpSQL = "SELECT cdContaCorrenteTCE,"
        stpSQL = stpSQL & "   cast(cdContaCorrenteTCE as varchar) + ' - ' + dsDescricao as dsDescricao, CASE WHEN cdContaCorrenteTCE IN (" & glfSelecionados & ") THEN 'S' ELSE 'N' END AS Selecionado "
        stpSQL = stpSQL & " FROM"
        stpSQL = stpSQL & "   (SELECT"
        stpSQL = stpSQL & "      PPACC_TCE.cdContaCorrenteTCE, PPACC_TCE.dsDescricao  "
        stpSQL = stpSQL & "    FROM "
        stpSQL = stpSQL & "      (SELECT PPACC_TCE_MaiorVigencia.cdContaCorrenteTCE, "
        stpSQL = stpSQL & "         MAX(PPACC_TCE_MaiorVigencia.dtAlteracao) AS dtAlteracao "
        stpSQL = stpSQL & "       FROM PPACC_TCE AS PPACC_TCE_MaiorVigencia"
        ' Compares years only, so every change dated within the movement year counts.
        stpSQL = stpSQL & "       WHERE  Year(PPACC_TCE_MaiorVigencia.dtAlteracao) <= " & Year(VariaveisGlobais.glbDtMovimento)
        stpSQL = stpSQL & "       GROUP  BY PPACC_TCE_MaiorVigencia.cdContaCorrenteTCE) AS PPACC_TCE_MaiorVigencia "
        stpSQL = stpSQL & "      INNER JOIN PPACC_TCE "
        stpSQL = stpSQL & "        ON PPACC_TCE.cdContaCorrenteTCE = PPACC_TCE_MaiorVigencia.cdContaCorrenteTCE "
        stpSQL = stpSQL & "           AND PPACC_TCE.dtAlteracao = PPACC_TCE_MaiorVigencia.dtAlteracao "
        ' The situation filter is applied to the latest row per code, so an account whose newest
        ' change is inactive is left out entirely.
        stpSQL = stpSQL & "    WHERE  PPACC_TCE.idSituacao = 0) AS TCECC "

        ' Appended with no AND or space added, so the caller's text must supply its own connector.
        If locWhere <> "" Then stpSQL = stpSQL & locWhere
        stpSQL = stpSQL & "ORDER BY cdContaCorrenteTCE "
        Using objRecordSet As New RecordSetFinanceira
            objRecordSet.setSQL(comandoSql:=stpSQL)

            If Not objRecordSet.Exec() Then Exit Sub

            objArvore.Registros.LoadFieldsFromRecordset(objRecordSet.snapShot)
            objArvore.Registros.LoadFromRecordset(objRecordSet.snapShot)
        End Using
    End Sub

    Private Sub subCarregaElencoPadraoTC()
        ' Loads the TCE standard chart for the prefecture's state. CampoTipoRegistro is always
        ' present, derived from idUltimoNivel ('S' gives 'A', otherwise 'S'), and dsNivelContabil
        ' is exposed as Nivel.
        Dim stpSQL As String = ""

        If glfSelecionados = "" Then
            glfSelecionados = "0"
        End If

        ' For "RJ" the table is read from a database whose name is glbPrefixoSql, then "CPI", then
        ' glbExercicio; every other state uses PPAElencoPadraoTC.
        Select Case glbUFPrefeitura
            Case "RJ"
                stpSQL = ""
                stpSQL = stpSQL & "SELECT cdElencoPadraoTC,"
                stpSQL = stpSQL & "       cdElencoPadraoTC AS CampoExtra, "
                stpSQL = stpSQL & "       dsNivelContabil AS Nivel,"
                stpSQL = stpSQL & "       dsElencoPadraoTC,"
                stpSQL = stpSQL & "       CASE WHEN idUltimoNivel = 'S' THEN 'A' ELSE 'S' END AS CampoTipoRegistro,"
                stpSQL = stpSQL & String.Format("       CASE WHEN cdElencoPadraoTC IN ({0}) THEN 'S' ELSE 'N' END AS Selecionado ", glfSelecionados)
                stpSQL = stpSQL & String.Format("  FROM {0}CPI{1}..RJ_ElencoPadrao ", glbPrefixoSql, glbExercicio)
            Case Else
                stpSQL = ""
                stpSQL = stpSQL & "SELECT cdElencoPadraoTC,"
                stpSQL = stpSQL & "       cdElencoPadraoTC AS CampoExtra, "
                stpSQL = stpSQL & "       dsNivelContabil AS Nivel,"
                stpSQL = stpSQL & "       dsElencoPadraoTC,"
                stpSQL = stpSQL & "       CASE WHEN idUltimoNivel = 'S' THEN 'A' ELSE 'S' END AS CampoTipoRegistro,"
                stpSQL = stpSQL & "       CASE WHEN cdElencoPadraoTC IN (" & glfSelecionados & ") THEN 'S' ELSE 'N' END AS Selecionado "
                stpSQL = stpSQL & "  FROM PPAElencoPadraoTC "
        End Select


        If locWhere <> "" Then
            ' The condition is added with an AND prefix.
            stpSQL = stpSQL & String.Format("AND {0}", locWhere)
        End If
        ' Rows are sorted by level code and, within equal codes, by idUltimoNivel.
        stpSQL = stpSQL & " ORDER BY dsNivelContabil, idUltimoNivel"

        Using objRecordSet As New RecordSetFinanceira
            objRecordSet.setSQL(comandoSql:=stpSQL)

            If Not objRecordSet.Exec() Then Exit Sub

            objArvore.Registros.LoadFieldsFromRecordset(objRecordSet.snapShot)
            objArvore.Registros.LoadFromRecordset(objRecordSet.snapShot)
        End Using
    End Sub

    Public Sub New()
        MyBase.New()
        ' Runs subInicializar, so every shared object and default exists as soon as the instance
        ' is constructed.
        Class_Initialize_VB6()
    End Sub
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Releases the container, tree loader and form references through subFinalizar; the
        ' disposing flag is not consulted.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        ' The disposing argument is ignored; both paths go through subFinalizar.
        Class_Terminate_VB6()
    End Sub


    Private Sub Class_Initialize_VB6()
        Call subInicializar()

    End Sub
    Private Sub Class_Terminate_VB6()
        Call subFinalizar()
    End Sub

End Class
