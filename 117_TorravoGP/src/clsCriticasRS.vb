''' <summary>
''' Collects validation messages ("criticas") grouped by layout code, keeping one top-level record
''' per layout with nested containers for three kinds: general criticas, blocking messages and
''' blocking duplicate-CPF entries. Inicializa must run before any Add method or
''' LayoutPossuiCriticas, because they call the top-level container directly; Finaliza drops it, and
''' PossuiCriticas copes with that. Each Add method first looks up the layout record by code. The
''' first call for a code creates the record and builds only the nested container of its own kind,
''' setting the others to Nothing. Later calls for the same code append rows to that nested
''' container.
''' </summary>
Friend Class clsCriticasRS

    ''' <summary>
    ''' Layout code compared against by BuscarNomeLayout through the property; it is 0 until
    ''' Inicializa sets it to 4.
    ''' </summary>
    Private FIELD_VANTAGEM_DESC_TOTAL As Short

    ''' <summary>
    ''' Top-level container with one record per layout code; it is Nothing before Inicializa and
    ''' after Finaliza.
    ''' </summary>
    Private containerXML As SULibrary.clsContainer
    Private containerCriticas As SULibrary.clsContainer


    ''' <summary>
    ''' Returns the top-level container itself, so callers read the records the Add methods built.
    ''' </summary>
    Public ReadOnly Property Container() As SULibrary.clsContainer
        Get
            Container = containerXML
        End Get
    End Property

    Public ReadOnly Property VANTAGEM_DESC_TOTAL() As Short
        Get
            VANTAGEM_DESC_TOTAL = FIELD_VANTAGEM_DESC_TOTAL
        End Get
    End Property


    ''' <summary>
    ''' Creates a fresh container each time, so any records from an earlier run are dropped.
    ''' </summary>
    Public Sub Inicializa()

        'cria container
        containerXML = New SULibrary.clsContainer
        containerXML.AddField("CodigoLayout", SULibrary.enuContainerDataType.Container_Int)
        containerXML.AddField("nmLayout", SULibrary.enuContainerDataType.Container_Str)
        ' Each of these three object fields holds a nested container for one kind of critica, or
        ' Nothing when another kind created the layout's record.
        containerXML.AddField("Criticas", SULibrary.enuContainerDataType.Container_Obj)
        containerXML.AddField("CriticasImpeditivas", SULibrary.enuContainerDataType.Container_Obj)
        containerXML.AddField("CriticasImpeditivasCPF", SULibrary.enuContainerDataType.Container_Obj)

        ' Besides "mensagem", the fields above are what each Add method fills when it creates a
        ' layout record.
        containerXML.AddField("mensagem", SULibrary.enuContainerDataType.Container_Str)

        'Constantes
        FIELD_VANTAGEM_DESC_TOTAL = 4

    End Sub


    ''' <summary>
    ''' For code 4 after Inicializa it returns the table description; for any other code nothing is
    ''' assigned, so the untyped function returns Nothing.
    ''' </summary>
    Private Function BuscarNomeLayout(ByVal parCdLayout As Short)
        If parCdLayout = VANTAGEM_DESC_TOTAL Then
            BuscarNomeLayout = "Tabela Vantagem/Descontos e Totalizadores"
        End If
    End Function


    Public Function LayoutPossuiCriticas(ByVal parCdLayout As Short)
        Dim strWhere As String

        ' For code 4 the filter is "CodigoLayout=4"; the result is whatever LocateWhere returns,
        ' telling whether that layout already has a record.
        strWhere = "CodigoLayout=" & parCdLayout
        LayoutPossuiCriticas = containerXML.LocateWhere(strWhere, True)

    End Function

    ''' <summary>
    ''' Safe to call before Inicializa or after Finaliza; it is true only when at least one layout
    ''' record exists.
    ''' </summary>
    Public Function PossuiCriticas() As Boolean
        If Not containerXML Is Nothing Then
            PossuiCriticas = containerXML.Count > 0

        Else
            PossuiCriticas = False
        End If

    End Function


    ''' <summary>
    ''' Builds a three-level tree: layout record, then one row per CPF, then one row per person
    ''' reported with that CPF, so repeated CPFs end up grouped under a single CPF row.
    ''' </summary>
    Public Sub AddCriticaImpeditivoCPFRepetido(ByVal parCdLayout As Short, ByVal parcdEmpresa As Short, ByVal parCPF As String, ByVal parNomePessoa As String, ByVal parMatContrato As String, ByVal parNomeMae As String, ByVal parNrPis As String, ByVal parDataNasc As String)
        Dim strWhere As String

        strWhere = "CodigoLayout=" & parCdLayout
        ' The Else branch writes into the layout record's nested containers, so it depends on
        ' LocateWhere leaving the matching record current.
        If Not containerXML.LocateWhere(strWhere, True) Then

            'inclui um registro no grid de criticas
            containerXML.Insert()

            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("CriticasImpeditivas").AsObject = Nothing
            containerXML.Fields("Criticas").AsObject = Nothing


            ' The first call defines the CPF-level schema: a CPF string plus a Criticas container
            ' of person details.
            containerXML.Fields("CriticasImpeditivasCPF").AsObject = New SULibrary.clsContainer
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.AddField("CPF", SULibrary.enuContainerDataType.Container_Str)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.AddField("Criticas", SULibrary.enuContainerDataType.Container_Obj)
            ' Insert comes before the field writes so the CPF and nested container land in the new
            ' row.
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Insert()

            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject = New SULibrary.clsContainer
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("CPF").AsString = parCPF

            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.AddField("Empresa", SULibrary.enuContainerDataType.Container_Str)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.AddField("Nome", SULibrary.enuContainerDataType.Container_Str)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.AddField("NomeMae", SULibrary.enuContainerDataType.Container_Str)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.AddField("Mat/Cont", SULibrary.enuContainerDataType.Container_Str)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.AddField("PIS", SULibrary.enuContainerDataType.Container_Str)
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.AddField("Nascimento", SULibrary.enuContainerDataType.Container_Str)
            ' Only the nested container created in this branch gets the six person fields; the
            ' first person row is then filled.
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Insert()

            ' The Short company code is written through AsString, so it is stored as text by
            ' implicit conversion.
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("Empresa").AsString = parcdEmpresa
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("Nome").AsString = parNomePessoa
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("Mat/Cont").AsString = parMatContrato
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("NomeMae").AsString = parNomeMae
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("PIS").AsString = parNrPis
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("Nascimento").AsString = parDataNasc


        Else
            'Verifica se já foi criticado.
            strWhere = "CPF='" & parCPF & "'"
            ' A filter such as "CPF='12345678900'" checks whether this CPF already has a row; if
            ' not, a new CPF row with its own empty Criticas container is added.
            If Not containerXML.Fields("CriticasImpeditivasCPF").AsObject.LocateWhere(strWhere, True) Then

                containerXML.Fields("CriticasImpeditivasCPF").AsObject.Insert()
                containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject = New SULibrary.clsContainer
                containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("CPF").AsString = parCPF

            End If

            ' The person row is appended under whichever CPF row is current, either the one just
            ' located or the one just inserted.
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("Empresa").AsString = parcdEmpresa
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("Nome").AsString = parNomePessoa
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("Mat/Cont").AsString = parMatContrato
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("NomeMae").AsString = parNomeMae
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("PIS").AsString = parNrPis
            containerXML.Fields("CriticasImpeditivasCPF").AsObject.Fields("Criticas").AsObject.Fields("Nascimento").AsString = parDataNasc

        End If

    End Sub

    ''' <summary>
    ''' Each call appends one blocking message row; the first call for a layout creates its nested
    ''' container with a single "mensagem" field.
    ''' </summary>
    Public Sub AddCriticaImpeditiva(ByVal parCdLayout As Short, ByVal parMemCritica As String)
        Dim strWhere As String

        strWhere = "CodigoLayout=" & parCdLayout
        If Not containerXML.LocateWhere(strWhere, True) Then

            'inclui um registro no grid de criticas
            containerXML.Insert()

            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            ' Only the blocking-message container is created here; the general and CPF containers
            ' of this record stay Nothing.
            containerXML.Fields("CriticasImpeditivas").AsObject = New SULibrary.clsContainer
            containerXML.Fields("Criticas").AsObject = Nothing
            containerXML.Fields("CriticasImpeditivasCPF").AsObject = Nothing
            containerXML.Fields("CriticasImpeditivas").AsObject.AddField("mensagem", SULibrary.enuContainerDataType.Container_Str)
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()

            containerXML.Fields("CriticasImpeditivas").AsObject.Fields("mensagem").AsString = parMemCritica

        Else
            'Consulta a existencia do vetor de criticas, caso exista adiciona novos registros
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivas").AsObject.Fields("mensagem").AsString = parMemCritica

        End If

    End Sub

    ''' <summary>
    ''' Each call appends one row with the identifier, message and company code to the layout's
    ''' general Criticas container, creating the layout record and its container on first use.
    ''' </summary>
    Public Sub AddCritica(ByVal parcdEmpresa As Short, ByVal parCdLayout As Short, ByVal identificador As Object, ByVal parMemCritica As String)
        Dim strWhere As String

        strWhere = "CodigoLayout=" & parCdLayout
        If Not containerXML.LocateWhere(strWhere, True) Then

            'inclui um registro no grid de criticas
            containerXML.Insert()

            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("CriticasParametrizacao").AsObject = Nothing
            containerXML.Fields("CriticasImpeditivasCPF").AsObject = Nothing
            containerXML.Fields("Criticas").AsObject = New SULibrary.clsContainer

            ' Container com as críticas.
            containerXML.Fields("Criticas").AsObject.AddField("identificador", SULibrary.enuContainerDataType.Container_Str)
            containerXML.Fields("Criticas").AsObject.AddField("nmCampo", SULibrary.enuContainerDataType.Container_Str)
            containerXML.Fields("Criticas").AsObject.AddField("mensagem", SULibrary.enuContainerDataType.Container_Str)

            containerXML.Fields("Criticas").AsObject.Insert()
            ' identificador is an Object, so it is converted to text when written through
            ' AsString.
            containerXML.Fields("Criticas").AsObject.Fields("identificador").AsString = identificador

            containerXML.Fields("Criticas").AsObject.Fields("mensagem").AsString = parMemCritica
            containerXML.Fields("Criticas").AsObject.Fields("CdEmpresa").AsInteger = parcdEmpresa

        Else

            'Consulta a existencia do vetor de criticas, caso exista adiciona novos registros
            containerXML.Fields("Criticas").AsObject.Insert()

            ' Container com as críticas.
            containerXML.Fields("Criticas").AsObject.Fields("identificador").AsString = identificador

            containerXML.Fields("Criticas").AsObject.Fields("mensagem").AsString = parMemCritica
            containerXML.Fields("Criticas").AsObject.Fields("CdEmpresa").AsInteger = parcdEmpresa

        End If

    End Sub

    ''' <summary>
    ''' After this, PossuiCriticas returns False and Inicializa must run again before any Add call.
    ''' </summary>
    Public Sub Finaliza()
        containerXML = Nothing
    End Sub
End Class
