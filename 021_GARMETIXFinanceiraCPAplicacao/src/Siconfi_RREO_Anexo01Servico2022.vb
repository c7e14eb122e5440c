' Supplies the fixed row layouts for the RREO Anexo 01 receita and despesa tables, and passes one
' balance calculation on to a data-access object. Each public obterIndices method first rebuilds
' its class-level clsContainer through a matching subMonta method, which defines the columns. It
' then appends hard-coded rows and returns that same container. Analytical containers hold leaf
' rows keyed by an indice plus either a description (chave) or a level code (cdNaturezaNivel). The
' synthetic containers hold, for each grouping row, a comma-separated string of the indice values
' placed under it. The Siconfi_RREO_Anexo01DAO built in the constructor is used only by
' subCalculaSaldoExerciciosAnteriores, so the layout methods share no state with it and each works
' on its own field.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dados
Imports VBLibrary
Imports SULibrary.Utils
Imports AutoMapper
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils.Aplicacao

''' <summary>
''' Implements ISiconfi_RREO_Anexo01Servico with two kinds of members: layout methods that build
''' containers in memory from literals, and one pass-through to the DAO. The layout methods never
''' read the DAO, so they return the same rows whatever prefeitura, exercício or unidade gestora the
''' instance was created for.
''' </summary>
Public Class Siconfi_RREO_Anexo01Servico2022

    Implements ISiconfi_RREO_Anexo01Servico

    ''' <summary>
    ''' Each of these containers is replaced by a fresh instance whenever its subMonta method runs,
    ''' so the New on the declaration only matters until the first such call. A container already
    ''' handed to a caller is not changed by later calls, because the field is pointed at a new
    ''' object rather than cleared and refilled.
    ''' </summary>
    Dim locQuadroReceitaOrcamentaria As New SULibrary.clsContainer
    Dim locQuadroReceitaOrcamentariaSintetica As New SULibrary.clsContainer
    Dim locQuadroDespesaOrc_Analiticas As New SULibrary.clsContainer
    Dim locQuadroDespesaOrc_SemNivel As New SULibrary.clsContainer
    ''' <summary>
    ''' Declared As Object rather than clsContainer, so Insert, FieldByName and AsInteger/AsString
    ''' on this field are resolved by late binding at run time instead of being checked at compile
    ''' time; a misspelt member here only fails when the line executes.
    ''' </summary>
    Dim loc_QuadroReceitasINTRA_Analiticas As Object = New SULibrary.clsContainer
    Dim locConteinerDespesasIntra As New SULibrary.clsContainer

    ''' <summary>
    ''' Unlike the fields above, this one and the next are declared without New and stay Nothing
    ''' until their subMonta method assigns them, so any code that touches them earlier gets a null
    ''' reference at run time.
    ''' </summary>
    Dim locQuadroReceitaOrc_SemNivel As SULibrary.clsContainer
    ''' <summary>
    ''' Filled only through SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas, which therefore
    ''' depends on subMontaContainerReceitasIntraSintetica having run first;
    ''' obterIndices_QuadroReceitaIntraSintetica keeps that order.
    ''' </summary>
    Dim locQuadroReceitaIntraSintetica As SULibrary.clsContainer

    ''' <summary>
    ''' Set once in the constructor and never reassigned; it carries the prefeitura, exercício,
    ''' unidade gestora and both database handles, so every call to
    ''' subCalculaSaldoExerciciosAnteriores runs against the context given at construction.
    ''' </summary>
    Private Property Anexo01DAO As Siconfi_RREO_Anexo01DAO


    ''' <summary>
    ''' Only builds the DAO from the five arguments, passed in the same order; the containers are
    ''' not prepared here, and each layout is built on demand by its own obterIndices method.
    ''' </summary>
    Sub New(parUFPrefeitura As String, parExercicio As Integer, parCdUgCriacao As String, parDatabaseMvto As VBLibrary.DAODatabase, parDatabaseMvtoODBC As VBLibrary.DAODatabase)

        Me.Anexo01DAO = New Siconfi_RREO_Anexo01DAO(parUFPrefeitura, parExercicio, parCdUgCriacao, parDatabaseMvto, parDatabaseMvtoODBC)

    End Sub

    ''' <summary>
    ''' Defines the six columns shared by the receita analytical layout;
    ''' subMontaContainerReceitasIntra and subMontaContainerReceitaOrcSemNivel declare the same
    ''' names, types and order, so code reading one of these containers can read the others the same
    ''' way.
    ''' </summary>
    Private Sub subMontaContainerReceitasAnaliticas()
        'criando o container com os campos
        locQuadroReceitaOrcamentaria = New SULibrary.clsContainer
        locQuadroReceitaOrcamentaria.AddField("indice", SULibrary.enuContainerDataType.tyInteger)
        locQuadroReceitaOrcamentaria.AddField("chave", SULibrary.enuContainerDataType.tyText)
        ' The three tyMoeda columns are declared but never assigned in this class; the
        ' obterIndices methods only fix which rows exist and leave the amounts for whoever fills
        ' the container afterwards.
        locQuadroReceitaOrcamentaria.AddField("vlPrevisaoAtualizada", SULibrary.enuContainerDataType.tyMoeda)
        locQuadroReceitaOrcamentaria.AddField("vlReceitaRealizadaNoBimestre", SULibrary.enuContainerDataType.tyMoeda)
        locQuadroReceitaOrcamentaria.AddField("vlReceitaRealizadaAteBimestre", SULibrary.enuContainerDataType.tyMoeda)
        locQuadroReceitaOrcamentaria.AddField("imprimeZero", SULibrary.enuContainerDataType.tyBoolean)

    End Sub


    ''' <summary>
    ''' The despesa analytical layout has only two columns and identifies each row by a level code
    ''' string rather than by a description, so these rows are matched on cdNaturezaNivel, not on
    ''' chave as the receita rows are.
    ''' </summary>
    Private Sub subMontaContainerDespesaAnalitica()
        'criando o container com os campos
        locQuadroDespesaOrc_Analiticas = New SULibrary.clsContainer
        locQuadroDespesaOrc_Analiticas.AddField("indice", SULibrary.enuContainerDataType.tyInteger)
        locQuadroDespesaOrc_Analiticas.AddField("cdNaturezaNivel", SULibrary.enuContainerDataType.tyText)

    End Sub

    ''' <summary>
    ''' Rows of this layout are identified by a description in chave, like the receita rows, but
    ''' carry no money or imprimeZero columns.
    ''' </summary>
    Private Sub subMontaContainerDespesaOrcSemNivel()
        'criando o container com os campos
        locQuadroDespesaOrc_SemNivel = New SULibrary.clsContainer
        locQuadroDespesaOrc_SemNivel.AddField("indice", SULibrary.enuContainerDataType.tyInteger)
        locQuadroDespesaOrc_SemNivel.AddField("chave", SULibrary.enuContainerDataType.tyText)

    End Sub
    ''' <summary>
    ''' Same six-column schema as subMontaContainerReceitasAnaliticas; the intraorçamentária rows
    ''' differ only in their indice values and in a few chave texts.
    ''' </summary>
    Private Sub subMontaContainerReceitasIntra()
        'criando o container com os campos
        loc_QuadroReceitasINTRA_Analiticas = New SULibrary.clsContainer
        loc_QuadroReceitasINTRA_Analiticas.AddField("indice", SULibrary.enuContainerDataType.tyInteger)
        loc_QuadroReceitasINTRA_Analiticas.AddField("chave", SULibrary.enuContainerDataType.tyText)
        loc_QuadroReceitasINTRA_Analiticas.AddField("vlPrevisaoAtualizada", SULibrary.enuContainerDataType.tyMoeda)
        loc_QuadroReceitasINTRA_Analiticas.AddField("vlReceitaRealizadaNoBimestre", SULibrary.enuContainerDataType.tyMoeda)
        loc_QuadroReceitasINTRA_Analiticas.AddField("vlReceitaRealizadaAteBimestre", SULibrary.enuContainerDataType.tyMoeda)
        loc_QuadroReceitasINTRA_Analiticas.AddField("imprimeZero", SULibrary.enuContainerDataType.tyBoolean)

    End Sub

    ''' <summary>
    ''' Same two-column schema as subMontaContainerDespesaAnalitica, so the intraorçamentária
    ''' despesa rows are also matched on cdNaturezaNivel.
    ''' </summary>
    Private Sub subMontaContainerDespesasIntra()
        'criando o container com os campos
        locConteinerDespesasIntra = New SULibrary.clsContainer
        locConteinerDespesasIntra.AddField("indice", SULibrary.enuContainerDataType.tyInteger)
        locConteinerDespesasIntra.AddField("cdNaturezaNivel", SULibrary.enuContainerDataType.tyText)

    End Sub
    ''' <summary>
    ''' Same six columns as the analytical receita layout; obterIndices_QuadroReceitaOrc_SemNivel
    ''' returns this container without adding any rows.
    ''' </summary>
    Private Sub subMontaContainerReceitaOrcSemNivel()
        'criando o container com os campos
        locQuadroReceitaOrc_SemNivel = New SULibrary.clsContainer
        locQuadroReceitaOrc_SemNivel.AddField("indice", SULibrary.enuContainerDataType.tyInteger)
        locQuadroReceitaOrc_SemNivel.AddField("chave", SULibrary.enuContainerDataType.tyText)
        locQuadroReceitaOrc_SemNivel.AddField("vlPrevisaoAtualizada", SULibrary.enuContainerDataType.tyMoeda)
        locQuadroReceitaOrc_SemNivel.AddField("vlReceitaRealizadaNoBimestre", SULibrary.enuContainerDataType.tyMoeda)
        locQuadroReceitaOrc_SemNivel.AddField("vlReceitaRealizadaAteBimestre", SULibrary.enuContainerDataType.tyMoeda)
        locQuadroReceitaOrc_SemNivel.AddField("imprimeZero", SULibrary.enuContainerDataType.tyBoolean)

    End Sub

    ''' <summary>
    ''' A synthetic row stores its children as one text value in LinhasTotalizacao rather than as
    ''' separate rows, so any consumer has to split the string on commas and convert each piece back
    ''' to an integer indice.
    ''' </summary>
    Private Sub subMontaContainerReceitasSinteticas()


        'criando o container com os campos
        locQuadroReceitaOrcamentariaSintetica = New SULibrary.clsContainer
        locQuadroReceitaOrcamentariaSintetica.AddField("indice", SULibrary.enuContainerDataType.tyInteger)
        locQuadroReceitaOrcamentariaSintetica.AddField("LinhasTotalizacao", SULibrary.enuContainerDataType.tyText)

    End Sub


    ''' <summary>
    ''' Same two-column schema as subMontaContainerReceitasSinteticas; assigning the field here is
    ''' what makes SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas usable.
    ''' </summary>
    Private Sub subMontaContainerReceitasIntraSintetica()


        'criando o container com os campos
        locQuadroReceitaIntraSintetica = New SULibrary.clsContainer
        locQuadroReceitaIntraSintetica.AddField("indice", SULibrary.enuContainerDataType.tyInteger)
        locQuadroReceitaIntraSintetica.AddField("LinhasTotalizacao", SULibrary.enuContainerDataType.tyText)

    End Sub

    ''' <summary>
    ''' Computes nothing itself: every argument goes straight to the DAO method of the same name in
    ''' the same order, and the five Decimal results reach the caller through the ByRef parameters,
    ''' holding whatever the DAO call leaves in them.
    ''' </summary>
    Public Sub subCalculaSaldoExerciciosAnteriores(pardtMesInicial As Short, pardtMesFinal As Short, parcdUnidadeGestora As Short,
                                                   ByRef parVlSuperavitInicial As Decimal, ByRef parVlSuperavit As Decimal, ByRef parvlReabCredAdicionalRealizado As Decimal,
                                                   ByRef parVlRecursosArrecRPPSInicial As Decimal, ByRef parVlRecursosArrecRPPSAtualizada As Decimal,
                                                   Optional parDataFinal As Date = #12/30/1899#) Implements ISiconfi_RREO_Anexo01Servico.subCalculaSaldoExerciciosAnteriores

        ' When the caller omits parDataFinal, the default date literal is forwarded unchanged, so
        ' how a missing final date is treated is decided entirely inside the DAO.
        Anexo01DAO.subCalculaSaldoExerciciosAnteriores(pardtMesInicial, pardtMesFinal, parcdUnidadeGestora, parVlSuperavitInicial, parVlSuperavit, parvlReabCredAdicionalRealizado, parVlRecursosArrecRPPSInicial, parVlRecursosArrecRPPSAtualizada, parDataFinal)

    End Sub


    ''' <summary>
    ''' Builds the receita analytical layout: one row per leaf line, each with an indice, the
    ''' description in chave and an imprimeZero flag. The indice values leave gaps, such as 27, 32
    ''' and 48, because those numbers belong to grouping rows defined in
    ''' obterIndices_QuadroReceitaOrc_Sinteticas.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_Analiticas() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_Analiticas
        ' Must run before any Insert, because it replaces the field with a new container that has
        ' the columns defined; without it the rows would be appended to the container returned by
        ' the previous call.
        subMontaContainerReceitasAnaliticas()

        ' Each Insert opens a new row and the FieldByName assignments that follow fill that row,
        ' so each group of lines must stay together and in this order; moving an assignment above
        ' its Insert would write it into the previous row.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 24
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Impostos"
        ' Every row up to indice 92 sets imprimeZero to True; only the three rows at the end (95,
        ' 96 and 99) set it to False.
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 25
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Taxas"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 26
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Contribuição de Melhoria"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        ' Indice 27 is skipped because row 27 is a grouping row: the synthetic layout lists
        ' "28,29,30,31" for it, which are this row and the three that follow.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 28
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Contribuições Sociais"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 29
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Contribuições Econômicas"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 30
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Contribuições para Entidades Privadas de Serviço Social e de Formação Profissional"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 31
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Contribuição para o Custeio do Serviço de Iluminação Pública"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        ' Indice 32 is skipped for the same reason: synthetic row 32 lists 33 through 39, the
        ' seven rows from here down to Demais Receitas Patrimoniais.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 33
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Exploração do Patrimônio Imobiliário do Estado"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 34
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Valores Mobiliários"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 35
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Delegação de Serviços Públicos Mediante Concessão, Permissão, Autorização ou Licença"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 36
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Exploração de Recursos Naturais"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 37
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Exploração do Patrimônio Intangível"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 38
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Cessão de Direitos"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 39
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Demais Receitas Patrimoniais"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        ' Rows 40 and 41 are leaves placed directly under synthetic row 22 (its list is
        ' "23,27,32,40,41,42,48,56") and have no synthetic row of their own.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 40
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "RECEITA AGROPECUÁRIA"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 41
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "RECEITA INDUSTRIAL"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        ' Indice 42 appears in both layouts: it is a leaf here and also a synthetic row whose list
        ' is "43,44,45,46,47", the five rows that follow.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 42
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "RECEITA DE SERVIÇOS"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 43
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Serviços Administrativos e Comerciais Gerais"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 44
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Serviços e Atividades Referentes à Navegação e ao Transporte"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 45
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Serviços e Atividades referentes à Saúde"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 46
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Serviços e Atividades Financeiras"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 47
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Outros Serviços"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        ' Indice 48 is skipped; synthetic row 48 lists "49,50,51,52,53,54,55", which are this row
        ' and the six after it.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 49
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências da União e de suas Entidades"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 50
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências dos Estados e do Distrito Federal e de suas Entidades"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 51
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências dos Municípios e de suas Entidades"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 52
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências de Instituições Privadas"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 53
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências de Outras Instituições Públicas"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 54
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências do Exterior"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 55
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Demais Transferências Correntes"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Indice 56 is likewise present in both layouts, as this row and as the synthetic row that
        ' lists 57 through 61.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 56
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "OUTRAS RECEITAS CORRENTES"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 57
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Multas Administrativas, Contratuais e Judiciais"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 58
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Indenizações, Restituições e Ressarcimentos"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 59
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Bens, Direitos e Valores Incorporados ao Patrimônio Público"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 60
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Multas e Juros de Mora das Receitas de Capital"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 61
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Demais Receitas Correntes"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Indices 62 and 63 are skipped: synthetic 63 lists "64,65" (this row and the next), and
        ' synthetic 62 lists "63,66,70,71,80", one level higher.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 64
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Operações de Crédito - Mercado Interno"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 65
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Operações de Crédito - Mercado Externo"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Indice 66 is skipped; synthetic row 66 lists "67,68,69", the three Alienação rows.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 67
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Alienação de Bens Móveis"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 68
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Alienação de Bens Imóveis"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 69
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Alienação de Bens Intangíveis"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        ' Row 70 sits directly under synthetic row 62 with no children, so it is a leaf even
        ' though its chave is upper-case like a heading.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 70
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "AMORTIZAÇÕES DE EMPRÉSTIMOS"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        ' A chave value alone does not identify a row: this text also appears at indice 49, and
        ' likewise "Operações de Crédito - Mercado Interno" appears at 64 and 88, so lookups need
        ' the indice.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 72
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências da União e de suas Entidades"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 73
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências dos Estados e do Distrito Federal e de suas Entidades"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 74
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências dos Municípios e de suas Entidades"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 75
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências de Instituições Privadas"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 76
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências de Outras Instituições Públicas"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 77
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências do Exterior"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 78
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências de Pessoas Físicas"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 79
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Transferências Provenientes de Depósitos Não Identificados"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        ' Indice 80 is both a leaf here and the synthetic row whose list is "81,82,83,84", the
        ' four rows after it.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 80
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "OUTRAS RECEITAS DE CAPITAL"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 81
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Integralização do Capital Social"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 82
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Remuneração das Disponibilidades do Tesouro"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 83
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Resgate de Títulos do Tesouro"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 84
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Demais Receitas de Capital"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Row 85 is referenced by synthetic row 86 ("21,85"), which places this intraorçamentária
        ' line next to the grouping row 21.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 85
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "RECEITAS (INTRAORÇAMENTÁRIAS) (II)"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Row 87 is also a synthetic row, listing "88,91"; row 88 in turn lists "89,90".
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 87
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "OPERAÇÕES DE CRÉDITO / REFINANCIAMENTO  (IV)"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 88
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Operações de Crédito - Mercado Interno"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 89
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Mobiliária"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 90
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Contratual"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 91
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Operações de Crédito - Mercado Externo"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 91
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Mobiliária"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 92
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Contratual"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        ' From here on imprimeZero is False; these three rows are the only ones in this layout
        ' that do not set it to True.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 95
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "DÉFICIT (VI)"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = False


        ' Indice 96 is also defined in the synthetic layout, where it lists "94,95", so this row
        ' has an entry in both containers.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 96
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "TOTAL COM DÉFICIT (VII) = (V + VI)"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = False

        ' Row 99 is not referenced by any LinhasTotalizacao list in
        ' obterIndices_QuadroReceitaOrc_Sinteticas.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 99
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "Superávit Financeiro Utilizado para Créditos Adicionais"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = False

        ' Returns the field itself, not a copy; the caller keeps this instance even after a later
        ' call points the field at a new container.
        Return locQuadroReceitaOrcamentaria

    End Function

    ''' <summary>
    ''' Appends one grouping row to the synthetic container. The list string is stored exactly as
    ''' given, with no check that its indices exist, so a mistyped number only shows up when the
    ''' string is parsed downstream.
    ''' </summary>
    Private Sub SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(parIndice As Integer, parLinhasTotalizacao As String)

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = parIndice
        locQuadroReceitaOrcamentariaSintetica.FieldByName("LinhasTotalizacao").AsString = parLinhasTotalizacao


    End Sub

    ''' <summary>
    ''' Builds the grouping tree for the receita table. Each row names its children by indice, and a
    ''' child may be another synthetic row or a leaf from obterIndices_QuadroReceitaOrc_Analiticas.
    ''' For example, 21 lists 22 and 62, 22 lists 23, 23 lists 24, 25 and 26, and those three are
    ''' the Impostos, Taxas and Contribuição de Melhoria leaves.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_Sinteticas() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_Sinteticas
        subMontaContainerReceitasSinteticas()

        ' Rows are inserted parent first, but nothing here depends on that order, since each
        ' relation is carried entirely in the string of the parent row.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(21, "22,62")
        ' Children here mix both kinds of row: 23, 27, 32, 42, 48 and 56 have entries of their own
        ' below, while 40 and 41 exist only as analytical leaves.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(22, "23,27,32,40,41,42,48,56")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(23, "24,25,26")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(27, "28,29,30,31")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(32, "33,34,35,36,37,38,39")

        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(42, "43,44,45,46,47")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(48, "49,50,51,52,53,54,55")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(56, "57,58,59,60,61")

        ' Second branch under row 21: 63, 66, 71 and 80 are expanded on the following lines, and
        ' 70 is a single analytical leaf.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(62, "63,66,70,71,80")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(63, "64,65")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(66, "67,68,69")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(71, "72,73,74,75,76,77,78,79")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(80, "81,82,83,84")

        ' Combines grouping row 21 with analytical row 85, so the total at 86 draws on one
        ' synthetic branch and one leaf.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(86, "21,85")

        ' Row 87 sits beside 86 under 94, and its own children 88 and 91 are expanded on the next
        ' two lines.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(87, "88,91")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(88, "89,90")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(91, "92,93")

        ' The top levels chain upward: 94 groups 86 and 87, and 96 then groups 94 with analytical
        ' row 95.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(94, "86,87")
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(96, "94,95")


        Return locQuadroReceitaOrcamentariaSintetica
    End Function

    ''' <summary>
    ''' Returns a container that has the receita columns defined but no rows, rebuilt on every call
    ''' like the others.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_SemNivel() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_SemNivel


        subMontaContainerReceitaOrcSemNivel()


        Return locQuadroReceitaOrc_SemNivel
    End Function

    ''' <summary>
    ''' Despesa analytical rows, matched by level code rather than by text. The same six codes are
    ''' used by obterIndices_QuadroDespesasINTRA_Analiticas, with each indice 104 higher there: 110
    ''' here becomes 214, and 116 becomes 220.
    ''' </summary>
    Function obterIndices_QuadroDespesaOrc_Analiticas() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesaOrc_Analiticas
        subMontaContainerDespesaAnalitica()

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 110
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "3.1"

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 111
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "3.2"

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 112
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "3.3"


        ' Indice 113 is skipped between the "3.x" and "4.x" codes; no row in this class defines
        ' it.
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 114
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "4.4"

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 115
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "4.5"

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 116
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "4.6"

        Return locQuadroDespesaOrc_Analiticas
    End Function

    ''' <summary>
    ''' Despesa rows identified by description instead of code, covering lines that have no
    ''' cdNaturezaNivel in the analytical layout.
    ''' </summary>
    Public Function obterIndices_QuadroDespesaOrc_SemNivel() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesaOrc_SemNivel
        subMontaContainerDespesaOrcSemNivel()

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 117
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "RESERVA DE CONTINGÊNCIA"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 118
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "DESPESAS (INTRAORÇAMENTÁRIAS) (IX)"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 122
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Dívida Mobiliária Interna"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 123
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Outras Dívidas Internas"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 125
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Dívida Mobiliária Externa"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 126
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Outras Dívidas Externas"

        ' Rows go in in the order written, so this container lists indice 130 before 128; reading
        ' it by position gives that order, not ascending indice.
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 130
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "RESERVA DO RPPS"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 128
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "SUPERÁVIT (XIII)"


        Return locQuadroDespesaOrc_SemNivel
    End Function


    ''' <summary>
    ''' Receita intraorçamentária leaves, mirroring obterIndices_QuadroReceitaOrc_Analiticas with
    ''' each indice raised by 119: Impostos moves from 24 to 143, Demais Receitas de Capital from 84
    ''' to 203. These rows set only indice and chave, so imprimeZero and the money columns stay
    ''' unassigned.
    ''' </summary>
    Public Function obterIndices_QuadroReceitasINTRA_Analiticas() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitasINTRA_Analiticas

        subMontaContainerReceitasIntra()

        ' The gaps follow the same pattern as the main layout shifted by 119: 146, 151, 167, 182,
        ' 185, 190 and 199 are missing here because they are grouping rows in
        ' obterIndices_QuadroReceitaIntraSintetica.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 143
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Impostos"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 144
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Taxas"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 145
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Contribuição de Melhoria"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 147
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Contribuições Sociais"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 148
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Contribuições Econômicas"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 149
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Contribuições para Entidades Privadas de Serviço Social e de Formação Profissional"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 150
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Contribuição para o Custeio do Serviço de Iluminação Pública"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 152
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Exploração do Patrimônio Imobiliário do Estado"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 153
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Valores Mobiliários"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 154
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Delegação de Serviços Públicos Mediante Concessão, Permissão, Autorização ou Licença"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 155
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Exploração de Recursos Naturais"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 156
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Exploração do Patrimônio Intangível"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 157
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Cessão de Direitos"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 158
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Demais Receitas Patrimoniais"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 159
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "RECEITA AGROPECUÁRIA"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 160
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "RECEITA INDUSTRIAL"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 161
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "RECEITA DE SERVIÇOS"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 162
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Serviços Administrativos e Comerciais Gerais"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 163
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Serviços e Atividades Referentes à Navegação e ao Transporte"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 164
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Serviços e Atividades Referentes à Saúde"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 165
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Serviços e Atividades Financeiras"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 166
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Outros Serviços"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 168
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências da União e de suas Entidades"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 169
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências dos Estados e do Distrito Federal e de suas Entidades"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 170
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências dos Municípios e de suas Entidades"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 171
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências de Instituições Privadas"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 172
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências de Outras Instituições Públicas"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 173
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências do Exterior"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 174
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Outras Transferências"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 175
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "OUTRAS RECEITAS CORRENTES"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 176
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Multas Administrativas, Contratuais e Judiciais"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 177
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Indenizações, Restituições e Ressarcimentos"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 178
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Bens, Direitos e Valores Incorporados ao Patrimônio Público"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 179
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Multas e Juros de Mora das Receitas de Capital"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 180
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Demais Receitas Correntes"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 183
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Operações de Crédito - Mercado Interno"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 184
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Operações de Crédito - Mercado Externo"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 186
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Alienação de Bens Móveis"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 187
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Alienação de Bens Imóveis"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 188
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Alienação de Bens Intangíveis"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 189
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "AMORTIZAÇÕES DE EMPRÉSTIMOS"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 191
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências da União e de suas Entidades"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 192
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências dos Estados e do Distrito Federal e de suas Entidades"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 193
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências dos Municípios e de suas Entidades"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 194
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências de Instituições Privadas"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 195
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências de Outras Instituições Públicas"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 196
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências do Exterior"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 197
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências de Pessoas Físicas"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 198
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Transferências Provenientes de Depósitos Não Identificados"

        ' Indice 199 is skipped; synthetic row 199 lists "200,201,202,203", this row and the three
        ' after it.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 200
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Integralização do Capital Social"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 201
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Remuneração das Disponibilidades do Tesouro"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 202
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Resgate de Títulos do Tesouro"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 203
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "Demais Receitas de Capital"


        ' The field is typed Object, so this return relies on an implicit conversion back to
        ' clsContainer at run time.
        Return loc_QuadroReceitasINTRA_Analiticas
    End Function


    ''' <summary>
    ''' Same six level codes as the main despesa layout, placed 104 indices higher, with 217 skipped
    ''' just as 113 is there.
    ''' </summary>
    Function obterIndices_QuadroDespesasINTRA_Analiticas() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesasINTRA_Analiticas
        subMontaContainerDespesasIntra()

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 214
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "3.1"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 215
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "3.2"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 216
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "3.3"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 218
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.4"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 219
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.5"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 220
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.6"

        Return locConteinerDespesasIntra
    End Function


    ''' <summary>
    ''' Grouping tree for the intraorçamentária receita, built like
    ''' obterIndices_QuadroReceitaOrc_Sinteticas with every indice raised by 119: 140 lists
    ''' "141,181", as 21 lists "22,62". Only the part from 140 to 199 is mirrored; there are no
    ''' counterparts here for the main rows 86 to 96.
    ''' </summary>
    Function obterIndices_QuadroReceitaIntraSintetica() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaIntraSintetica
        subMontaContainerReceitasIntraSintetica()


        ' Calls the intra helper, which writes to locQuadroReceitaIntraSintetica;
        ' subMontaContainerReceitasIntraSintetica must already have assigned that field, or these
        ' calls hit a null reference.
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(140, "141,181")
        ' Children match row 22's list shifted by 119: 23, 27, 32, 40, 41, 42, 48, 56 become 142,
        ' 146, 151, 159, 160, 161, 167, 175.
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(141, "142,146,151,159,160,161,167,175")
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(142, "143,144,145")
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(146, "147,148,149,150")
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(151, "152,153,154,155,156,157,158")
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(161, "162,163,164,165,166")
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(167, "168,169,170,171,172,173,174")
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(175, "176,177,178,179,180")


        ' Capital branch under 140: 182, 185, 190 and 199 are expanded below, and 189 is a single
        ' analytical leaf, as 70 is in the main tree.
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(181, "182,185,189,190,199")
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(182, "183,184")
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(185, "186,187,188")
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(190, "191,192,193,194,195,196,197,198")
        SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(199, "200,201,202,203")

        Return locQuadroReceitaIntraSintetica
    End Function

    ''' <summary>
    ''' Same job as SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas but for the intraorçamentária
    ''' container; the list string is stored unchecked and must use the indice values from
    ''' obterIndices_QuadroReceitasINTRA_Analiticas or from this synthetic layout.
    ''' </summary>
    Private Sub SubInserirLinhaRREOAnexo01_ReceitaIntra_Sinteticas(parIndice As Integer, parLinhasTotalizacao As String)

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = parIndice
        locQuadroReceitaIntraSintetica.FieldByName("LinhasTotalizacao").AsString = parLinhasTotalizacao


    End Sub
End Class
