' Keeps the column and filter setup for a search view in a clsContainer, with one row per field.
' The constructor defines the schema, and AddField adds rows. Combo inputs get their item lists
' from funCreateComboContainer and subAddItemCombo. SetOriginalFieldsConfig copies the current
' rows into a second container. FieldInfo can then read either copy, and ExcluiFieldsNaoUtilizados
' prunes the current rows down to those marked InView.
Imports VBLibrary

Public Class clsPesquisaViewConfig

    Private glfPesquisa As IPesquisa

    ''' <summary>
    ''' Working configuration, one row per field, keyed by Nome. The constructor's
    ''' Class_Initialize_VB6 call defines its columns.
    ''' </summary>
    Private glfFields As SULibrary.clsContainer
    Public ReadOnly Property Fields() As SULibrary.clsContainer
        Get
            Return glfFields
        End Get
    End Property

    ''' <summary>
    ''' Snapshot of glfFields taken by SetOriginalFieldsConfig. It stays empty until that method
    ''' runs.
    ''' </summary>
    Private glfOriginalFields As SULibrary.clsContainer
    Public ReadOnly Property OriginalFields() As SULibrary.clsContainer
        Get
            Return glfOriginalFields
        End Get
    End Property

    ''' <summary>
    ''' Defines every column that AddField writes and FieldInfo can read. A column name missing here
    ''' cannot be set through AddField.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        glfFields = New SULibrary.clsContainer

        With glfFields
            .AddField("InView", SULibrary.enuContainerDataType.MMBit)
            .AddField("Nome", SULibrary.enuContainerDataType.MMString)
            .AddField("Ordem", SULibrary.enuContainerDataType.MMLong)
            .AddField("OrdemFiltro", SULibrary.enuContainerDataType.MMLong)
            .AddField("Tipo", SULibrary.enuContainerDataType.MMLong)
            .AddField("Titulo", SULibrary.enuContainerDataType.MMString)
            .AddField("TituloInput", SULibrary.enuContainerDataType.MMString)
            .AddField("VisivelGrid", SULibrary.enuContainerDataType.MMBit)
            .AddField("Imprimivel", SULibrary.enuContainerDataType.MMBit)
            .AddField("Tamanho", SULibrary.enuContainerDataType.MMLong)
            .AddField("Mascara", SULibrary.enuContainerDataType.MMString)
            .AddField("InputType", SULibrary.enuContainerDataType.MMLong)
            .AddField("TrueValue", SULibrary.enuContainerDataType.MMString)
            .AddField("CheckText", SULibrary.enuContainerDataType.MMString)
            .AddField("VisivelFiltro", SULibrary.enuContainerDataType.MMBit)
            .AddField("PesquisarComMascara", SULibrary.enuContainerDataType.MMBit)
            .AddField("ComboItems", SULibrary.enuContainerDataType.MMObject)
            .AddField("SearchWithLike", SULibrary.enuContainerDataType.MMBit)
            .AddField("MascaraGrid", SULibrary.enuContainerDataType.MMString)
        End With
    End Sub

    ''' <summary>
    ''' Creates an empty Valor/Descricao list. Fill it with subAddItemCombo and pass it to AddField
    ''' as ComboItems.
    ''' </summary>
    Public Function funCreateComboContainer() As SULibrary.clsContainer
        Dim parContainer As SULibrary.clsContainer

        parContainer = New SULibrary.clsContainer

        With parContainer
            .AddField("Valor", SULibrary.enuContainerDataType.MMString)
            .AddField("Descricao", SULibrary.enuContainerDataType.MMString)
        End With

        funCreateComboContainer = parContainer
    End Function

    Public Sub subAddItemCombo(ByVal parItems As SULibrary.clsContainer, _
                                ByVal parValor As String, _
                                Optional ByVal parDescricao As String = "")

        ' Insert adds a new row, and the following writes go into that row.
        parItems.Insert()

        parItems.Fields("Valor").AsString = parValor
        ' Without a description, the value also serves as the displayed text.
        If parDescricao = "" Then
            parItems.Fields("Descricao").AsString = parValor
        Else
            parItems.Fields("Descricao").AsString = parDescricao
        End If
    End Sub

    Public Sub AddField(ByVal NOME As String,
                                 ByVal OrdemFiltro As Integer,
                                 ByVal Tipo As SULibrary.enuGridColumnType,
                                 ByVal Titulo As String,
                                 Optional ByVal TituloInput As String = "",
                                 Optional ByVal VisivelGrid As Boolean = True,
                                 Optional ByVal Imprimivel As Boolean = True,
                                 Optional ByVal Tamanho As Short = 0,
                                 Optional ByVal Mascara As String = "",
                                 Optional ByVal InputType As enumInputType = enumInputType.enuNone,
                                 Optional ByVal TrueValue As String = "",
                                 Optional ByVal CheckText As String = "",
                                 Optional ByVal VisivelFiltro As Boolean = True,
                                 Optional ByVal PesquisarComMascara As Boolean = False,
                                 Optional ByVal ComboItems As SULibrary.clsContainer = Nothing,
                                 Optional ByVal SearchWithLike As Boolean = True,
                                 Optional ByVal MascaraGrid As String = "")

        Dim parOrdem As Integer

        With glfFields
            ' The new row's Ordem is one more than the Index of the current last row, so fields
            ' keep the order they were added in.
            .MoveLast()
            parOrdem = .Index + 1

            ' A name that already exists is ignored. The first registration of a field stays as it
            ' was and is not updated.
            If Not .Locate("Nome", NOME) Then
                .Insert()

                ' New fields start outside the view. Unless InView is set later,
                ' ExcluiFieldsNaoUtilizados removes them.
                .FieldByName("inView").Value = False
                .FieldByName("Ordem").AsInteger = parOrdem
                .FieldByName("Nome").AsString = NOME
                .FieldByName("OrdemFiltro").AsInteger = OrdemFiltro
                .FieldByName("Tipo").AsInteger = Tipo
                .FieldByName("Titulo").AsString = Titulo

                ' An empty TituloInput falls back to the grid title for the filter label.
                If TituloInput = "" Then
                    .FieldByName("TituloInput").AsString = Titulo
                Else
                    .FieldByName("TituloInput").AsString = TituloInput
                End If

                .FieldByName("VisivelGrid").Value = VisivelGrid

                '****************************************************************************
                'Grid agora aceita imprimir parte das colunas. Por padrão são todas as
                'colunas que serão impressar. Porém desenvolvedor pode forçar que uma
                'coluna visivel grid não seja impresso com o parametro Imprimivel o padrão.
                If Not VisivelGrid Then
                    .FieldByName("Imprimivel").Value = False
                Else
                    .FieldByName("Imprimivel").Value = Imprimivel
                End If

                .FieldByName("Tamanho").AsInteger = Tamanho
                .FieldByName("Mascara").AsString = Mascara
                .FieldByName("InputType").AsInteger = InputType
                .FieldByName("TrueValue").AsString = TrueValue
                .FieldByName("CheckText").AsString = CheckText

                .FieldByName("VisivelFiltro").Value = VisivelFiltro

                .FieldByName("PesquisarComMascara").Value = PesquisarComMascara
                .FieldByName("SearchWithLike").Value = SearchWithLike
                .FieldByName("MascaraGrid").AsString = MascaraGrid
                ' Only the reference to the combo list is stored, so funCreateComboContainer
                ' should have built it.
                .FieldByName("ComboItems").AsObject = ComboItems
            End If
        End With
    End Sub

    Public Sub ExcluiFieldsNaoUtilizados()
        Dim parTabTMP As New SULibrary.clsContainer

        ' Copies all rows to a temporary container and empties glfFields, then inserts back only
        ' the rows flagged InView, in their original order.
        parTabTMP.LoadFromContainer(glfFields, "", False)
        glfFields.DeleteAll()

        With parTabTMP
            .MoveFirst()

            Do While Not .EOF
                If .Fields("InView").AsBoolean Then
                    glfFields.Insert()
                    glfFields.LoadFromContainer(parTabTMP, "", False)
                End If

                .MoveNext()
            Loop
        End With

        parTabTMP = Nothing
    End Sub

    ''' <summary>
    ''' parInfoReturn names the column to read. The lookup uses the snapshot when
    ''' parByOriginalConfig is True, otherwise the working rows.
    ''' </summary>
    Public Function FieldInfo(ByVal parFieldName As String, ByVal parInfoReturn As String, ByVal parByOriginalConfig As Boolean) As Object
        Dim parInfo As Object
        Dim parTabOri As SULibrary.clsContainer

        If parByOriginalConfig Then
            parTabOri = glfOriginalFields
        Else
            parTabOri = glfFields
        End If

        ' An unknown field name returns Null6, not an error, so callers must check for Null.
        parInfo = VB6VariantMethods.Null6

        With parTabOri
            ' Locate also moves that container's current row to the field it finds.
            If .Locate("Nome", parFieldName) Then
                parInfo = .Fields(parInfoReturn).Value
            End If
        End With

        FieldInfo = parInfo
    End Function

    ''' <summary>
    ''' Clears InView in both the working rows and the snapshot, so neither keeps a field marked as
    ''' in view.
    ''' </summary>
    Public Sub ResetInView()
        With glfFields
            .MoveFirst()

            Do While Not .EOF
                .Fields("InView").Value = False
                .MoveNext()
            Loop
        End With

        With glfOriginalFields
            .MoveFirst()

            Do While Not .EOF
                .Fields("InView").Value = False
                .MoveNext()
            Loop
        End With
    End Sub

    Public Sub SetOriginalFieldsConfig()
        ' Rewinds glfFields to its first row before copying it into the snapshot that FieldInfo
        ' reads when parByOriginalConfig is True.
        glfFields.MoveFirst()
        glfOriginalFields.LoadFromContainer(glfFields, "", False)
    End Sub

    Public Sub New()
        glfFields = New SULibrary.clsContainer
        glfOriginalFields = New SULibrary.clsContainer

        ' Both containers exist before the schema is built. Class_Initialize_VB6 then assigns
        ' glfFields a fresh container that has the columns.
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Only stores the search reference in glfPesquisa. It can be set but not read back.
    ''' </summary>
    Public WriteOnly Property Pesquisa As IPesquisa
        Set(value As IPesquisa)
            glfPesquisa = value
        End Set
    End Property

End Class
