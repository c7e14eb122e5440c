' Collects validation findings, called críticas, about personnel, position, payroll and pay-item
' data for a set of numbered export layouts, and keeps them in a nested in-memory container.
' Inicializa must run first: it builds the top-level container schema and assigns the layout codes
' 1 to 12. The per-recordset AddCritica* routines, the per-company Existe* routines and the
' GerarCritivas* routines then append entries through AddCritica for field-level findings,
' AddCriticaImpeditiva for blocking messages, or AddCriticaImpeditivoCPFRepetido for conflicting
' person data under one CPF. Each top-level row carries a tpCritica value of 1, 2 or 3 that says
' which of its three child containers is filled. Callers read the results through Container,
' PossuiCriticas, ExisteCritica and LayoutPossuiCriticas, and Finaliza releases the container and
' the company group.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Public Class clsCriticasSP

    'codigos de criticas 
    Private FIELD_ATOS_NORMATIVOS As Short
    ''' <summary>
    ''' These layout-code fields are Short values that stay 0 until Inicializa assigns them 1 to 12.
    ''' Before that call, every code property returns 0, and BuscarNomeLayout would match its first
    ''' branch for a code of 0.
    ''' </summary>
    Private FIELD_CARGO As Short
    Private FIELD_FUNCAO As Short
    Private FIELD_INDICADOR_CALCULO As Short
    Private FIELD_QUADRO_PESSOAL As Short
    Private FIELD_AGENTE_PUBLICO As Short
    Private FIELD_VERBAS_REMUNERATORIAS As Short
    Private FIELD_APOSENTADO_PENSIONISTA As Short
    Private FIELD_LOTACAO_AGENTES_PUBLICOS As Short
    ''' <summary>
    ''' Backing field for EmpresaAgrupada. The property getter creates it on first read and Finaliza
    ''' clears it. AddCriticaFuncao and AddCriticaCargo read this field directly instead of going
    ''' through the property, so the group must already have been read or assigned before those
    ''' routines run.
    ''' </summary>
    Private FIELD_EMP_AGRUPADA As clsEmpresaAgrupada
    Private FIELD_FOLHA_ORDINARIA_AGENTE_PUBLICO As Short
    Private FIELD_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO As Short
    Private FIELD_PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO As Short
    Private FIELD_RESUMO_FOLHA As Short

    ''' <summary>
    ''' Top-level findings container, with one row per layout code and finding kind. It is Nothing
    ''' before Inicializa and after Finaliza, so every Add* routine that touches it needs Inicializa
    ''' to have run first.
    ''' </summary>
    Private containerXML As clsContainer
    Private locQuadroVagas_lazy As clsQuadroVagas
    Private glfVinculo_lazy As clsTCSPVinculoBLL
    Private containerCriticas As clsContainer

    ''' <summary>
    ''' Created on first access and kept for the life of this object. The setter lets a caller
    ''' supply its own instance, which GeararCriticasImpeditivaHoraExtra then uses to test whether a
    ''' pay item counts as overtime.
    ''' </summary>
    Private Property glfVinculo() As clsTCSPVinculoBLL
        Get
            If glfVinculo_lazy Is Nothing Then
                glfVinculo_lazy = New clsTCSPVinculoBLL
            End If
            Return glfVinculo_lazy
        End Get
        Set(ByVal value As clsTCSPVinculoBLL)
            glfVinculo_lazy = value
        End Set
    End Property

    Private Property locQuadroVagas() As clsQuadroVagas
        Get
            If locQuadroVagas_lazy Is Nothing Then
                locQuadroVagas_lazy = New clsQuadroVagas
            End If
            Return locQuadroVagas_lazy
        End Get
        Set(ByVal value As clsQuadroVagas)
            locQuadroVagas_lazy = value
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Variável compilada para Container XML
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property Container() As clsContainer
        Get
            ' Returns the live container object rather than a copy, because clsContainer is a
            ' reference type. Any change a caller makes through it changes the findings this class
            ' holds. The value is Nothing until Inicializa runs.
            Return containerXML
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Cód de anomalias de Atos Normativos
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property ATOS_NORMATIVOS() As Short
        Get
            ' Returns 1 once Inicializa has run. All the code properties follow this pattern and
            ' read the value Inicializa stored, so changing a number there changes both the codes
            ' written into CodigoLayout and the names BuscarNomeLayout picks.
            Return FIELD_ATOS_NORMATIVOS
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Cód de anomalias de Folha ordinaria agente publico
    '
    '   03/02/2011
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property FOLHA_ORDINARIA_AGENTE_PUBLICO() As Short
        Get
            Return FIELD_FOLHA_ORDINARIA_AGENTE_PUBLICO
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Cód de anomalias de Folha PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO
    '
    '   03/02/2011
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO() As Short
        Get
            Return FIELD_PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Cód de anomalias de Folha suplementar agente publico
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property FOLHA_SUPLEMENTAR_AGENTE_PUBLICO() As Short
        Get
            Return FIELD_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Cód de anomalias de Resumo Mensal da Folha de Pagamento
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property RESUMO_FOLHA() As Short
        Get
            Return FIELD_RESUMO_FOLHA
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Cód de anomalias de Verbas Remuneratorias
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property VERBAS_REMUNERATORIAS() As Short
        Get
            Return FIELD_VERBAS_REMUNERATORIAS
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Cód de anomalias de aposentado_pensionista
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property APOSENTADO_PENSIONISTA() As Short
        Get
            Return FIELD_APOSENTADO_PENSIONISTA
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Cód de anomalias de Cargo
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property CARGO() As Short
        Get
            Return FIELD_CARGO
        End Get
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' propriedade public da empresa agrupada
    '
    '    '   29/03/2011
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Property EmpresaAgrupada() As clsEmpresaAgrupada
        Get
            ' Lazy creation: the first read after construction or after Finaliza yields a new,
            ' empty group. A caller that needs specific companies must assign a populated group
            ' through the setter, because every Existe* loop walks this group's empresas list.
            If FIELD_EMP_AGRUPADA Is Nothing Then
                FIELD_EMP_AGRUPADA = New clsEmpresaAgrupada
            End If
            Return FIELD_EMP_AGRUPADA
        End Get
        Set(ByVal value As clsEmpresaAgrupada)
            FIELD_EMP_AGRUPADA = value
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Cód de anomalias de Verbas
    '
    '''''''''''''''''''''
    ' Cod de critica de verbas remuneratorias
    ''''''''''''''''''''''''''''''''''
    Public ReadOnly Property VERBAS() As Short
        Get
            ' Inicializa assigns nothing to FIELD_INDICADOR_CALCULO, so this property returns 0
            ' whether or not Inicializa has run.
            Return FIELD_INDICADOR_CALCULO
        End Get
    End Property

    '''''''''''''''''''''
    ' Cod de critica de Funcao
    ''''''''''''''''''''''''''''''''''
    Public ReadOnly Property FUNCAO() As Short
        Get
            Return FIELD_FUNCAO
        End Get
    End Property

    '''''''''''''''''''''
    ' Cod de critica de quadro pessoal
    ''''''''''''''''''''''''''''''''''
    Public ReadOnly Property QUADRO_PESSOAL() As Short
        Get
            Return FIELD_QUADRO_PESSOAL
        End Get
    End Property

    '''''''''''''''''''''
    ' Cod de critica de AGENTE_PUBLICO
    ''''''''''''''''''''''''''''''''''
    Public ReadOnly Property AGENTE_PUBLICO() As Short
        Get
            Return FIELD_AGENTE_PUBLICO
        End Get
    End Property

    '''''''''''''''''''''
    ' Cod de critica de LOTACAO_AGENTES_PUBLICOS
    ''''''''''''''''''''''''''''''''''
    Public ReadOnly Property LOTACAO_AGENTES_PUBLICOS() As Short
        Get
            Return FIELD_LOTACAO_AGENTES_PUBLICOS
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Inicializa variavel compilada para Criticas
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Inicializa()
        ' Each call creates a new container, so any findings gathered before a repeated Inicializa
        ' are dropped rather than merged.
        containerXML = New clsContainer

        ' The first three fields identify a row: the layout code, its display name and the finding
        ' kind. Of the three object fields that follow, the Add* routines fill exactly one per row
        ' with a child container and set the other two to Nothing.
        containerXML.AddField("CodigoLayout", enuContainerDataType.Ctde_Integer)

        containerXML.AddField("nmLayout", enuContainerDataType.Ctde_String)

        containerXML.AddField("tpCritica", enuContainerDataType.Ctde_Integer)

        containerXML.AddField("Criticas", enuContainerDataType.Ctde_Object)
        containerXML.AddField("CriticasImpeditivas", enuContainerDataType.Ctde_Object)
        containerXML.AddField("CriticasImpeditivasCPF", enuContainerDataType.Ctde_Object)

        containerXML.AddField("mensagem", enuContainerDataType.Ctde_String)

        ' The layout codes run from 1 to 12. As an example, after this block BuscarNomeLayout(9)
        ' returns "Folha Ordinária" and BuscarNomeLayout(12) returns "Resumo Mensal da Folha de
        ' Pagamento".
        FIELD_ATOS_NORMATIVOS = 1
        FIELD_CARGO = 2
        FIELD_FUNCAO = 3
        FIELD_QUADRO_PESSOAL = 4
        FIELD_AGENTE_PUBLICO = 5
        FIELD_LOTACAO_AGENTES_PUBLICOS = 6
        FIELD_APOSENTADO_PENSIONISTA = 7
        FIELD_VERBAS_REMUNERATORIAS = 8
        FIELD_FOLHA_ORDINARIA_AGENTE_PUBLICO = 9
        FIELD_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO = 10
        FIELD_PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO = 11
        FIELD_RESUMO_FOLHA = 12
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Rotina Para buscar nome do Layout
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function BuscarNomeLayout(ByVal parCdLayout As Short)
        ' vlNmLayout is untyped, so a code that matches no branch leaves it Nothing. That value is
        ' then stored as nmLayout for the new row.
        Dim vlNmLayout

        ' The comparisons go through the public code properties, so the mapping follows whatever
        ' values Inicializa assigned. Since all twelve codes differ, the order of the ElseIf chain
        ' does not change the result.
        If parCdLayout = ATOS_NORMATIVOS Then
            vlNmLayout = "Atos Normativos"
        ElseIf parCdLayout = CARGO Then
            vlNmLayout = "Cargos"
        ElseIf parCdLayout = FUNCAO Then
            vlNmLayout = "Função"
        ElseIf parCdLayout = QUADRO_PESSOAL Then
            vlNmLayout = "Quadro Pessoal"
        ElseIf parCdLayout = AGENTE_PUBLICO Then
            vlNmLayout = "Agente Público"
        ElseIf parCdLayout = LOTACAO_AGENTES_PUBLICOS Then
            vlNmLayout = "Lotação Agente Público"
        ElseIf parCdLayout = VERBAS_REMUNERATORIAS Then
            vlNmLayout = "Verbas Remuneratórias"
        ElseIf parCdLayout = APOSENTADO_PENSIONISTA Then
            vlNmLayout = "Cadastro de Aposentados e Pensionistas"
        ElseIf parCdLayout = FOLHA_ORDINARIA_AGENTE_PUBLICO Then
            vlNmLayout = "Folha Ordinária"
        ElseIf parCdLayout = FOLHA_SUPLEMENTAR_AGENTE_PUBLICO Then
            vlNmLayout = "Folha Suplementar"
        ElseIf parCdLayout = RESUMO_FOLHA Then
            vlNmLayout = "Resumo Mensal da Folha de Pagamento"
        ElseIf parCdLayout = PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO Then
            vlNmLayout = "Pagamento de Folha Ordinária"
        End If

        Return vlNmLayout
    End Function


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Verifica se passa por parametro codigo do layout e 
    ' esta presente no container xml contem criticas
    '
    ' Param. de Entrada:
    '    parCodigoLayout     Código do Layout do apontamento
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function LayoutPossuiCriticas(ByVal parCdLayout As Short)
        Dim stWhere As String


        ' Filters on the layout code alone, so it matches a row of any finding kind for that
        ' layout. It returns whatever LocateWhere reports for the top-level container.
        stWhere = "CodigoLayout=" & parCdLayout

        Return containerXML.LocateWhere(stWhere, True)
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Verifica se possui criticas 
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function PossuiCriticas() As Boolean

        ' Counts top-level rows, meaning layout-and-kind groups rather than individual messages:
        ' one layout with fifty field findings counts as 1. The Nothing guard gives False before
        ' Inicializa or after Finaliza instead of failing.
        If Not containerXML Is Nothing Then
            Return containerXML.Count > 0
        Else
            Return False
        End If

    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Adiciona CPF Repetido
    '
    ' Param. de Entrada:
    '    parCodigoLayout                Código do Layout do apontamento
    '    parCodigoEmpresa               Código da Empresa do apontamento
    '    parCPF                         Preencher com o CPF do agente público
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub AddCriticaImpeditivoCPFRepetido(ByVal parCdLayout As Short, ByVal parcdEmpresa As Short, ByVal parCPF As String, ByVal parNomePessoa As String, ByVal parMatContrato As String, ByVal parNomeMae As String, ByVal parNrPis As String, ByVal parDataNasc As String)
        ' Records one person under a repeated CPF. The structure is three levels deep: a layout
        ' row of kind 3, then a row per CPF in CriticasImpeditivasCPF, then a row per person
        ' (company, name, mother's name, registration and contract, PIS, birth date) in that CPF
        ' row's Criticas child.
        Dim stWhere As String

        ' The layout row is looked up by CodigoLayout alone, without tpCritica, unlike AddCritica
        ' and AddCriticaImpeditiva. When a match is found, the Else branch writes through the
        ' matched row's CriticasImpeditivasCPF field.
        stWhere = "CodigoLayout=" & parCdLayout
        If Not containerXML.LocateWhere(stWhere, True) Then
            ' First finding for this layout: the code inserts a kind-3 row and clears the other
            ' two child fields, so readers can tell the kind from whichever child is set.
            containerXML.Insert()
            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("tpCritica").AsInteger = 3
            containerXML.Fields("CriticasImpeditivas").AsObject = Nothing
            containerXML.Fields("Criticas").AsObject = Nothing
            ' Builds the per-layout CPF container with a CPF column and a nested object column,
            ' then inserts the first CPF row before filling it.
            containerXML.Fields("CriticasImpeditivasCPF").AsObject = New clsContainer
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.AddField("CPF", enuContainerDataType.Ctde_String)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.AddField("Criticas", enuContainerDataType.Ctde_Object)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Insert()

            ' Each CPF row owns its own person container. The code gives it six text columns and
            ' inserts the first person row before assigning values, because the assignments write
            ' to the current row.
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject = New clsContainer
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("CPF").AsString = parCPF
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.AddField("Empresa", enuContainerDataType.Ctde_String)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.AddField("Nome", enuContainerDataType.Ctde_String)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.AddField("NomeMae", enuContainerDataType.Ctde_String)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.AddField("Mat/Cont", enuContainerDataType.Ctde_String)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.AddField("PIS", enuContainerDataType.Ctde_String)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.AddField("Nascimento", enuContainerDataType.Ctde_String)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.Insert()
            ' parcdEmpresa is a Short assigned through AsString, so the company code is stored as
            ' its decimal text.
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Empresa").AsString = parcdEmpresa
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Nome").AsString = parNomePessoa
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Mat/Cont").AsString = parMatContrato
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("NomeMae").AsString = parNomeMae
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("PIS").AsString = parNrPis
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Nascimento").AsString = parDataNasc
        Else
            ' The CPF is wrapped in single quotes inside the filter text. If the CPF row is
            ' already present, the following Insert adds a person to that CPF's existing list.
            stWhere = "CPF='" & parCPF & "'"
            If Not containerXML.Fields("CriticasImpeditivasCPF").AsObject.LocateWhere(stWhere, True) Then
                containerXML.Fields("CriticasImpeditivasCPF").AsObject.Insert()
                containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject = New clsContainer
                containerXML.Fields("CriticasImpeditivasCPF").AsObject("CPF").AsString = parCPF
            End If


            ' Appends a person row under the CPF row that is now current, whether it was just
            ' located or just inserted. Repeated calls with identical data add identical rows,
            ' because no duplicate check is made here.
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Empresa").AsString = parcdEmpresa
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Nome").AsString = parNomePessoa
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Mat/Cont").AsString = parMatContrato
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("NomeMae").AsString = parNomeMae
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("PIS").AsString = parNrPis
            containerXML.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Nascimento").AsString = parDataNasc
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''
    ' Adiciona Critica Impeditiva
    '
    ' Param. de Entrada:
    '    parCodigoLayout                Código do Layout do apontamento
    '    parMemCritica                  Memo da Critica
    '''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub AddCriticaImpeditiva(ByVal parCdLayout As Short, ByVal parMemCritica As String)
        ' Records a blocking message for a layout. Blocking messages live in a kind-2 row whose
        ' child container has a single mensagem column, and each call adds one message row.
        Dim stWhere As String

        ' Including tpCritica in the filter keeps blocking messages apart from field-level
        ' findings for the same layout. For layout 2 the filter reads "CodigoLayout=2 and
        ' tpCritica = 2".
        stWhere = "CodigoLayout=" & parCdLayout & " and tpCritica = " & 2
        If Not containerXML.LocateWhere(stWhere, True) Then
            containerXML.Insert()
            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("tpCritica").AsInteger = 2

            ' The child container is created and given its column before the first Insert. Only
            ' after that can the message be written to the new row.
            containerXML.Fields("CriticasImpeditivas").AsObject = New clsContainer
            containerXML.Fields("Criticas").AsObject = Nothing
            containerXML.Fields("CriticasImpeditivasCPF").AsObject = Nothing
            containerXML.Fields("CriticasImpeditivas").AsObject.AddField("mensagem", enuContainerDataType.Ctde_String)
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()

            containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica
        Else
            ' The row already exists, so the message is appended. The same text passed twice
            ' produces two rows; callers such as the Existe* routines add one message per failing
            ' company.
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Adiciona Critica
    '
    ' Param. de Entrada:
    '    parCodigoLayout                Código do Layout do apontamento
    '    identificador                  Informar Órgão, unidade tcspunid, cargo, agente público, Matrícula / Sq contrato
    '    parnmCampo                          nome do campo
    '    parMemCritica                  Memo da Critica
    '''''''''''''''''''''''''''''''''''''''''''''''''

    Public Sub AddCritica(ByVal parcdEmpresa As Short, ByVal parCdLayout As Short, ByVal identificador As Object, ByVal parnmCampo As String, ByVal parMemCritica As String)
        ' Records one field-level finding. identificador is an Object: callers pass text such as
        ' "1234/1", numeric codes, or the literal "Verba". It is stored through AsString, so
        ' numbers become their text form.
        Dim stWhere As String

        ' Kind 1 marks field-level findings. The filter keeps them in a row separate from the
        ' blocking messages and CPF rows of the same layout.
        stWhere = "CodigoLayout=" & parCdLayout & " and tpCritica = " & 1
        If Not containerXML.LocateWhere(stWhere, True) Then
            containerXML.Insert()
            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("tpCritica").AsInteger = 1
            containerXML.Fields("CriticasImpeditivas").AsObject = Nothing
            containerXML.Fields("CriticasImpeditivasCPF").AsObject = Nothing
            ' The child container gets identificador, nmCampo and mensagem columns before its
            ' first Insert. ExisteCriticaCPF later searches it by identificador and nmCampo.
            containerXML.Fields("Criticas").AsObject = New clsContainer

            containerXML.Fields("Criticas").AsObject.AddField("identificador", enuContainerDataType.Ctde_String)
            containerXML.Fields("Criticas").AsObject.AddField("nmCampo", enuContainerDataType.Ctde_String)
            containerXML.Fields("Criticas").AsObject.AddField("mensagem", enuContainerDataType.Ctde_String)
            containerXML.Fields("Criticas").AsObject.Insert()
            containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parnmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
            containerXML.Fields("Criticas").AsObject("CdEmpresa").AsInteger = parcdEmpresa
        Else
            ' Appends to the existing kind-1 child, with no check for duplicates here. Callers
            ' that must avoid a repeated CPF finding test ExisteCriticaCPF first.
            containerXML.Fields("Criticas").AsObject.Insert()
            containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parnmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
            containerXML.Fields("Criticas").AsObject("CdEmpresa").AsInteger = parcdEmpresa
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when every company in the group has rows in TCSPLotacaoFuncaoGovernoAUDESP
    ''' for its main organogram. The loop does not stop at the first failure, so each failing
    ''' company gets its own blocking message. An empty company list returns True.
    ''' </summary>
    Public Function ExisteLotacaoPorFuncaoDeGorverno(ByVal parTipoLayout As Short) As Boolean
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""
        Dim contEMPRESALoTACAOGOVERNO As New clsContainer
        ExisteLotacaoPorFuncaoDeGorverno = True
        ' The Existe* routines share the empresas cursor. Each one rewinds it first and leaves it
        ' at EOF, so they can be called in any order.
        Me.EmpresaAgrupada.empresas.MoveFirst()
        While Not Me.EmpresaAgrupada.empresas.EOF
            ' The container is emptied for each company, so the Count test below reflects only the
            ' current company's query.
            contEMPRESALoTACAOGOVERNO.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            ' The physical database name prefixes a three-part table name, so the query runs
            ' against that company's database even though all queries use the same connection.
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = "Select Distinct nrNivel From " & nmTabela & ".dbo.TCSPLotacaoFuncaoGovernoAUDESP"
            ' The equality with a subquery expects the company's EMPRESA table to yield a single
            ' cdOrganograma; the query filters lotação rows to that organogram.
            stSQL = stSQL & " Where cdOrganograma = (Select cdOrganograma From " & nmTabela & ".dbo.EMPRESA)"
            contEMPRESALoTACAOGOVERNO.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)

            ' Zero rows means the company has no lotação entries for its main organogram. The code
            ' records a blocking message under the caller's layout code and clears the result,
            ' then goes on to the next company.
            If contEMPRESALoTACAOGOVERNO.Count = 0 Then
                AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " não possui Organograma principal configurado na Lotação por Função de Governo.")
                ExisteLotacaoPorFuncaoDeGorverno = False
            End If
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While

    End Function
    ''' <summary>
    ''' Same per-company pattern as the other Existe* routines. TOP 1 only tests that at least one
    ''' maintenance row exists, and a company with none gets a blocking message and turns the result
    ''' False.
    ''' </summary>
    Public Function ExisteManutencaoCadastradalConfigurada(ByVal parTipoLayout As Short) As Boolean
        Dim contManutencao As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""
        ExisteManutencaoCadastradalConfigurada = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        While Not Me.EmpresaAgrupada.empresas.EOF
            contManutencao.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = " SELECT TOP 1 cdMatricula FROM " & nmTabela & ".dbo.TCSPManutencaoCadastralAudesp"
            contManutencao.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)

            If contManutencao.Count = 0 Then
                AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " não possui Manutenção cadastral parametrizado.")
                ExisteManutencaoCadastradalConfigurada = False
            End If
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
    End Function
    ''' <summary>
    ''' Unlike the other Existe* routines, this one does not walk the companies, uses no database
    ''' prefix, so it reads the connection's default database, and records no finding. The caller
    ''' decides what to do when it returns False.
    ''' </summary>
    Public Function ExisteEntidadeConfigurada() As Boolean
        Dim contEntidade As New clsContainer
        Dim stSQL As String = ""

        stSQL = " SELECT TOP 1 ID " & " FROM TCSPCargoResponsavelAUDESP"
        contEntidade.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
        ExisteEntidadeConfigurada = contEntidade.Count > 0

    End Function
    ''' <summary>
    ''' Returns False when any company checked has no rows in TCSPAgentesPoliticosCargos. Companies
    ''' for which EhCdEmpresaAgrupada is True are skipped entirely: no query and no message.
    ''' </summary>
    Public Function ExisteAgentePoliticoCargosConfigurado(ByVal parTipoLayout As Short) As Boolean
        Dim contCargosPoli As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""
        ExisteAgentePoliticoCargosConfigurado = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        While Not Me.EmpresaAgrupada.empresas.EOF
            contCargosPoli.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            ' A company for which EhCdEmpresaAgrupada returns True is still stepped past by the
            ' MoveNext below, so the loop keeps advancing.
            If Not EmpresaAgrupada.EhCdEmpresaAgrupada(cdEmpresa) Then
                nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
                stSQL = " SELECT TOP 1 cdagente " & " FROM " & nmTabela & ".dbo.TCSPAgentesPoliticosCargos"
                contCargosPoli.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
                If contCargosPoli.Count = 0 Then
                    AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " não possui Agente politicos parametrizado.")
                    ExisteAgentePoliticoCargosConfigurado = False
                End If
            End If
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
    End Function
  
    ''' <summary>
    ''' Per-company presence test on TCSPTipoEscolaridadeAUDESP. Each company with no row adds a
    ''' blocking message naming its code.
    ''' </summary>
    Public Function ExisteEscolaridadeConfigurada(ByVal parTipoLayout As Short) As Boolean
        Dim contEscolaridadeConfigurada As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""
        ExisteEscolaridadeConfigurada = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        While Not Me.EmpresaAgrupada.empresas.EOF
            contEscolaridadeConfigurada.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = " SELECT TOP 1 ID " & " FROM " & nmTabela & ".dbo.TCSPTipoEscolaridadeAUDESP"
            contEscolaridadeConfigurada.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
            If contEscolaridadeConfigurada.Count = 0 Then
                AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " não possui Tipo escolaridade parametrizada.")
                ExisteEscolaridadeConfigurada = False
            End If
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
    End Function
    ''' <summary>
    ''' Checks pay items linked with CODIGO_TCE above zero in every company. Each item whose
    ''' INDICADOR_CALCULO is 0 adds its own blocking message, and an overall total of zero items
    ''' adds one more message.
    ''' </summary>
    Public Function ExisteCalculoTetoConfigurado(ByVal parTipoLayout As Short) As Boolean
        Dim contCalculoTeto As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""

        ExisteCalculoTetoConfigurado = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        ' totalVerbas is an Int16 that starts at 0 and sums row counts across companies. With 3
        ' items in one company and 0 in another the total is 3, so the final no-items message is
        ' not added. A total above 32767 would raise an overflow.
        Dim totalVerbas As Int16
        While Not Me.EmpresaAgrupada.empresas.EOF
            contCalculoTeto.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = " select *" & _
                    " from " & nmTabela & ".dbo.TCSP_VERBAS_VINCULO " & _
                    " where CODIGO_TCE > 0"
            contCalculoTeto.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
            totalVerbas = totalVerbas + contCalculoTeto.Count
            ' Walks every loaded row, so a company with two unset items gets two messages, each
            ' naming its ID_VERBA.
            Do While Not contCalculoTeto.EOF
                If contCalculoTeto.Fields("INDICADOR_CALCULO").AsInteger = 0 Then
                    AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " Indicador de cálculo do teto não parametrizado para a verba " & contCalculoTeto.Fields("ID_VERBA").AsInteger)
                    ExisteCalculoTetoConfigurado = False
                End If
                contCalculoTeto.MoveNext()
            Loop
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
        ' Runs once after all companies. Its message carries no company code because it reports on
        ' the whole group.
        If totalVerbas = 0 Then
            AddCriticaImpeditiva(parTipoLayout, " Não há verbas parametrizadas para geração do cadastro de Verbas Remuneratórias.")
            ExisteCalculoTetoConfigurado = False
        End If
    End Function
    ''' <summary>
    ''' For each company, tests the cdRegimeJuridicoCargoTCE value the container exposes after
    ''' loading TCSPCargoGP. An empty string adds a blocking message and sets the result False.
    ''' Per-cargo checks of the same column are done in AddCriticaCargoConfiguracao.
    ''' </summary>
    Public Function ExisteRegimeJuridicoCargoConfigurado(ByVal parTipoLayout As Short) As Boolean

        Dim contRegimeJuridico As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""

        ExisteRegimeJuridicoCargoConfigurado = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        While Not Me.EmpresaAgrupada.empresas.EOF
            contRegimeJuridico.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = " select cdRegimeJuridicoCargoTCE" & _
             " from " & nmTabela & ".dbo.TCSPCargoGP "
            contRegimeJuridico.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
            If contRegimeJuridico.Fields("cdRegimeJuridicoCargoTCE").AsString = "" Then
                AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " não possui Regime juridico do cargo parametrizada.")
                ExisteRegimeJuridicoCargoConfigurado = False
            End If
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
    End Function

    ''' <summary>
    ''' Same pattern as ExisteRegimeJuridicoCargoConfigurado, applied to cdEscolaridadeCargoTCE in
    ''' each company's TCSPCargoGP.
    ''' </summary>
    Public Function ExisteEscolaridadeCargoConfigurado(ByVal parTipoLayout As Short) As Boolean

        Dim contEscolaridadeCargo As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""
        ExisteEscolaridadeCargoConfigurado = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        While Not Me.EmpresaAgrupada.empresas.EOF
            contEscolaridadeCargo.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = " select cdEscolaridadeCargoTCE" & _
             " from " & nmTabela & ".dbo.TCSPCargoGP "
            contEscolaridadeCargo.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
            If contEscolaridadeCargo.Fields("cdEscolaridadeCargoTCE").AsString = "" Then
                AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " não possui Escolaridade do cargo parametrizada.")
                ExisteEscolaridadeCargoConfigurado = False
            End If
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
    End Function
    ''' <summary>
    ''' Per-company presence test on TCSPAtosGeraisAUDESP. Here the result is cleared before the
    ''' message is added; either order yields the same outcome.
    ''' </summary>
    Public Function ExisteAtoGeraisConfigurado(ByVal parTipoLayout As Short) As Boolean

        Dim contAtoGerais As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""
        ExisteAtoGeraisConfigurado = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        While Not Me.EmpresaAgrupada.empresas.EOF
            contAtoGerais.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = " SELECT top 1 ID from " & nmTabela & ".dbo.TCSPAtosGeraisAUDESP "
            contAtoGerais.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
            If contAtoGerais.Count = 0 Then
                ExisteAtoGeraisConfigurado = False
                AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & "  não possui Atos gerais parametrizado")
            End If
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
    End Function
    ''' <summary>
    ''' Per-company test that TCSPVerbasAudesp holds at least one row whose tpVerba is in the listed
    ''' set. A company without one gets a blocking message.
    ''' </summary>
    Public Function ExisteTCSPVerbasAudespParametrizada(ByVal parTipoLayout As Short) As Boolean
        Dim contVerbaAudesb As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""
        ExisteTCSPVerbasAudespParametrizada = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        While Not Me.EmpresaAgrupada.empresas.EOF
            contVerbaAudesb.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = " SELECT TOP 1 tpverba FROM " & nmTabela & ".dbo.TCSPVerbasAudesp "
            stSQL = stSQL & " WHERE tpVerba in (5, 6, 7)"
            contVerbaAudesb.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
            If contVerbaAudesb.Count = 0 Then
                ExisteTCSPVerbasAudespParametrizada = False
                AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " não possui verbas parametrizadas.")
            End If
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
    End Function
    ''' <summary>
    ''' Per-company presence test on TCSPTipoDocumentoAUDESP, with one blocking message for each
    ''' company that has no row.
    ''' </summary>
    Public Function ExisteTipoDocumentoConfigurado(ByVal parTipoLayout As Short) As Boolean


        Dim contTipoDocumento As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""
        ExisteTipoDocumentoConfigurado = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        While Not Me.EmpresaAgrupada.empresas.EOF
            contTipoDocumento.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = " SELECT TOP 1 ID FROM " & nmTabela & ".dbo.TCSPTipoDocumentoAUDESP "
            contTipoDocumento.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
            If contTipoDocumento.Count = 0 Then
                ExisteTipoDocumentoConfigurado = False
                AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " não possui tipo documento parametrizado.")
            End If
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
    End Function
    ''' <summary>
    ''' Same pattern as the other TCSPCargoGP checks, applied to cdFormaProvimentoCargoTCE: an empty
    ''' value at the container's current row makes the company fail.
    ''' </summary>
    Public Function ExisteFormaProvimentoCargoConfigurado(ByVal parTipoLayout As Short) As Boolean
        Dim contProvimentoCargo As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""
        ExisteFormaProvimentoCargoConfigurado = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        While Not Me.EmpresaAgrupada.empresas.EOF
            contProvimentoCargo.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = " SELECT cdFormaProvimentoCargoTCE" & _
                    " from " & nmTabela & ".dbo.TCSPCargoGP "
            contProvimentoCargo.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
            If contProvimentoCargo.Fields("cdFormaProvimentoCargoTCE").AsString = "" Then
                AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " não possui Forma de provimento do cargo parametrizada.")
                ExisteFormaProvimentoCargoConfigurado = False
            End If
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
    End Function

    ''' <summary>
    ''' Sums the cargo rows of all companies and fails only when the total is zero. A single company
    ''' with cargos is enough for success, which differs from the per-company routines above.
    ''' </summary>
    Public Function ExisteCargoConfigurado(ByVal parTipoLayout As Short) As Boolean
        Dim contExisteCargo As New clsContainer
        Dim stSQL As String = ""
        Dim cdEmpresa As Short
        Dim nmTabela As String = ""

        ExisteCargoConfigurado = True
        Me.EmpresaAgrupada.empresas.MoveFirst()
        ' totalCargo is a Short. After the loop, cdEmpresa holds the code of the last company
        ' visited, and that code is the one placed in the message below.
        Dim totalCargo As Short
        While Not Me.EmpresaAgrupada.empresas.EOF
            contExisteCargo.DeleteAll()
            cdEmpresa = Me.EmpresaAgrupada.empresas.Fields("CD_EMPRESA").AsInteger
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(cdEmpresa)
            stSQL = " SELECT *" & _
                    " from " & nmTabela & ".dbo.TCSPCargoGP "
            contExisteCargo.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
            totalCargo = totalCargo + contExisteCargo.Count
            Me.EmpresaAgrupada.empresas.MoveNext()
        End While
        If totalCargo = 0 Then

            AddCriticaImpeditiva(parTipoLayout, "Empresa " & cdEmpresa & " Não possui nenhum cargo parametrizado.")
            ExisteCargoConfigurado = False
        End If

    End Function

    ''' <summary>
    ''' For each cargo row in the recordset, this reads that cargo's regime, schooling and
    ''' provimento columns from its own company database. Each empty column adds a CARGO finding
    ''' with the cargo code as identifier. The recordset is left at EOF.
    ''' </summary>
    Public Sub AddCriticaCargoConfiguracao(ByVal Snpdados As VBLibrary.DAORecordset)

        Dim contCriticaCargo As New clsContainer
        Dim stSQL As String = ""
        Dim nmTabela As String = ""
        Snpdados.MoveFirst()
        While Not Snpdados.EOF
            Dim cdEmpresa As Short

            cdEmpresa = Snpdados("cdEmpresa").Value
            ' The company code goes through CInt before the name lookup. The physical name it
            ' returns forms the table prefix, as in the Existe* routines.
            nmTabela = Me.EmpresaAgrupada.BuscarNmFisicoEmpresa(CInt(Snpdados("cdEmpresa").Value))
            stSQL = "         SELECT  CdRegimeJuridicoCargoTCE,cdEscolaridadeCargoTCE, cdFormaProvimentoCargoTCE" & _
                    " FROM " & nmTabela & ".dbo.TCSPCargoGP "
            ' The cargo code is concatenated into the WHERE clause, so the recordset's cdCargo
            ' must be numeric text for the query to parse.
            stSQL = stSQL & " WHERE   CdCargo = " & Snpdados("cdCargo").Value

            contCriticaCargo.LoadFromSQL(stSQL, glbDatabaseEmpresaODBC, 0, False)
            If contCriticaCargo.Fields("CdRegimeJuridicoCargoTCE").AsString = "" Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Regime Juridico Cargo", "Regime Juridico do cargo não foi informado.")
            End If
            If contCriticaCargo.Fields("cdEscolaridadeCargoTCE").AsString = "" Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Escolaridade Cargo", "Escolaridade do cargo não foi informado.")
            End If
            If contCriticaCargo.Fields("cdFormaProvimentoCargoTCE").AsString = "" Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Forma Provimento", "Forma provimento do cargo não foi informado.")
            End If
            ' Empties the container before the next recordset row, matching the reset each Existe*
            ' loop does before loading.
            contCriticaCargo.DeleteAll()
            Snpdados.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Checks each legal-act row. Every finding uses NrDocumentoLegal as its identifier, so a
    ''' finding for a missing number carries that empty or "0" number as the identifier.
    ''' </summary>
    Public Sub AddCriticaAtoNormativo(ByVal Snpdados As VBLibrary.DAORecordset)


        Snpdados.MoveFirst()
        While Not Snpdados.EOF

            If Snpdados("NrDocumentoLegal").Value = "" Or Snpdados("NrDocumentoLegal").Value = "0" Then
                'cod critica ato normativo
                AddCritica(Snpdados("cdEmpresa").Value, ATOS_NORMATIVOS, Snpdados("NrDocumentoLegal").Value, "Numero do Ato ", "Número do  não foi informado.")
            End If

            ' OrElse stops at IsNull6, so a Null year is reported without being compared to 0. The
            ' same guard protects the cdTCE test below.
            If IsNull6(Snpdados("DtAnoDocumentoLegal").Value) OrElse Snpdados("DtAnoDocumentoLegal").Value = 0 Then
                'cod critica ato normativo
                AddCritica(Snpdados("cdEmpresa").Value, ATOS_NORMATIVOS, Snpdados("NrDocumentoLegal").Value, "Ano do Ato ", "Ano do ato  não foi informado.")
            End If

            If IsNull6(Snpdados("cdTCE").Value) OrElse Snpdados("cdTCE").Value = 0 Then
                'cod critica ato normativo
                AddCritica(Snpdados("cdEmpresa").Value, ATOS_NORMATIVOS, Snpdados("NrDocumentoLegal").Value, "Tipo de norma ", "Tipo de norma não foi informado.")
            End If

            If Snpdados("DsDocumentoLegal").Value = "" Then
                'cod critica ato normativo
                AddCritica(Snpdados("cdEmpresa").Value, ATOS_NORMATIVOS, Snpdados("NrDocumentoLegal").Value, "Descricao", "Descricao não foi informado.")
            End If

            ' A Null or a value IsDate6 rejects is reported as a missing Data Vigência.
            If IsNull6(Snpdados("DtVigencia").Value) OrElse Not IsDate6(Snpdados("DtVigencia").Value) Then
                'cod critica ato normativo
                AddCritica(Snpdados("cdEmpresa").Value, ATOS_NORMATIVOS, Snpdados("NrDocumentoLegal").Value, "Data Vigência", "Data Vigência não foi informado.")
            End If

            Snpdados.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Reports each pay-item row whose INDICADOR_CALCULO is 0. The identifier stored is that same
    ''' column, so it reads 0 in every finding this routine adds.
    ''' </summary>
    Public Sub AddCriticaVerbas(ByVal Snpdados As VBLibrary.DAORecordset)

        Snpdados.MoveFirst()
        While Not Snpdados.EOF
            If Snpdados("INDICADOR_CALCULO").Value = 0 Then
                'cod critica indicador calculo verba
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("INDICADOR_CALCULO").Value, "Ind. Cálculo Teto", "Indicador de cálculo de teto não parametrizado")
            End If
            Snpdados.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Runs nine checks on each function row and adds one finding per failed check, all keyed by
    ''' cdCargo. A row failing three checks therefore yields three findings.
    ''' </summary>
    Public Sub AddCriticaFuncao(ByVal Snpdados As VBLibrary.DAORecordset)

        Snpdados.MoveFirst()
        While Not Snpdados.EOF
            If Snpdados("cdCargo").Value = 0 Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("cdCargo").Value, "Codigo Função", "Codigo função não foi informado")
            End If
            If Snpdados("nmCargo").Value = "" Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("cdCargo").Value, "Nome Função", "Nome função não foi informado")
            End If
            If Snpdados("AcumCargo").Value = 0 Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("cdCargo").Value, "Tipo função", "Tipo função não foi informado")
            End If
            If Snpdados("cdRegimeJuridicoCargoTCE").Value = 0 Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("cdCargo").Value, "Regime juridico", "Regime juridico não foi informado")
            End If
            If Snpdados("CdEscolaridadeCargoTCE").Value = 0 Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("cdCargo").Value, "Escolaridade", "Escolaridade não foi informado")
            End If
            If Snpdados("tpCargo").Value = 0 Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("cdCargo").Value, "Exercicio Atividade ", "Exercicio Atividade não foi informado (Tipo de Cargo)")
            End If
            If Snpdados("CdFormaProvimentoCargoTCE").Value = 0 Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("cdCargo").Value, "Forma Provimento ", "Forma Provimento não foi informado")
            End If
            If Snpdados("NrCargaHoraria").Value = 0 Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("cdCargo").Value, "Total Horas Trabalho ", "Total Horas trabalho não foi informado")
            End If
            If Not IsDate6(Snpdados("DtLeiCargo").Value) Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("cdCargo").Value, "Data Criação", "Data de criação da função não foi informada")
            End If
            ' Asks the company group whether the cargo has budgeted positions, with 1 and True as
            ' fixed arguments. A False answer adds the "Quadro de Vagas" finding.
            If Not Me.FIELD_EMP_AGRUPADA.RetornaControleQuadroVagasEmpresa(Snpdados("cdEmpresa").Value, Snpdados("cdCargo").Value, 1, True) Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, FUNCAO, Snpdados("cdCargo").Value, "Quadro de Vagas", "Não existe vagas orçadas para este cargo")
            End If

            Snpdados.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Detects people sharing a CPF but differing in name, PIS, birth date or mother's name by
    ''' comparing each row with the one before it. Rows must therefore arrive ordered by NrCPF so
    ''' repeated CPFs sit next to each other.
    ''' </summary>
    Public Sub AddCriticaCPFRepetido(ByVal Snpdados As VBLibrary.DAORecordset, ByVal parTpLayout As Short)

        Dim vlNome As String = ""
        Dim vlCPF As String = ""
        Dim vlPISPASP As String = ""
        Dim vlDtNascimento As String = ""
        Dim vlcdEmpresa As Short
        Dim vlNmMae As String = ""

        Snpdados.MoveFirst()
        Dim vlMatCont As String = ""
        Dim vlMatContDescritor As String = ""
        While Not Snpdados.EOF
            ' Example: if the previous row was (CPF X, "Ana") and the current row is (CPF X, "Ana
            ' B"), the names differ, so both people are recorded under CPF X. Two rows with equal
            ' CPF and equal data add nothing.
            If vlCPF = Snpdados("NrCPF").Value & "" Then
                If vlNome <> Snpdados("nmPessoa").Value Or _
                   vlPISPASP <> Snpdados("nrPis").Value & "" Or _
                   vlDtNascimento <> Snpdados("DtNascimento").Value Or _
                   vlNmMae <> Snpdados("NmMae").Value Then
                    ' Formats the current row's registration with the mask "@@@@@@-@", appends "/"
                    ' and the contract sequence, then trims the result.
                    vlMatCont = Trim(Format6(Snpdados("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & Snpdados("Sqcontrato").Value)
                    AddCriticaImpeditivoCPFRepetido(parTpLayout, Snpdados("cdEmpresa").Value, Snpdados("NrCPF").Value, Snpdados("nmPessoa").Value, vlMatCont, Snpdados("NmMae").Value, Snpdados("nrPis").Value, Snpdados("DtNascimento").Value)
                    ' The previous row is recorded from the remembered values, so both sides of
                    ' the conflict appear under the same CPF entry. With three rows of one CPF,
                    ' the middle row can be recorded twice, once as the current row and once as
                    ' the previous.
                    AddCriticaImpeditivoCPFRepetido(parTpLayout, vlcdEmpresa, vlCPF, vlNome, vlMatContDescritor, vlNmMae, vlPISPASP, vlDtNascimento)

                End If
            End If
            vlCPF = Snpdados("NrCPF").Value
            vlNome = Snpdados("nmPessoa").Value
            ' For layout code 8 the remembered PIS is the text "0" rather than the row's value, so
            ' the next comparison sees "0" as the previous PIS.
            If parTpLayout = 8 Then
                vlPISPASP = "0" 'Layouts de licenca premio nao enviao esta informacao
            Else
                vlPISPASP = Snpdados("nrPis").Value
            End If

            vlDtNascimento = Snpdados("DtNascimento").Value
            vlcdEmpresa = Snpdados("cdEmpresa").Value
            vlNmMae = Snpdados("NmMae").Value
            ' Remembered so that, when the next row shares this CPF, this row's
            ' registration/contract text can be recorded as the earlier person.
            vlMatContDescritor = Trim(Format6(Snpdados("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & Snpdados("Sqcontrato").Value)
            Snpdados.MoveNext()
        End While
    End Sub


    ''' <summary>
    ''' Checks each public-agent row. Findings are keyed by "registration/contract", so every
    ''' problem for one person groups under the same identifier.
    ''' </summary>
    Public Sub AddCriticaAgentePublico(ByVal Snpdados As VBLibrary.DAORecordset)

        Dim vlMatCont As String = ""
        Snpdados.MoveFirst()
        While Not Snpdados.EOF

            ' Concatenates the raw registration and contract sequence, for example 1234 and 1
            ' giving "1234/1". No mask is applied here, unlike in AddCriticaCPFRepetido.
            vlMatCont = Snpdados("cdMatricula").Value & "/" & Snpdados("Sqcontrato").Value
            'nmPESSOA 
            If Snpdados("nmPessoa").Value = "" Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, AGENTE_PUBLICO, vlMatCont, "Nome", "Nome não foi informado")
            End If
            'NrCPF
            If Not supValidaCPFString(Snpdados("NrCPF").Value) Or Snpdados("NrCPF").Value & "" = "0" Or Snpdados("NrCPF").Value & "" = "" Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, AGENTE_PUBLICO, vlMatCont, "Número do CPF", "Número do CPF não foi informado")
            End If
            ' Appending "" turns a Null PIS into the empty string, so Null, empty and "0" all
            ' count as not informed.
            If Snpdados("nrPis").Value & "" = "" Or Snpdados("nrPis").Value & "" = "0" Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, AGENTE_PUBLICO, vlMatCont, "PISPASP", "PISPASP não foi informado")
            End If
            If Not IsDate6(Snpdados("DtNascimento").Value) Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, AGENTE_PUBLICO, vlMatCont, "Data nascimento", "Data nascimento não foi informado")
            End If
            If Snpdados("tpSexo").Value = "" Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, AGENTE_PUBLICO, vlMatCont, "Sexo", "Sexo não foi informado")
            End If
            If Snpdados("InNacionalidadeBrasileira").Value = "" Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, AGENTE_PUBLICO, vlMatCont, "Nacionalidade", "Nacionalidade não foi informado")
            End If
            ' An empty schooling code is reported as not informed, and a negative one as not
            ' registered for this employee. Only one of the two messages can appear for a row.
            If Snpdados("cdTCE").Value & "" = "" Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, AGENTE_PUBLICO, vlMatCont, "Escolaridade", "Escolaridade não foi informado")
            ElseIf Snpdados("cdTCE").Value < 0 Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, AGENTE_PUBLICO, vlMatCont, "Escolaridade", "Escolaridade não cadastrada para esse funcionário.")
            End If

            ' The specialty rule depends on schooling code 6: a specialty filled in with a code
            ' below 6 is an error, and an empty specialty with a code of 6 or more is an error
            ' too.
            If Not IsNullOrEmpty(Snpdados("dsNivel").Value) And Snpdados("cdTCE").Value < 6 Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, AGENTE_PUBLICO, vlMatCont, "Especialidade", "Especialidade não pode ser informado com a escolaridade menor que 6")
            ElseIf Snpdados("dsNivel").Value = "" And Snpdados("cdTCE").Value >= 6 Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, AGENTE_PUBLICO, vlMatCont, "Especialidade", "Não possui especialidade cadastrada.")
            End If
            Snpdados.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Checks each retiree or pensioner row, keyed by "registration/contract". The messages include
    ''' the person's code or name so the finding can be traced back.
    ''' </summary>
    Public Sub AddCriticaAposentadoPensionista(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim vlMatCont As String = ""

        Snpdados.MoveFirst()
        While Not Snpdados.EOF

            vlMatCont = Snpdados("cdMatricula").Value & "/" & Snpdados("Sqcontrato").Value
            'nmPESSOA 
            If Snpdados("nmPessoa").Value = "" Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, APOSENTADO_PENSIONISTA, vlMatCont, "Nome", "Nome da pessoa de código " & Snpdados("cdPessoa").Value & " não foi informado")
            End If
            'NrCPF
            If Not supValidaCPFString(Snpdados("NrCPF").Value) Or Snpdados("NrCPF").Value & "" = "0" Or Snpdados("NrCPF").Value & "" = "" Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, APOSENTADO_PENSIONISTA, vlMatCont, "Número do CPF", "Número do CPF da pessoa " & Snpdados("nmPessoa").Value & " não foi informado")
            End If
            ' This exact eleven-digit string is reported as invalid in addition to the general CPF
            ' check above, so such a row can collect two CPF findings.
            If Snpdados("NrCPF").Value & "" = "99999999999" Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, APOSENTADO_PENSIONISTA, vlMatCont, "Número do CPF", "Número do CPF da pessoa " & Snpdados("nmPessoa").Value & " é inválido")
            End If
            If Not IsDate6(Snpdados("DtNascimento").Value) Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, APOSENTADO_PENSIONISTA, vlMatCont, "Data nascimento", "Data nascimento da pessoa " & Snpdados("nmPessoa").Value & " não foi informada")
            End If

            ' When inSituacaoFuncional is 2 the retirement date is checked; for any other value
            ' the admission date is checked instead.
            If Snpdados("inSituacaoFuncional").Value = 2 Then
                If (Not IsDate6(Snpdados("DtAposentadoria").Value)) Or IsNullOrEmpty(Snpdados("DtAposentadoria").Value) Then
                    AddCritica(Snpdados("cdEmpresa").Value, APOSENTADO_PENSIONISTA, vlMatCont, "Data aposentadoria", "Data aposentadoria não foi informada")
                ElseIf Year(Snpdados("DtAposentadoria").Value) < 1916 Then
                    AddCritica(Snpdados("cdEmpresa").Value, APOSENTADO_PENSIONISTA, vlMatCont, "Data aposentadoria", "Data aposentadoria não foi informada")
                End If
            Else
                If (Not IsDate6(Snpdados("dtadmissao").Value)) Or IsNullOrEmpty(Snpdados("dtadmissao").Value) Then
                    AddCritica(Snpdados("cdEmpresa").Value, APOSENTADO_PENSIONISTA, vlMatCont, "Data admissão", "Data admissão não foi informada")
                End If
            End If
            Snpdados.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Checks each position-table row for a zero cargo code or zero budgeted positions, adding one
    ''' finding per failed check keyed by cdCargo.
    ''' </summary>
    Public Sub AddCriticaQuadroPessoal(ByVal Snpdados As VBLibrary.DAORecordset)

        Snpdados.MoveFirst()
        While Not Snpdados.EOF
            If Snpdados("cdCargo").Value = 0 Then
                'cod critica quadro pessoal
                AddCritica(Snpdados("cdEmpresa").Value, QUADRO_PESSOAL, Snpdados("cdCargo").Value, "Codigo Cargo", "Código cargo não foi informado.")
            End If
            If Snpdados("qtVagasOrcadas").Value = 0 Then
                'cod critica quadro pessoal
                AddCritica(Snpdados("cdEmpresa").Value, QUADRO_PESSOAL, Snpdados("cdCargo").Value, "quantidadeTotalVagas", "Não há vagas orçadas.")
            End If
            Snpdados.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Runs the configuration pass first. That pass leaves the recordset at EOF, which is why
    ''' MoveFirst is needed before the checks below.
    ''' </summary>
    Public Sub AddCriticaCargo(ByVal Snpdados As VBLibrary.DAORecordset)
        AddCriticaCargoConfiguracao(Snpdados)
        Snpdados.MoveFirst()
        While Not Snpdados.EOF
            If IsNull6(Snpdados("cdCargo").Value) OrElse Snpdados("cdCargo").Value = 0 Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Codigo Cargo", "Código cargo não foi informado")
            End If

            If Snpdados("nmCargo").Value = "" Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Nome Cargo", "Nome do cargo não foi informado")
            End If

            If Snpdados("cdRegimeJuridicoCargoTCE").Value = 0 Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Regime juridico", "Regime juridico  não foi informado")
            End If

            If Snpdados("CdEscolaridadeCargoTCE").Value = 0 Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Escolaridade", "Escolaridade  não foi informado")
            End If

            If Snpdados("tpCargo").Value = 0 Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Exercicio Atividade", "Exercicio Atividade não foi informado (Tipo de Cargo)")
            End If

            If Snpdados("NrCargaHoraria").Value = 0 Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Total Horas Trabalho", "Total Horas Trabalho não foi informado")
            End If

            If Not IsDate6(Snpdados("DtLeiCargo").Value) Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Data Criação", "Data de criação do cargo não foi informada")
            End If
            ' Same budgeted-positions query as in AddCriticaFuncao, filed under the CARGO layout
            ' code.
            If Not Me.FIELD_EMP_AGRUPADA.RetornaControleQuadroVagasEmpresa(Snpdados("cdEmpresa").Value, Snpdados("cdCargo").Value, 1, True) Then
                'cod critica funcao
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Quadro de Vagas", "Não existe vagas orçadas para este cargo")
            End If
            ' A missing creation act is reported only when inQuadroPessoal is nonzero; cargos
            ' outside the position table need no creation act.
            If IsNull(Snpdados("CdTipoDocumentoLegal_CARGO").Value) And Snpdados("inQuadroPessoal").Value <> 0 Then
                'cod critica cargo
                AddCritica(Snpdados("cdEmpresa").Value, CARGO, Snpdados("cdCargo").Value, "Documento Legal", "Cargo deve ter ato legal de criação")
            End If
            Snpdados.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Checks each lotação row. The CPF check is guarded so that a person already carrying a CPF
    ''' finding for this layout is not reported again.
    ''' </summary>
    Public Sub AddCriticaLotacaoAgentePublico(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim vlMatCont As String = ""

        Snpdados.MoveFirst()

        While Not Snpdados.EOF

            ' This "registration/contract" text is also the key ExisteCriticaCPF searches with, so
            ' it has to match what the LotAgePub* routines build for the same person.
            vlMatCont = Snpdados("cdMatricula").Value & "/" & Snpdados("Sqcontrato").Value
            'NrCPF
            If Not ExisteCriticaCPF(LOTACAO_AGENTES_PUBLICOS, "Número do CPF", vlMatCont) Then
                If Not supValidaCPFString(Snpdados("NrCPF").Value) Or Snpdados("NrCPF").Value & "" = "0" Or Snpdados("NrCPF").Value & "" = "" Then
                    'cod critica lotacao 
                    AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Número do CPF", "Número do CPF não foi informado")
                End If
            End If

            If Snpdados("tpCargo").Value & "" = "" Or Snpdados("tpCargo").Value = 0 Then
                'cod critica lotacao 
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Exercício Atividade", "Exercício Atividade não foi informado")
            End If
            ' tpCargo values above 7 are reported separately from missing ones, and the message
            ' includes the cargo code.
            If Snpdados("tpCargo").Value > 7 Then
                'cod critica lotacao 
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Exercício Atividade", "Exercício Atividade maior que 7 (Tipo de Cargo - Cargo: " & Snpdados("cdCargo").Value & ")")
            End If
            If Snpdados("cdCargo").Value & "" = "" Or Snpdados("cdCargo").Value & "" = "0" Then
                'cod critica lotacao 
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Função", "Código Função não foi informado")
            End If

            If Snpdados("tpCargo").Value & "" = "" Or Snpdados("tpCargo").Value = "0" Then
                'cod critica lotacao 
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Tipo do Cargo", "Tipo do Cargo não foi informado")
            End If

            If Snpdados("dsLocal").Value = "" Then
                'cod critica lotacao 
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Unidade Lotação", "Unidade Lotação não foi informado")
            End If

            ' If(...) maps a Null funcaoGoverno to 0 before comparing, so Null and 0 give the same
            ' finding.
            If If(IsNull(Snpdados("funcaoGoverno").Value), 0, Snpdados("funcaoGoverno").Value) = 0 Then
                'cod critica lotacao 
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Função Governo", "Função Governo não foi informado")
            End If

            If Snpdados("CdFormaProvimentoCargoTCE").Value & "" = "" Or Snpdados("CdFormaProvimentoCargoTCE").Value & "" = "0" Then
                'cod critica lotacao 
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Forma Provimento", "Forma Provimento não foi informado")
            End If

            If Snpdados("funcaoGoverno").Value & "" = "" Or Snpdados("funcaoGoverno").Value = 0 Then
                'cod critica lotacao 
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Função Governo", "Função Governo não foi informado")
            End If

            Snpdados.MoveNext()
        End While
    End Sub
    ''' <summary>
    ''' Finds the first row for the layout by CodigoLayout alone, then looks in its Criticas child
    ''' for a finding with this identifier and field name. It returns False when the layout has no
    ''' row yet.
    ''' </summary>
    Private Function ExisteCriticaCPF(ByVal parTipoLayout As Short, ByVal parnmCampo As String, ByVal parIdentificador As String) As Boolean
        Dim stWhere As String
        stWhere = "CodigoLayout=" & parTipoLayout
        ExisteCriticaCPF = False
        If containerXML.LocateWhere(stWhere, True) Then
            ' Both values are wrapped in single quotes. The LotAgePub* routines pass "Número do
            ' CPF" as the field name, the same text AddCritica is given when the finding is
            ' recorded.
            stWhere = "identificador= '" & parIdentificador & "' and nmCampo = '" & parnmCampo & "'"
            ExisteCriticaCPF = containerXML.Fields("Criticas").AsObject.LocateWhere(stWhere, True)
        End If

    End Function

    ''' <summary>
    ''' True when the layout has any row, whatever the finding kind.
    ''' </summary>
    Public Function ExisteCritica(ByVal parTipoLayout As Short) As Boolean
        Dim stWhere As String
        stWhere = "CodigoLayout=" & parTipoLayout
        ExisteCritica = containerXML.LocateWhere(stWhere, True)

    End Function

    ''' <summary>
    ''' Checks only the recordset's current row and never moves the cursor. The caller positions the
    ''' recordset and calls once per retired person.
    ''' </summary>
    Public Sub AddCriticaLotAgePubAposentadoria(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim vlMatCont As String = ""
        If Not Snpdados.EOF Then
            vlMatCont = Snpdados("cdMatricula").Value & "/" & Snpdados("Sqcontrato").Value
            'NrCPF
            If Not ExisteCriticaCPF(LOTACAO_AGENTES_PUBLICOS, "Número do CPF", vlMatCont) Then
                ' The CPF test sits behind ExisteCriticaCPF, which uses the same layout, field
                ' name and identifier as the other LotAgePub* routines and
                ' AddCriticaLotacaoAgentePublico. At most one CPF finding is recorded per person
                ' across all of them.
                If Not supValidaCPFString(Snpdados("NrCPF").Value) Or Snpdados("NrCPF").Value = "0" _
                Or Snpdados("NrCPF").Value = "" Then
                    'cod critica lotacao
                    AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Número do CPF", "Número do CPF não foi informado")
                End If
            End If
            'DtAposentadoria
            If Not IsDate6(Snpdados("DtAposentadoria").Value) Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Data Aposentadoria", "Data Aposentadoria não foi informado")
            End If
            'cdCargo
            If Snpdados("cdCargo").Value = "" Or Snpdados("cdCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Função", "Código Função não foi informado")
            End If
            'tpCargo
            If Snpdados("tpCargo").Value = "" Or Snpdados("tpCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Tipo do Cargo", "Tipo do Cargo não foi informado")
            End If
            'cdMotivoDesligamentoTCE"
            If Snpdados("cdMotivoDesligamentoTCE").Value = "" Or Snpdados("cdMotivoDesligamentoTCE").Value = 0 Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Motivo Desligamento", "Motivo Desligamento não foi informado")
            End If
            'cdEntidadeTCE
            If Snpdados("cdEntidadeTCE").Value = "" Or Snpdados("cdEntidadeTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Entidade", "Entidade não foi informado")
            End If
            'cdTipoAposentadoria
            If IsNullOrEmpty(Snpdados("cdTipoAposentadoria").Value) Or Snpdados("cdTipoAposentadoria").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Tipo Aposentadoria", "Tipo Aposentadoria não foi informado")
            End If
            'cdMunicipioTCE
            If Snpdados("cdMunicipioTCE").Value = "" Or Snpdados("cdMunicipioTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Município", "Código Município não foi informado")
            End If
            'funcaoGoverno
            If Snpdados("funcaoGoverno").Value = "" Or Snpdados("funcaoGoverno").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Função Governo", "Função Governo não foi informado")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the current row of a deceased person and leaves the cursor where it is. Besides the
    ''' shared lotação checks, it requires both a termination date and a date of death.
    ''' </summary>
    Public Sub AddCriticaLotAgePubFalecido(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim vlMatCont As String = ""
        If Not Snpdados.EOF Then
            vlMatCont = Snpdados("cdMatricula").Value & "/" & Snpdados("Sqcontrato").Value
            'NrCPF
            If Not ExisteCriticaCPF(LOTACAO_AGENTES_PUBLICOS, "Número do CPF", vlMatCont) Then
                ' Same once-per-person CPF check as in the other lotação routines.
                If Not supValidaCPFString(Snpdados("NrCPF").Value) Or Snpdados("NrCPF").Value = "0" _
                Or Snpdados("NrCPF").Value = "" Then
                    'cod critica lotacao
                    AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Número do CPF", "Número do CPF não foi informado")
                End If
            End If
            'dtRescisao
            If Not IsDate6(Snpdados("dtRescisao").Value) Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Data Rescisão", "Data Rescisão não foi informada")
            End If
            'cdCargo
            If Snpdados("cdCargo").Value = "" Or Snpdados("cdCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Função", "Código Função não foi informado")
            End If
            'tpCargo
            If Snpdados("tpCargo").Value = "" Or Snpdados("tpCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Tipo do Cargo", "Tipo do Cargo não foi informado")
            End If
            'cdMotivoDesligamentoTCE"
            If Snpdados("cdMotivoDesligamentoTCE").Value = "" Or Snpdados("cdMotivoDesligamentoTCE").Value = 0 Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Motivo Desligamento", "Motivo Desligamento não foi informado")
            End If
            'cdEntidadeTCE
            If Snpdados("cdEntidadeTCE").Value = "" Or Snpdados("cdEntidadeTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Entidade", "Entidade não foi informado")
            End If
            'dtObito
            If Not IsDate6(Snpdados("dtObito").Value) Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Data Óbito", "Data Óbito não foi informado")
            End If
            'cdMunicipioTCE
            If Snpdados("cdMunicipioTCE").Value = "" Or Snpdados("cdMunicipioTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Município", "Código Município não foi informado")
            End If
            'funcaoGoverno
            If Snpdados("funcaoGoverno").Value = "" Or Snpdados("funcaoGoverno").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Função Governo", "Função Governo não foi informado")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the current row of a dismissed person and leaves the cursor unmoved. The
    ''' state-specific requirement is a valid termination date.
    ''' </summary>
    Public Sub AddCriticaLotAgePubDemitido(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim vlMatCont As String = ""
        If Not Snpdados.EOF Then
            vlMatCont = Snpdados("cdMatricula").Value & "/" & Snpdados("Sqcontrato").Value
            'NrCPF
            If Not ExisteCriticaCPF(LOTACAO_AGENTES_PUBLICOS, "Número do CPF", vlMatCont) Then
                ' Same once-per-person CPF check as in the other lotação routines.
                If Not supValidaCPFString(Snpdados("NrCPF").Value) Or Snpdados("NrCPF").Value = "0" _
                Or Snpdados("NrCPF").Value = "" Then
                    'cod critica lotacao
                    AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Número do CPF", "Número do CPF não foi informado")
                End If
            End If
            'dtRescisao
            If Not IsDate6(Snpdados("dtRescisao").Value) Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Data Rescisão", "Data Rescisão não foi informada")
            End If
            'cdCargo
            If Snpdados("cdCargo").Value = "" Or Snpdados("cdCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Função", "Código Função não foi informado")
            End If
            'tpCargo
            If Snpdados("tpCargo").Value = "" Or Snpdados("tpCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Tipo do Cargo", "Tipo do Cargo não foi informado")
            End If
            'cdMotivoDesligamentoTCE"
            If Snpdados("cdMotivoDesligamentoTCE").Value = "" Or Snpdados("cdMotivoDesligamentoTCE").Value = 0 Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Motivo Desligamento", "Motivo Desligamento não foi informado")
            End If
            'cdEntidadeTCE
            If Snpdados("cdEntidadeTCE").Value = "" Or Snpdados("cdEntidadeTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Entidade", "Entidade não foi informado")
            End If
            'cdMunicipioTCE
            If Snpdados("cdMunicipioTCE").Value = "" Or Snpdados("cdMunicipioTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Município", "Código Município não foi informado")
            End If
            'funcaoGoverno
            If Snpdados("funcaoGoverno").Value = "" Or Snpdados("funcaoGoverno").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Função Governo", "Função Governo não foi informado")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the current row of a ceded person. It requires the cession start date and has no
    ''' tpCargo or dismissal-reason check, unlike the other states.
    ''' </summary>
    Public Sub AddCriticaLotAgePubCedencia(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim vlMatCont As String = ""
        If Not Snpdados.EOF Then
            vlMatCont = Snpdados("cdMatricula").Value & "/" & Snpdados("Sqcontrato").Value
            'NrCPF
            If Not ExisteCriticaCPF(LOTACAO_AGENTES_PUBLICOS, "Número do CPF", vlMatCont) Then
                ' Same once-per-person CPF check as in the other lotação routines.
                If Not supValidaCPFString(Snpdados("NrCPF").Value) Or Snpdados("NrCPF").Value = "0" _
                Or Snpdados("NrCPF").Value = "" Then
                    'cod critica lotacao
                    AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Número do CPF", "Número do CPF não foi informado")
                End If
            End If
            'dtInicioCedencia
            If Not IsDate6(Snpdados("dtInicioCedencia").Value) Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Data Cedência", "Data Cedência não foi informada")
            End If
            'cdCargo
            If Snpdados("cdCargo").Value = "" Or Snpdados("cdCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Função", "Código Função não foi informado")
            End If
            'cdEntidadeTCE
            If Snpdados("cdEntidadeTCE").Value = "" Or Snpdados("cdEntidadeTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Entidade", "Entidade não foi informado")
            End If
            'cdMunicipioTCE
            If Snpdados("cdMunicipioTCE").Value = "" Or Snpdados("cdMunicipioTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Município", "Código Município não foi informado")
            End If
            'funcaoGoverno
            If Snpdados("funcaoGoverno").Value = "" Or Snpdados("funcaoGoverno").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Função Governo", "Função Governo não foi informado")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the current row of a person on leave. It requires the leave start date and a leave
    ''' reason, plus the shared lotação checks.
    ''' </summary>
    Public Sub AddCriticaLotAgePubLicenca(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim vlMatCont As String = ""
        If Not Snpdados.EOF Then
            vlMatCont = Snpdados("cdMatricula").Value & "/" & Snpdados("Sqcontrato").Value
            'NrCPF
            If Not ExisteCriticaCPF(LOTACAO_AGENTES_PUBLICOS, "Número do CPF", vlMatCont) Then
                ' Same once-per-person CPF check as in the other lotação routines.
                If Not supValidaCPFString(Snpdados("NrCPF").Value) Or Snpdados("NrCPF").Value = "0" _
                Or Snpdados("NrCPF").Value = "" Then
                    'cod critica lotacao
                    AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Número do CPF", "Número do CPF não foi informado")
                End If
            End If
            'dtInicioAfastamento
            If Not IsDate6(Snpdados("dtInicioAfastamento").Value) Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Data Afastamento", "Data Afastamento não foi informada")
            End If
            'cdCargo
            If Snpdados("cdCargo").Value = "" Or Snpdados("cdCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Função", "Código Função não foi informado")
            End If
            'tpCargo
            If Snpdados("tpCargo").Value = "" Or Snpdados("tpCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Tipo do Cargo", "Tipo do Cargo não foi informado")
            End If
            ' The leave reason is compared with the number 0 here and with the text "0" further
            ' down, and both tests add the same message.
            If Snpdados("cdMotivoAfastamentoTCE").Value = "" Or Snpdados("cdMotivoAfastamentoTCE").Value = 0 Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Motivo Afastamento", "Motivo Afastamento não foi informado")
            End If
            If Snpdados("cdEntidadeTCE").Value = "" Or Snpdados("cdEntidadeTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Entidade", "Entidade não foi informado")
            End If
            If Snpdados("cdMotivoAfastamentoTCE").Value = "" Or Snpdados("cdMotivoAfastamentoTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Motivo Afastamento", "Motivo Afastamento não foi informado")
            End If
            If Snpdados("cdMunicipioTCE").Value = "" Or Snpdados("cdMunicipioTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Município", "Código Município não foi informado")
            End If
            'funcaoGoverno
            If Snpdados("funcaoGoverno").Value = "" Or Snpdados("funcaoGoverno").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Função Governo", "Função Governo não foi informado")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the current row of an active person. It requires the admission date plus the shared
    ''' checks of cargo, tipo de cargo, entity, municipality and função de governo.
    ''' </summary>
    Public Sub AddCriticaLotAgePubAtivo(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim vlMatCont As String = ""
        If Not Snpdados.EOF Then
            vlMatCont = Snpdados("cdMatricula").Value & "/" & Snpdados("Sqcontrato").Value
            'NrCPF
            If Not ExisteCriticaCPF(LOTACAO_AGENTES_PUBLICOS, "Número do CPF", vlMatCont) Then
                ' Same once-per-person CPF check as in the other lotação routines.
                If Not supValidaCPFString(Snpdados("NrCPF").Value) Or Snpdados("NrCPF").Value = "0" _
                Or Snpdados("NrCPF").Value = "" Then
                    'cod critica lotacao
                    AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Número do CPF", "Número do CPF não foi informado")
                End If
            End If
            'dtadmissao
            If Not IsDate6(Snpdados("dtadmissao").Value) Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Data Admissão", "Data Admissão não foi informada")
            End If
            'cdCargo
            If Snpdados("cdCargo").Value = "" Or Snpdados("cdCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Função", "Código Função não foi informado")
            End If
            'tpCargo
            If Snpdados("tpCargo").Value = "" Or Snpdados("tpCargo").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Tipo do Cargo", "Tipo do Cargo não foi informado")
            End If
            If Snpdados("cdEntidadeTCE").Value = "" Or Snpdados("cdEntidadeTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Entidade", "Entidade não foi informado")
            End If
            If Snpdados("cdMunicipioTCE").Value = "" Or Snpdados("cdMunicipioTCE").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Código Município", "Código Município não foi informado")
            End If
            'funcaoGoverno
            If Snpdados("funcaoGoverno").Value = "" Or Snpdados("funcaoGoverno").Value = "0" Then
                'cod critica lotacao
                AddCritica(Snpdados("cdEmpresa").Value, LOTACAO_AGENTES_PUBLICOS, vlMatCont, "Função Governo", "Função Governo não foi informado")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both ends are inclusive: with a range from the 1st to the 31st of a month, the 31st at
    ''' midnight counts as inside. A time later on the 31st falls outside, because the end value
    ''' carries midnight.
    ''' </summary>
    Private Function EhDentroDoPeriodo(ByVal dataInicio As DateTime, ByVal dataFim As DateTime, ByVal dataAComparar As DateTime)
        If dataInicio <= dataAComparar AndAlso dataAComparar <= dataFim Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Picks the message prefix from the TCE code: 123 gives the Férias text, 124 the Lic.Prem.
    ''' text, and any other value the Hr.Extra text. dsMovto names the movement kind inside the
    ''' message.
    ''' </summary>
    Private Function ObterMensagemMovimento(ByVal cdVerbaTCE As Integer, ByVal cdMatricula As Integer, ByVal sqContrato As Integer, ByVal cdVerba As Integer, ByVal dsMovto As String) As String

        If cdVerbaTCE = 123 Then
            Return "Verba de Férias c/ " & dsMovto & ". informado 'I'.Gera conteúdo do campo Complemento. Mat:" & cdMatricula & " Sq:" & sqContrato & " Verba:" & cdVerba & "."
        ElseIf cdVerbaTCE = 124 Then
            Return "Verba de Lic.Prem. c/ " & dsMovto & ". informado 'I'.Gera conteúdo do campo Complemento. Mat:" & cdMatricula & " Sq:" & sqContrato & " Verba:" & cdVerba & "."
        Else
            Return "Verba de Hr.Extra c/ " & dsMovto & ". informado 'I'.Gera conteúdo do campo Complemento. Mat:" & cdMatricula & " Sq:" & sqContrato & " Verba:" & cdVerba & "."
        End If

    End Function


    ''' <summary>
    ''' For each pay-item row of one of three TCE kinds, this looks for a fixed movement with
    ''' inSuspenso 'I' for the same item, registration and contract. If its validity range covers
    ''' dtCompetencia, a field-level finding is added under tipoLayout. Overtime items get one more
    ''' check.
    ''' </summary>
    Public Function GerarCritivasVerbaMovtFixo(ByVal tipoLayout As Integer, ByVal Snpdados As VBLibrary.DAORecordset, ByVal dtCompetencia As Date)

        Snpdados.MoveFirst()
        Dim vlRs As VBLibrary.DAORecordset
        Try


            While Not Snpdados.EOF

                ' Rows of any other TCE kind skip both queries and only advance the cursor.
                If (Snpdados("CODIGO_TCE").Value = Enums.TipoVinculoVerbaTCE.HoraExtra Or _
                    Snpdados("CODIGO_TCE").Value = Enums.TipoVinculoVerbaTCE.FeriasIndenizadas Or _
                    Snpdados("CODIGO_TCE").Value = Enums.TipoVinculoVerbaTCE.LicencaPremioIndenizada) Then

                    Try
                        Dim cdVerba = Snpdados("cdVerba").Value

                        ' String.Format puts the item code into both {0} and {1}, and registration
                        ' and contract into {2} and {3}. The values are inserted unquoted, so they
                        ' must be numeric.
                        funConsultaSQLEx(String.Format("SELECT DtInicioValidade,DtFinalValidade" & vbCrLf & _
                                                      "                                FROM MovimentoFixo" & vbCrLf & _
                                                      vbTab & "                      INNER JOIN  Verba on verba.CdVerba = {0}" & vbCrLf & _
                                                      "                               WHERE MovimentoFixo.CdVerba = {1}" & vbCrLf & _
                                                      "                                 AND MovimentoFixo.inSuspenso = 'I'  " & vbCrLf & _
                                                      "                                 AND MovimentoFixo.cdMatricula = {2}" & vbCrLf & _
                                                      "                                 AND MovimentoFixo.sqContrato = {3}", _
                                                       cdVerba, _
                                                       cdVerba, _
                                                       Snpdados("cdMatricula").Value, _
                                                       Snpdados("sqContrato").Value), 0, glbDatabaseEmpresaODBC, vlRs)

                        ' Only the first returned movement is examined, since the code never loops
                        ' over vlRs.
                        If Not vlRs.EOF Then

                            Dim dataInicioMovimento As DateTime = vlRs("DtInicioValidade").Value
                            Dim dataFimMovimento As DateTime = vlRs("DtFinalValidade").Value

                            ' The competence date is tested against the movement's own validity
                            ' range, both ends included.
                            If EhDentroDoPeriodo(dataInicioMovimento, dataFimMovimento, dtCompetencia) Then
                                Dim mensagem As String
                                mensagem = ObterMensagemMovimento(Snpdados("CODIGO_TCE").Value, Snpdados("cdMatricula").Value, Snpdados("sqContrato").Value, cdVerba, "Movto Fixo")
                                ' The identifier and the field name are both the literal "Verba";
                                ' the registration, contract and item code travel inside the
                                ' message text.
                                AddCritica(Snpdados("cdEmpresa").Value, tipoLayout, "Verba", "Verba", mensagem)
                            End If

                        End If
                        ' Overtime items are also checked for fixed movements with an occurrence
                        ' other than 999, whether or not the query above returned a row.
                        If Snpdados("CODIGO_TCE").Value = Enums.TipoVinculoVerbaTCE.HoraExtra Then
                            If VerbaOcorrenciaDiferenteDe999(cdVerba, Snpdados("cdMatricula").Value, Snpdados("sqContrato").Value, dtCompetencia) Then
                                Dim mensagem As String = ObterMensagemOcorrenciaMovFixoDiferente999(Snpdados("cdMatricula").Value, Snpdados("sqContrato").Value, cdVerba)
                                AddCritica(Snpdados("cdEmpresa").Value, tipoLayout, "Verba", "Verba", mensagem)
                            End If
                        End If
                    Catch ex As Exception
                        ' Any failure for a row is rethrown as a new exception carrying the
                        ' original as InnerException. That stops the loop, and the Finally below
                        ' still runs.
                        Throw New Exception("Erro ao gerar criticas movimento fixo.", ex)
                    End Try

                End If

                Snpdados.MoveNext()
            End While


        Finally
            ' Closes the recordset left in vlRs by the last query, whether the loop ended normally
            ' or by exception.
            If Not vlRs Is Nothing Then
                vlRs.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Builds the message for overtime items found by VerbaOcorrenciaDiferenteDe999; the
    ''' registration, contract and item code are appended as text.
    ''' </summary>
    Private Function ObterMensagemOcorrenciaMovFixoDiferente999(ByVal cdMatricula As String, ByVal sqContrato As String, ByVal cdVerba As String) As String
        Return "Verba de h. extra c/ Mov.Fixo informado menor de 999. Gera conteúdo do campo Complemento. Mat:" & cdMatricula & " Sq:" & sqContrato & " Verba:" & cdVerba & "."
    End Function

    ''' <summary>
    ''' True when either the current fixed movements hold this overtime item with a validity end
    ''' after the competence date, or the history holds it starting exactly on that date, in both
    ''' cases with an occurrence other than 999.
    ''' </summary>
    Private Function VerbaOcorrenciaDiferenteDe999(ByVal cdVerba As String, ByVal cdMatricula As Integer, ByVal sqContrato As Integer, ByVal dtCompetencia As Date) As Boolean
        Dim Crs As VBLibrary.DAORecordset
        ' The competence date is written as a #month/day/year# literal; UNION joins the
        ' current-table and history-table branches, so one row from either makes the result True.
        funConsultaSQLEx("SELECT 1" & _
                         "                 FROM MovimentoFixo" & _
                         "                INNER JOIN  Verba on verba.CdVerba =" & cdVerba & _
                         "                     WHERE MovimentoFixo.CdVerba = " & cdVerba & _
                         "                       AND MovimentoFixo.DtFinalValidade >  #" & Format6(dtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                         "                       AND MovimentoFixo.cdMatricula = " & cdMatricula & _
                         "                       AND MovimentoFixo.sqContrato = " & sqContrato & _
                         "                       AND MovimentoFixo.NrOcorrencia <> 999" & _
                         " union " & _
                         " SELECT 1 " & _
                         "                 FROM MOVIMENTOFIXO_Historico" & _
                         "                INNER JOIN  Verba on verba.CdVerba =" & cdVerba & _
                         "                     WHERE MOVIMENTOFIXO_Historico.CdVerba = " & cdVerba & _
                         "                       AND MOVIMENTOFIXO_Historico.DtInicioMovto =  #" & Format6(dtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                         "                       AND MOVIMENTOFIXO_Historico.cdMatricula = " & cdMatricula & _
                         "                       AND MOVIMENTOFIXO_Historico.sqContrato = " & sqContrato & _
                         "                       AND MOVIMENTOFIXO_Historico.NrOcorrencia <> 999", _
                         0, glbDatabaseEmpresaODBC, Crs)

        ' Presence alone decides the result; the selected constant 1 is never read.
        If Not Crs.EOF Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The variable-movement counterpart of GerarCritivasVerbaMovtFixo. It looks for a variable
    ''' movement with InRetificacao 'I' for the same item, registration and contract, and adds a
    ''' finding when that movement's competence falls inside the month of dtCompetencia.
    ''' </summary>
    Public Function GerarCritivasVerbaMovtVariavel(ByVal tipoLayout As Integer, ByVal Snpdados As VBLibrary.DAORecordset, ByVal dtCompetencia As Date)

        Snpdados.MoveFirst()
        Dim vlRs As VBLibrary.DAORecordset
        ' The month bounds are built from dtCompetencia: any day of a February in a leap year
        ' gives day 1 as the start and day 29 as the end, because DaysInMonth supplies the last
        ' day.
        Dim dataInicioCompetencia As New DateTime(dtCompetencia.Year, _
                                                  dtCompetencia.Month, _
                                                  1)

        Dim dataFimCompetencia As New DateTime(dtCompetencia.Year, _
                                                dtCompetencia.Month, _
                                                DateTime.DaysInMonth(dtCompetencia.Year, dtCompetencia.Month))

        Try


            While Not Snpdados.EOF

                If (Snpdados("CODIGO_TCE").Value = Enums.TipoVinculoVerbaTCE.HoraExtra Or _
                    Snpdados("CODIGO_TCE").Value = Enums.TipoVinculoVerbaTCE.FeriasIndenizadas Or _
                    Snpdados("CODIGO_TCE").Value = Enums.TipoVinculoVerbaTCE.LicencaPremioIndenizada) Then

                    Try
                        Dim cdVerba = Snpdados("cdVerba").Value

                        ' Same {0}/{1} item-code substitution as in the fixed-movement query, but
                        ' here it reads the movement's DtCompetencia.
                        funConsultaSQLEx(String.Format("SELECT DtCompetencia" & vbCrLf & _
                                                       "                                  FROM MovimentoVariavel" & vbCrLf & _
                                                       vbTab & "                        INNER JOIN Verba on verba.CdVerba = {0}" & vbCrLf & _
                                                       "                                 WHERE MovimentoVariavel.CdVerba = {1}" & vbCrLf & _
                                                       "                                   AND MovimentoVariavel.InRetificacao = 'I' " & vbCrLf & _
                                                       "                                   AND MovimentoVariavel.cdMatricula = {2}" & vbCrLf & _
                                                       "                                   AND MovimentoVariavel.sqContrato = {3}", _
                                                       cdVerba, _
                                                       cdVerba, _
                                                       Snpdados("cdMatricula").Value, _
                                                       Snpdados("sqContrato").Value), 0, glbDatabaseEmpresaODBC, vlRs)

                        If Not vlRs.EOF Then

                            Dim dataInicioMovimento As DateTime = vlRs("DtCompetencia").Value

                            ' Here the movement date is the value under test and the month bounds
                            ' form the range, the reverse of the fixed-movement case.
                            If EhDentroDoPeriodo(dataInicioCompetencia, dataFimCompetencia, dataInicioMovimento) Then
                                Dim mensagem As String
                                mensagem = ObterMensagemMovimento(Snpdados("CODIGO_TCE").Value, Snpdados("cdMatricula").Value, Snpdados("sqContrato").Value, cdVerba, "Movto Variav.")
                                AddCritica(Snpdados("cdEmpresa").Value, tipoLayout, "Verba", "Verba", mensagem)
                            End If

                        End If
                    Catch ex As Exception
                        Throw New Exception("Erro ao gerar criticas movimento variavel.", ex)
                    End Try

                End If

                Snpdados.MoveNext()
            End While


        Finally
            If Not vlRs Is Nothing Then
                vlRs.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Returns True when at least one problem was found, the opposite sense of the Existe*
    ''' routines. Each non-complementary overtime item that glfVinculo does not accept as overtime
    ''' adds a blocking message.
    ''' </summary>
    Public Function GeararCriticasImpeditivaHoraExtra(ByVal tipoLayout As Integer, ByVal Snpdados As VBLibrary.DAORecordset) As Boolean

        GeararCriticasImpeditivaHoraExtra = False
        Snpdados.MoveFirst()
        While Not Snpdados.EOF

            ' AndAlso skips the TCE comparison for rows flagged as complementary.
            If Snpdados("VerbaComplementar").Value = False _
             AndAlso Snpdados("CODIGO_TCE").Value = Enums.TipoVinculoVerbaTCE.HoraExtra Then

                Dim cdVerba As Integer = Snpdados("cdVerba").Value

                ' glfVinculo is created on first use here unless a caller assigned one beforehand.
                If Not glfVinculo.EhVerbaVerbaHoraExtra(cdVerba) Then
                    Dim mensagem As String = String.Format("Matricula :{0} Sequência:{1} possui verba:{2} de hora extra está sem fórmula ou não possui referência em horas.", _
                                                           Snpdados("cdMatricula").Value, _
                                                           Snpdados("sqContrato").Value, _
                                                           cdVerba)

                    AddCriticaImpeditiva(tipoLayout, mensagem)

                    ' Once set to True the flag stays True, so later rows cannot clear it.
                    GeararCriticasImpeditivaHoraExtra = True

                End If
            End If

            Snpdados.MoveNext()
        End While

    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Adiciona Critica Historico Cargo
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub AddCriticaHistoricoCargo(ByVal Snpdados As VBLibrary.DAORecordset)

        ' Turns a cargo's ordered history of budgeted positions into alteration entries and
        ' validates each one. Example: quantities 10, 10, 12, 7 give a type "1" entry of 10,
        ' nothing for the repeated 10, a type 3 entry of 2 and a type 4 entry of 5.
        Dim flPrimeio As Boolean = False
        Dim qtAnterior As Short
        Dim qtAtual As Short
        Dim vlTipoAlteracao As Short
        Dim vlQtAlteracao As Short
        Dim vlData As String = ""
        Dim vlNumAto As String = ""
        Dim vlAnoAto As String = ""
        Dim vlTipoAto As String = ""

        Snpdados.MoveFirst()
        While Not Snpdados.EOF

            If Not flPrimeio Then

                ' The first entry is dated by DtLeiCargo when it parses, otherwise by DtHistorico.
                If IsDate6(Snpdados("DtLeiCargo").Value) Then
                    vlData = Snpdados("DtLeiCargo").Value
                Else
                    vlData = Snpdados("DtHistorico").Value
                End If

                ' A positive act year on the cargo selects the cargo's own act; otherwise the
                ' position act fields are used.
                If Snpdados("DtAnoDocumentoLegal_CARGO").Value > 0 Then
                    vlNumAto = Snpdados("NrDocumentoLegal_CARGO").Value
                    vlAnoAto = Snpdados("DtAnoDocumentoLegal_CARGO").Value
                    vlTipoAto = Snpdados("TipoDeNorma_CARGO").Value
                Else
                    vlNumAto = Snpdados("NrDocumentoLegal_VAGA").Value
                    vlAnoAto = Snpdados("DtAnoDocumentoLegal_VAGA").Value
                    vlTipoAto = Snpdados("TipoDeNorma_VAGA").Value

                End If

                qtAnterior = Snpdados("qtVagasOrcadas").Value
                flPrimeio = True

                ' The flag is set once for the whole recordset, so only its very first row
                ' produces the type "1" entry. The code treats every row as history of that same
                ' cargo.
                Me.AddCriticaHistoricoCargoCmp(Snpdados("cdCargo").Value, "1", Snpdados("qtVagasOrcadas").Value, _
                                          vlData, vlNumAto, vlAnoAto, vlTipoAto, _
                                          Snpdados("cdEmpresa").Value, Snpdados("inQuadroPessoal").Value)

            Else

                ' Rows with an unchanged quantity add nothing. A decrease produces type 4 and an
                ' increase type 3, each carrying the absolute difference.
                If qtAnterior <> Snpdados("qtVagasOrcadas").Value Then

                    If qtAnterior > Snpdados("qtVagasOrcadas").Value Then
                        vlTipoAlteracao = 4
                        vlQtAlteracao = qtAnterior - Snpdados("qtVagasOrcadas").Value
                    Else
                        vlTipoAlteracao = 3
                        vlQtAlteracao = Snpdados("qtVagasOrcadas").Value - qtAnterior
                    End If

                    Me.AddCriticaHistoricoCargoCmp(Snpdados("cdCargo").Value, vlTipoAlteracao, vlQtAlteracao, _
                                       Snpdados("DtHistorico").Value, Snpdados("NrDocumentoLegal_VAGA").Value, Snpdados("DtAnoDocumentoLegal_VAGA").Value, _
                                       Snpdados("TipoDeNorma_VAGA").Value, Snpdados("cdEmpresa").Value, Snpdados("inQuadroPessoal").Value)
                    ' The baseline moves only when the quantity changes, so each difference is
                    ' measured from the last changed value.
                    qtAnterior = Snpdados("qtVagasOrcadas").Value
                End If


            End If

            Snpdados.MoveNext()

        End While
        ' Rewinds so the deactivation fields are read from the first row.
        Snpdados.MoveFirst()



        ' A parseable deactivation date adds a type 2 entry with 0 positions, built from the
        ' extinction act fields.
        If IsDate6(Snpdados("dtDesativacao").Value) Then
            AddCriticaHistoricoCargoCmp(Snpdados("cdCargo").Value, 2, 0, _
                                        Snpdados("dtDesativacao").Value, Snpdados("nrDocumentoLegalExtincao_CARGO").Value, Snpdados("DtAnoDocumentoLegalExtincao_CARGO").Value, _
                                        Snpdados("TipoDeNorma_EXT").Value, Snpdados("cdEmpresa").Value, Snpdados("inQuadroPessoal").Value)
        End If

    End Sub


    ''' <summary>
    ''' Validates one alteration entry and adds CARGO findings keyed by the cargo code. The
    ''' parameters are strings, so numbers passed in are compared in their text form, for example
    ''' "0".
    ''' </summary>
    Private Sub AddCriticaHistoricoCargoCmp(ByVal parcodigoCargo As String, ByVal parTipoAlteracao As String, ByVal parQuantidadeVagas As String, _
                                         ByVal parData As String, ByVal parNumeroDoAto As Object, ByVal parAnoDoAto As Object, _
                                         ByVal parTipoDeNorma As Object, ByVal parcdEmpresa As Short, ByVal parinQuadroPessoal As Short)

        If parcodigoCargo = "" Or parcodigoCargo = "0" Then
            AddCritica(parcdEmpresa, CARGO, 0, "Código Cargo", "Código do cargo não foi informado.")
        End If

        If parTipoAlteracao = "" Or parTipoAlteracao = "0" Then
            AddCritica(parcdEmpresa, CARGO, parcodigoCargo, "Tipo Alteracao", "Tipo alteração não foi informado.")
        End If

        ' A type "2" entry may carry zero positions, which is what the deactivation call in
        ' AddCriticaHistoricoCargo passes.
        If (parQuantidadeVagas = "" Or parQuantidadeVagas = "0") And parTipoAlteracao <> "2" Then
            AddCritica(parcdEmpresa, CARGO, parcodigoCargo, "Quantidade Vagas", "Quantidade de vagas não foi informado.")
        End If

        If parData = "" Then
            AddCritica(parcdEmpresa, CARGO, parcodigoCargo, "Data", "Data não foi informado.")
        End If

        ' Act checks run only when both the act number and the year are non-Null and the cargo is
        ' in the position table, so Null act fields produce no act findings.
        If (Not IsNull(parNumeroDoAto) And Not IsNull(parAnoDoAto) And parinQuadroPessoal <> 0) Then
            If Trim(parNumeroDoAto) = "" Or parNumeroDoAto = "0" Then
                AddCritica(parcdEmpresa, CARGO, parcodigoCargo, "Número do Ato", "Número do ato não foi informado.")
            End If
            If parAnoDoAto = 0 Then
                AddCritica(parcdEmpresa, CARGO, parcodigoCargo, "Ano do Ato", "Ano do ato não foi informado.")
            End If
            If parTipoDeNorma = 0 Then
                AddCritica(parcdEmpresa, CARGO, parcodigoCargo, "Tipo de Norma", "Tipo de norma não foi informado.")
            End If
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Finaliza variavel compilada para Criticas
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Finaliza()
        ' Releases the findings and the company group. Any Add* call after this needs Inicializa
        ' first, and the next read of EmpresaAgrupada creates a new, empty group.
        containerXML = Nothing
        FIELD_EMP_AGRUPADA = Nothing
    End Sub



End Class
